' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeDataAdapter: the ADO.NET DbDataAdapter over SqlCeCommand, so Fill and Update run through
' the commands (and their SQL rewriting) of this library.

Namespace System.Data.SqlServerCe

    ''' <summary>Fills DataTables from, and writes their changes back to, a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        ''' <summary>An adapter whose SelectCommand runs the given SQL on the given connection.</summary>
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlCeConnection)
            SelectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

    End Class

End Namespace
