' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeCommandBuilder: the ADO.NET DbCommandBuilder for a SqlCeDataAdapter. It reads the key
' information of the adapter's SELECT from SQLite and writes INSERT, UPDATE and DELETE commands
' with "@p1", "@p2"... parameters and [bracketed] names. As with any command builder, a SELECT
' without a primary key or unique column yields no UPDATE or DELETE command (the Get... call
' throws), which the program takes to mean the result is read-only.

Namespace System.Data.SqlServerCe

    ''' <summary>Derives the insert, update and delete commands of a SqlCeDataAdapter.</summary>
    Public NotInheritable Class SqlCeCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            Me.QuotePrefix = "["
            Me.QuoteSuffix = "]"
        End Sub

        Public Sub New(ByVal adapter As SqlCeDataAdapter)
            Me.New()
            Me.DataAdapter = adapter
        End Sub

        Public Shadows Function GetInsertCommand() As SqlCeCommand
            Return CType(MyBase.GetInsertCommand(), SqlCeCommand)
        End Function

        Public Shadows Function GetUpdateCommand() As SqlCeCommand
            Return CType(MyBase.GetUpdateCommand(), SqlCeCommand)
        End Function

        Public Shadows Function GetDeleteCommand() As SqlCeCommand
            Return CType(MyBase.GetDeleteCommand(), SqlCeCommand)
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return "@" & parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return GetParameterName(parameterOrdinal)
        End Function

        ''' <summary>
        ''' Parameters keep no declared type: SQLite stores each value by what it is, as it would
        ''' for a literal in the statement.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal row As DataRow,
                                                   ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub

        ''' <summary>
        ''' The schema of the SELECT, with the catalog and schema names cleared: a database file has
        ''' neither, and the statements name tables by their own name only.
        ''' </summary>
        Protected Overrides Function GetSchemaTable(ByVal sourceCommand As DbCommand) As DataTable
            Dim schema As DataTable = MyBase.GetSchemaTable(sourceCommand)
            If schema Is Nothing Then Return Nothing
            For Each columnName As String In New String() {"BaseCatalogName", "BaseSchemaName"}
                Dim column As DataColumn = schema.Columns(columnName)
                If column Is Nothing Then Continue For
                column.ReadOnly = False
                For Each row As DataRow In schema.Rows
                    row(column) = DBNull.Value
                Next
            Next
            Return schema
        End Function

        ''' <summary>Attaches to a new adapter, or lets go of the current one.</summary>
        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
            Dim ceAdapter As SqlCeDataAdapter = TryCast(adapter, SqlCeDataAdapter)
            If ceAdapter Is Nothing Then
                Throw New InvalidOperationException("The data adapter must be a SqlCeDataAdapter.")
            End If
            If adapter Is MyBase.DataAdapter Then
                If ceAdapter.Builder Is Me Then ceAdapter.Builder = Nothing
            Else
                ceAdapter.Builder = Me
            End If
        End Sub

        Friend Sub OnAdapterRowUpdating(ByVal e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

    End Class

End Namespace
