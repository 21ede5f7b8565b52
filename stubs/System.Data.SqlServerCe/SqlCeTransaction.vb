' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeTransaction: wraps the SQLite transaction started by SqlCeConnection.BeginTransaction.
' Disposing it without Commit rolls it back.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A transaction on a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeTransaction
        Inherits DbTransaction

        Private ReadOnly m_connection As SqlCeConnection

        Friend Sub New(ByVal connection As SqlCeConnection, ByVal inner As SQLiteTransaction)
            m_connection = connection
            Me.Inner = inner
        End Sub

        ''' <summary>
        ''' The SQLite transaction while it is pending, Nothing once it has ended: commands kept
        ''' from earlier, such as an adapter's update commands, then run without it.
        ''' </summary>
        Friend Property Inner As SQLiteTransaction

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return m_connection
            End Get
        End Property

        ''' <summary>SQLite transactions are serializable.</summary>
        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return IsolationLevel.Serializable
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
            Finish()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
            Finish()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Finish()
            MyBase.Dispose(disposing)
        End Sub

        Private Sub Finish()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

    End Class

End Namespace
