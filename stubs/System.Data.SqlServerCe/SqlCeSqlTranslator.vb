' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' Rewrites the two SQL Server CE forms that the program sends and SQLite lacks:
'   SELECT TOP n ...            ->  SELECT ... LIMIT n
'   information_schema.columns  ->  a subquery over sqlite_master and pragma_table_info
' Everything else is passed to SQLite unchanged.

Imports System.Text.RegularExpressions

Namespace System.Data.SqlServerCe

    Friend Module SqlCeSqlTranslator

        Private ReadOnly TopPattern As New Regex("^\s*SELECT\s+TOP\s+(\d+)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Private ReadOnly ColumnsPattern As New Regex("information_schema\.columns", RegexOptions.IgnoreCase)

        ' The two columns the program reads, for every user table.
        Private Const ColumnsSubquery As String =
            "(SELECT m.name AS table_name, p.name AS column_name FROM sqlite_master AS m JOIN pragma_table_info(m.name) AS p " &
            "WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite\_%' ESCAPE '\')"

        ''' <summary>Returns the SQL that SQLite should run for the given SQL Server CE text.</summary>
        Public Function Translate(ByVal sql As String) As String
            sql = TopPattern.Replace(sql, "SELECT $2 LIMIT $1")
            Return ColumnsPattern.Replace(sql, ColumnsSubquery)
        End Function

    End Module

End Namespace
