' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeConnection: keeps the SQL Server CE connection string as given and, on Open, opens the file
' named by its Data Source with SQLite (created when it does not exist). Every other key, the
' password included, is ignored: the Linux build of SQLite has no encryption.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A connection to a database file, run by SQLite.</summary>
    Public NotInheritable Class SqlCeConnection
        Inherits DbConnection

        Public Overrides Property ConnectionString As String = ""

        ''' <summary>The SQLite connection while open, otherwise Nothing.</summary>
        Friend Property Inner As SQLiteConnection

        ''' <summary>The file named by the connection string's Data Source.</summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim builder As New DbConnectionStringBuilder() With {.ConnectionString = ConnectionString}
                Dim value As Object = Nothing
                Return If(builder.TryGetValue("Data Source", value), CStr(value), "")
            End Get
        End Property

        ''' <summary>A file database is its own database, so this is the Data Source file too.</summary>
        Public Overrides ReadOnly Property Database As String
            Get
                Return DataSource
            End Get
        End Property

        ''' <summary>The version of the SQLite library that runs the database.</summary>
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return SQLiteConnection.SQLiteVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        Public Overrides Sub Open()
            Dim builder As New SQLiteConnectionStringBuilder() With {.DataSource = DataSource, .Version = 3}
            Inner = SqlCeException.Run(Function() New SQLiteConnection(builder.ToString()).OpenAndReturn())
        End Sub

        Public Overrides Sub Close()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return New SqlCeTransaction(Me, Inner.BeginTransaction())
        End Function

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("A database file cannot change its database; open another file instead.")
        End Sub

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCeCommand(Nothing, Me)
        End Function

    End Class

End Namespace
