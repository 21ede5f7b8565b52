' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeTransaction: wraps the SQLite transaction started by SqlCeConnection.BeginTransaction.
' Disposing it without Commit rolls it back.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A transaction on a SqlCeConnection.</summary>
    Public NotInheritable Class SqlCeTransaction
        Inherits DbTransaction

        Private ReadOnly m_connection As SqlCeConnection
        Private m_inner As SQLiteTransaction
        Private ReadOnly m_isolationLevel As IsolationLevel

        Friend Sub New(ByVal connection As SqlCeConnection, ByVal inner As SQLiteTransaction)
            m_connection = connection
            m_inner = inner
            m_isolationLevel = inner.IsolationLevel
        End Sub

        ''' <summary>
        ''' The SQLite transaction while it is still pending on an open connection, otherwise
        ''' Nothing (after Commit, Rollback or Dispose, or once the connection closed). Commands
        ''' kept from earlier, such as an adapter's update commands, then run without it.
        ''' </summary>
        Friend ReadOnly Property ActiveInner As SQLiteTransaction
            Get
                If m_inner Is Nothing Then Return Nothing
                If m_connection.Inner Is Nothing OrElse m_inner.Connection IsNot m_connection.Inner Then Return Nothing
                Return m_inner
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return If(m_inner Is Nothing, Nothing, m_connection)
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return m_isolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Dim inner As SQLiteTransaction = RequirePending()
            SqlCeException.Translate(Sub() inner.Commit())
            Finish()
        End Sub

        Public Overrides Sub Rollback()
            Dim inner As SQLiteTransaction = RequirePending()
            SqlCeException.Translate(Sub() inner.Rollback())
            Finish()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_inner IsNot Nothing Then
                Dim inner As SQLiteTransaction = m_inner
                m_inner = Nothing
                ' Rolls back when still pending; a closed connection has already done that.
                SqlCeException.Translate(Sub() inner.Dispose())
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Function RequirePending() As SQLiteTransaction
            If m_inner Is Nothing Then
                Throw New InvalidOperationException("The transaction has already been committed or rolled back.")
            End If
            Return m_inner
        End Function

        Private Sub Finish()
            Dim inner As SQLiteTransaction = m_inner
            m_inner = Nothing
            inner.Dispose()
        End Sub

    End Class

End Namespace
