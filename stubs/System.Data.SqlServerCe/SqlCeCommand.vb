' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeCommand: each time it runs it sets up an inner SQLiteCommand on the connection's SQLite
' connection, with the transaction (when it is still pending), the text rewritten for SQLite
' (SELECT TOP n, information_schema.columns; see SqlCeSqlTranslator) and the parameters, and any
' SQLite failure comes out as a SqlCeException. CommandText keeps the text as it was given.
' SQLite has no stored procedures, so CommandType.StoredProcedure fails with a SqlCeException.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A SQL statement to run on a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeCommand
        Inherits DbCommand

        Private ReadOnly m_inner As New SQLiteCommand()
        Private ReadOnly m_parameters As New SqlCeParameterCollection()
        Private m_connection As SqlCeConnection
        Private m_transaction As SqlCeTransaction
        Private m_commandText As String = ""
        Private m_commandType As CommandType = CommandType.Text
        Private m_commandTimeout As Integer = 30
        Private m_designTimeVisible As Boolean = True
        Private m_updatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            m_connection = connection
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection, ByVal transaction As SqlCeTransaction)
            Me.New(commandText, connection)
            m_transaction = transaction
        End Sub

        ''' <summary>The SQL as given (it is rewritten for SQLite only when run).</summary>
        Public Overrides Property CommandText As String
            Get
                Return m_commandText
            End Get
            Set(ByVal value As String)
                m_commandText = If(value, "")
            End Set
        End Property

        ''' <summary>Text (the default) or TableDirect (CommandText names a table to read whole).</summary>
        Public Overrides Property CommandType As CommandType
            Get
                Return m_commandType
            End Get
            Set(ByVal value As CommandType)
                m_commandType = value
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return m_commandTimeout
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(value))
                m_commandTimeout = value
            End Set
        End Property

        Public Shadows Property Connection As SqlCeConnection
            Get
                Return m_connection
            End Get
            Set(ByVal value As SqlCeConnection)
                m_connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_connection
            End Get
            Set(ByVal value As DbConnection)
                If value IsNot Nothing AndAlso TypeOf value IsNot SqlCeConnection Then
                    Throw New ArgumentException("The connection must be a SqlCeConnection.", NameOf(value))
                End If
                m_connection = CType(value, SqlCeConnection)
            End Set
        End Property

        ''' <summary>
        ''' The transaction to run in; Nothing runs outside one. A transaction that has ended is
        ''' ignored when the command runs.
        ''' </summary>
        Public Shadows Property Transaction As SqlCeTransaction
            Get
                Return m_transaction
            End Get
            Set(ByVal value As SqlCeTransaction)
                m_transaction = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_transaction
            End Get
            Set(ByVal value As DbTransaction)
                If value IsNot Nothing AndAlso TypeOf value IsNot SqlCeTransaction Then
                    Throw New ArgumentException("The transaction must be a SqlCeTransaction.", NameOf(value))
                End If
                m_transaction = CType(value, SqlCeTransaction)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return m_parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_parameters
            End Get
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
            Get
                Return m_designTimeVisible
            End Get
            Set(ByVal value As Boolean)
                m_designTimeVisible = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return m_updatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                m_updatedRowSource = value
            End Set
        End Property

        Public Shadows Function CreateParameter() As SqlCeParameter
            Return New SqlCeParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function

        ''' <summary>Runs the statement and returns the number of rows it changed.</summary>
        Public Overrides Function ExecuteNonQuery() As Integer
            Dim inner As SQLiteCommand = PrepareInner()
            Return SqlCeException.Translate(Function() inner.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Runs the statement and returns the first column of its first row: Nothing when there is
        ''' no row, DBNull.Value for a NULL.
        ''' </summary>
        Public Overrides Function ExecuteScalar() As Object
            Dim inner As SQLiteCommand = PrepareInner()
            Return SqlCeException.Translate(Function() inner.ExecuteScalar())
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim inner As SQLiteCommand = PrepareInner()
            Return SqlCeException.Translate(Function() CType(inner.ExecuteReader(behavior), DbDataReader))
        End Function

        Public Overrides Sub Cancel()
            m_inner.Cancel()
        End Sub

        ''' <summary>SQLite prepares each statement as it runs, so there is nothing to do here.</summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Sets up the SQLite command for one run.</summary>
        Private Function PrepareInner() As SQLiteCommand
            If m_connection Is Nothing Then
                Throw New InvalidOperationException("The command has no connection.")
            End If
            Dim connection As SQLiteConnection = m_connection.RequireOpen()

            Dim sql As String
            Select Case m_commandType
                Case CommandType.Text
                    sql = SqlCeSqlTranslator.Translate(m_commandText)
                Case CommandType.TableDirect
                    sql = "SELECT * FROM [" & m_commandText.Replace("]", "]]") & "]"
                Case Else
                    Throw SqlCeException.Create("Stored procedures are not supported: SQLite has none (" & m_commandText & ").", 0, "System.Data.SqlServerCe")
            End Select

            If m_inner.Connection IsNot connection Then m_inner.Connection = connection
            Dim transaction As SQLiteTransaction = Nothing
            If m_transaction IsNot Nothing Then transaction = m_transaction.ActiveInner
            m_inner.Transaction = transaction
            m_inner.CommandText = sql
            m_inner.CommandTimeout = m_commandTimeout
            m_inner.Parameters.Clear()
            For Each parameter As SqlCeParameter In m_parameters.Items
                Dim bound As SQLiteParameter = parameter.ToSQLite()
                If bound IsNot Nothing Then m_inner.Parameters.Add(bound)
            Next
            Return m_inner
        End Function

    End Class

End Namespace
