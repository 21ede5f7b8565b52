' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeCommandBuilder: the ADO.NET DbCommandBuilder for a SqlCeDataAdapter, writing INSERT, UPDATE
' and DELETE commands with "@p1", "@p2"... parameters and [bracketed] names. A SELECT without a
' primary key or unique column yields no UPDATE or DELETE command (the Get... call throws), which
' the program takes to mean the result is read-only.

Namespace System.Data.SqlServerCe

    ''' <summary>Derives the insert, update and delete commands of a SqlCeDataAdapter.</summary>
    Public NotInheritable Class SqlCeCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New(ByVal adapter As SqlCeDataAdapter)
            QuotePrefix = "["
            QuoteSuffix = "]"
            DataAdapter = adapter
        End Sub

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return "@" & parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return GetParameterName(parameterOrdinal)
        End Function

        ''' <summary>Parameters keep no declared type: SQLite stores each value by what it is.</summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal row As DataRow,
                                                   ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub

        ''' <summary>The program sets the adapter's commands itself, so no row-updating handler is needed.</summary>
        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
        End Sub

    End Class

End Namespace
