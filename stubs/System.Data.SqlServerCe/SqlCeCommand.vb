' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeCommand: each time it runs it sets up an inner SQLiteCommand on the connection's SQLite
' connection, with the transaction while it is pending, the text rewritten for SQLite (see
' SqlCeSqlTranslator) and the parameters; a SQLite failure comes out as a SqlCeException. SQLite has
' no stored procedures, so CommandType.StoredProcedure fails with a SqlCeException.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A SQL statement to run on a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeCommand
        Inherits DbCommand

        Private ReadOnly m_inner As New SQLiteCommand()
        Private ReadOnly m_parameters As New SqlCeParameterCollection()
        Private m_connection As SqlCeConnection
        Private m_transaction As SqlCeTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection, Optional ByVal transaction As SqlCeTransaction = Nothing)
            Me.CommandText = commandText
            m_connection = connection
            m_transaction = transaction
        End Sub

        ''' <summary>The SQL as given (it is rewritten for SQLite only when run).</summary>
        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_connection
            End Get
            Set(ByVal value As DbConnection)
                m_connection = CType(value, SqlCeConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_transaction
            End Get
            Set(ByVal value As DbTransaction)
                m_transaction = CType(value, SqlCeTransaction)
            End Set
        End Property

        ''' <summary>Typed, for Parameters.Add(name, type, size).</summary>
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

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return SqlCeException.Run(Function() Inner().ExecuteNonQuery())
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return SqlCeException.Run(Function() Inner().ExecuteScalar())
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return SqlCeException.Run(Function() CType(Inner().ExecuteReader(behavior), DbDataReader))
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
        Private Function Inner() As SQLiteCommand
            If CommandType = CommandType.StoredProcedure Then
                Throw New SqlCeException("Stored procedures are not supported: SQLite has none (" & CommandText & ").", 0, "System.Data.SqlServerCe", Nothing)
            End If
            m_inner.Connection = m_connection.Inner
            m_inner.Transaction = If(m_transaction Is Nothing, Nothing, m_transaction.Inner)
            m_inner.CommandText = SqlCeSqlTranslator.Translate(CommandText)
            m_inner.CommandTimeout = CommandTimeout
            m_inner.Parameters.Clear()
            ' The value decides how SQLite stores it.
            For Each parameter As DbParameter In m_parameters
                m_inner.Parameters.Add(New SQLiteParameter(parameter.ParameterName, If(parameter.Value, DBNull.Value)))
            Next
            Return m_inner
        End Function

    End Class

End Namespace
