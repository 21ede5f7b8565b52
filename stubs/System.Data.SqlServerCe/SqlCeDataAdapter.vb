' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeDataAdapter: the ADO.NET DbDataAdapter over SqlCeCommand, so Fill and Update run through
' the commands (and their SQL rewriting) of this library. A SQLite failure met while reading rows
' also comes out as a SqlCeException. A SqlCeCommandBuilder attached to it gets its row-updating
' notifications.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>Fills DataTables from, and writes their changes back to, a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeDataAdapter
        Inherits DbDataAdapter

        ' Set by a SqlCeCommandBuilder over this adapter, cleared when it lets go.
        Private m_builder As SqlCeCommandBuilder

        Public Sub New()
        End Sub

        ''' <summary>An adapter whose SelectCommand runs the given SQL on the given connection.</summary>
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlCeConnection)
            Me.SelectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Friend Property Builder As SqlCeCommandBuilder
            Get
                Return m_builder
            End Get
            Set(ByVal value As SqlCeCommandBuilder)
                m_builder = value
            End Set
        End Property

        Protected Overrides Function Fill(ByVal dataTables As DataTable(), ByVal startRecord As Integer, ByVal maxRecords As Integer,
                                          ByVal command As IDbCommand, ByVal behavior As CommandBehavior) As Integer
            Return SqlCeException.Translate(Function() MyBase.Fill(dataTables, startRecord, maxRecords, command, behavior))
        End Function

        Protected Overrides Function Fill(ByVal dataSet As DataSet, ByVal startRecord As Integer, ByVal maxRecords As Integer,
                                          ByVal srcTable As String, ByVal command As IDbCommand, ByVal behavior As CommandBehavior) As Integer
            Return SqlCeException.Translate(Function() MyBase.Fill(dataSet, startRecord, maxRecords, srcTable, command, behavior))
        End Function

        Protected Overrides Function Update(ByVal dataRows As DataRow(), ByVal tableMapping As DataTableMapping) As Integer
            Return SqlCeException.Translate(Function() MyBase.Update(dataRows, tableMapping))
        End Function

        Protected Overrides Sub OnRowUpdating(ByVal value As RowUpdatingEventArgs)
            If m_builder IsNot Nothing Then m_builder.OnAdapterRowUpdating(value)
            MyBase.OnRowUpdating(value)
        End Sub

    End Class

End Namespace
