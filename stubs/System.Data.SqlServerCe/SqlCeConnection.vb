' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeConnection: keeps the SQL Server CE connection string as given and, on Open, opens the file
' named by its Data Source with SQLite ("Data Source=<file>;Version=3"). Every other key, the
' password included, is ignored: the Linux build of SQLite has no encryption. A file that does not
' exist yet is created.

Imports System.Data.SQLite
Imports System.Text

Namespace System.Data.SqlServerCe

    ''' <summary>A connection to a database file, run by SQLite.</summary>
    Public NotInheritable Class SqlCeConnection
        Inherits DbConnection

        Private m_connectionString As String = ""
        ' Created by Open and dropped by Close, so a closed (or disposed) connection can be given a
        ' new connection string and opened again.
        Private m_inner As SQLiteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>The SQLite connection while open, otherwise Nothing.</summary>
        Friend ReadOnly Property Inner As SQLiteConnection
            Get
                Return m_inner
            End Get
        End Property

        ''' <summary>
        ''' The SQL Server CE connection string, returned exactly as it was set. It cannot change
        ''' while the connection is open.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return m_connectionString
            End Get
            Set(ByVal value As String)
                If Me.State <> ConnectionState.Closed Then
                    Throw New InvalidOperationException("The connection string cannot be changed while the connection is open.")
                End If
                m_connectionString = If(value, "")
            End Set
        End Property

        ''' <summary>The file named by the connection string's Data Source.</summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return GetDataSource(m_connectionString)
            End Get
        End Property

        ''' <summary>A file database is its own database, so this is the Data Source file too.</summary>
        Public Overrides ReadOnly Property Database As String
            Get
                Return Me.DataSource
            End Get
        End Property

        ''' <summary>The version of the SQLite library that runs the database.</summary>
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return SqlCeException.Translate(Function() SQLiteConnection.SQLiteVersion)
            End Get
        End Property

        ''' <summary>
        ''' Opening a local file does not wait on anything, so there is no time-out: always 0.
        ''' </summary>
        Public Overrides ReadOnly Property ConnectionTimeout As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                If m_inner Is Nothing Then Return ConnectionState.Closed
                Return m_inner.State
            End Get
        End Property

        ''' <summary>Opens (creating if needed) the Data Source file with SQLite.</summary>
        Public Overrides Sub Open()
            If m_inner IsNot Nothing Then
                If m_inner.State <> ConnectionState.Closed Then
                    Throw New InvalidOperationException("The connection is already open.")
                End If
                m_inner.Dispose()
                m_inner = Nothing
            End If

            Dim file As String = GetDataSource(m_connectionString)
            If file = "" Then
                Throw SqlCeException.Create("The connection string has no Data Source: it must name the database file.", 0, "System.Data.SqlServerCe")
            End If

            Dim builder As New SQLiteConnectionStringBuilder()
            builder.DataSource = file
            builder.Version = 3

            Dim connection As New SQLiteConnection(builder.ToString())
            Try
                SqlCeException.Translate(Sub() connection.Open())
            Catch
                connection.Dispose()
                Throw
            End Try
            m_inner = connection
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        ''' <summary>Closes the SQLite connection; an open transaction is rolled back.</summary>
        Public Overrides Sub Close()
            If m_inner Is Nothing Then Return
            Dim wasOpen As Boolean = (m_inner.State <> ConnectionState.Closed)
            Try
                SqlCeException.Translate(Sub() m_inner.Dispose())
            Finally
                m_inner = Nothing
            End Try
            If wasOpen Then OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        ''' <summary>Starts a transaction; commands given it (or run on this connection) join it.</summary>
        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return CType(BeginDbTransaction(IsolationLevel.Unspecified), SqlCeTransaction)
        End Function

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Dim connection As SQLiteConnection = RequireOpen()
            Dim inner As SQLiteTransaction = SqlCeException.Translate(
                Function()
                    If isolationLevel = IsolationLevel.Unspecified Then Return connection.BeginTransaction()
                    Return connection.BeginTransaction(isolationLevel)
                End Function)
            Return New SqlCeTransaction(Me, inner)
        End Function

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("A database file cannot change its database; open another file instead.")
        End Sub

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCeCommand(Nothing, Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>The SQLite connection, or an InvalidOperationException when not open.</summary>
        Friend Function RequireOpen() As SQLiteConnection
            If m_inner Is Nothing OrElse m_inner.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Return m_inner
        End Function

        ''' <summary>
        ''' Finds the value of "Data Source" (or "DataSource") in a connection string. Keys are
        ''' matched without regard to case or surrounding spaces; values may be quoted with ' or "
        ''' (a doubled quote inside stands for one). Pairs that do not parse are skipped, so an odd
        ''' password cannot stop the file from being found.
        ''' </summary>
        Friend Shared Function GetDataSource(ByVal connectionString As String) As String
            If String.IsNullOrEmpty(connectionString) Then Return ""
            Dim result As String = ""
            Dim text As String = connectionString
            Dim i As Integer = 0
            While i < text.Length
                ' Key: up to '=' (or the end of the pair when there is none).
                Dim keyEnd As Integer = text.IndexOfAny(New Char() {"="c, ";"c}, i)
                If keyEnd < 0 Then Exit While
                If text(keyEnd) = ";"c Then
                    i = keyEnd + 1
                    Continue While
                End If
                Dim key As String = text.Substring(i, keyEnd - i).Trim()
                i = keyEnd + 1

                ' Value: quoted, or up to the next ';'.
                While i < text.Length AndAlso text(i) = " "c
                    i += 1
                End While
                Dim value As String
                If i < text.Length AndAlso (text(i) = """"c OrElse text(i) = "'"c) Then
                    Dim quote As Char = text(i)
                    Dim buffer As New StringBuilder()
                    i += 1
                    While i < text.Length
                        If text(i) = quote Then
                            If i + 1 < text.Length AndAlso text(i + 1) = quote Then
                                buffer.Append(quote)
                                i += 2
                                Continue While
                            End If
                            i += 1
                            Exit While
                        End If
                        buffer.Append(text(i))
                        i += 1
                    End While
                    value = buffer.ToString()
                    Dim nextPair As Integer = text.IndexOf(";"c, i)
                    i = If(nextPair < 0, text.Length, nextPair + 1)
                Else
                    Dim valueEnd As Integer = text.IndexOf(";"c, i)
                    If valueEnd < 0 Then valueEnd = text.Length
                    value = text.Substring(i, valueEnd - i).Trim()
                    i = valueEnd + 1
                End If

                Dim normalizedKey As String = key.Replace(" ", "").ToLowerInvariant()
                If normalizedKey = "datasource" Then result = value
            End While
            Return result
        End Function

    End Class

End Namespace
