' Implements the shared database base class over an OLE DB connection. One connection object is
' created at construction, opened by Connect from either separate provider, server, catalog and
' credential settings or a full connect string, and released by Close. Every command built here is
' bound to that connection and to the current transaction field, so work run between a transaction
' start and its commit or rollback joins that transaction. GetDataTableUpdatable keeps its adapter
' in a field so that a later UpdateDataTable can write the edited table back. Failures go through
' ErrorHandlerPrivate, which sets the inherited error message and native error fields.
Option Explicit On
Option Infer Off

Imports System.Data.OleDb
Imports System.Text

Public Class clsDatabaseOleDB
    Inherits clsDatabase

    ''' <summary>
    ''' The single connection used by every command; created in the constructor and closed and
    ''' disposed by Close.
    ''' </summary>
    Private m_dbConnection As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Transaction attached to every command; while it is Nothing, commands run without one.
    ''' </summary>
    Private m_dbTransaction As System.Data.OleDb.OleDbTransaction
    ''' <summary>
    ''' Adapter kept by GetDataTableUpdatable when update commands could be built; UpdateDataTable
    ''' writes through it, so it must come from the same query as the table being saved.
    ''' </summary>
    Private m_dbLastAdapter As System.Data.OleDb.OleDbDataAdapter

    Public Sub New()
        Try
            ' Records the provider kind in the inherited type field.
            m_databaseType = DatabaseTypes.OLEDB
            m_dbConnection = New System.Data.OleDb.OleDbConnection
        Catch ex As Exception
            ' Failures here are displayed at once, since a constructor returns no result a caller
            ' could check.
            Me.ErrorHandlerPrivate(ex, "New", "", True)
        End Try
    End Sub

    Public Overrides Function IsConnected() As Boolean
        Try
            If (m_dbConnection.State = ConnectionState.Open) Then
                Return True
            Else
                Return False
            End If
        Catch
            ' Any failure reading the state, such as a connection that was never created, reports
            ' not connected rather than raising.
            Return False
        End Try
    End Function
    Public Overrides Function Close() As Boolean
        Try
            ' The kept adapter works over this connection, so it is released before the connection
            ' closes.
            If (m_dbLastAdapter IsNot Nothing) Then m_dbLastAdapter.Dispose()
            m_dbLastAdapter = Nothing
            ' A transaction still open is rolled back, so after the next Connect none counts as open.
            Me.RollbackTransaction(False)
            ' Disposes whatever transaction object is still held, even if the rollback left it
            ' set.
            If (m_dbTransaction IsNot Nothing) Then m_dbTransaction.Dispose()
            m_dbTransaction = Nothing
            If (m_dbConnection IsNot Nothing) Then
                m_dbConnection.Close()
                m_dbConnection.Dispose()
            End If
            Return True
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "Close")
            Return False
        Finally
            ' Runs in Finally so the inherited connected flag is cleared even if closing throws.
            m_isConnected = False
        End Try
    End Function
    Protected Overrides Sub StartTransactionDB()
        ' BeginTransaction needs an open connection; the returned object is then passed to every
        ' later command.
        m_dbTransaction = m_dbConnection.BeginTransaction()
    End Sub
    Protected Overrides Sub CommitTransactionDB()
        ' After commit, and likewise after rollback below, the object is disposed and cleared so
        ' following commands run outside any transaction.
        m_dbTransaction.Commit()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub
    Protected Overrides Sub RollbackTransactionDB()
        m_dbTransaction.Rollback()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Public Overrides Sub ClearLastAdapter()
        Try
            ' Errors while disposing are swallowed, so clearing never raises.
            If (m_dbLastAdapter IsNot Nothing) Then m_dbLastAdapter.Dispose()
            m_dbLastAdapter = Nothing
        Catch
        End Try
    End Sub
    Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean
        Try
            ' Uses the insert, update and delete commands built in GetDataTableUpdatable; if that
            ' call left the adapter as Nothing, this throws and is reported as False.
            m_dbLastAdapter.Update(a_dataTable)
            Return True
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "UpdateDataTable")
            Return False
        End Try
    End Function

    Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As Exception, _
     ByVal a_functionName As String, Optional ByVal a_sql As String = "", _
     Optional ByVal a_displayError As Boolean = False)

        Try
            ' Nothing values become a marker so the message concatenation below works.
            If (a_functionName Is Nothing) Then a_functionName = "[nothing]"
            If (a_sql Is Nothing) Then a_sql = "[nothing]"

            ' Compares the exact type name, so only an OleDbException gets the per-error
            ' breakdown.
            If (a_exception.GetType().FullName = "System.Data.OleDb.OleDbException") Then
                Dim oe As OleDb.OleDbException
                oe = CType(a_exception, OleDb.OleDbException)
                m_errorMessage = ""
                For i As Integer = 0 To oe.Errors.Count - 1
                    ' Numbered headers appear only for more than one provider error; with two
                    ' errors the message reads [Error 1], its lines, a blank line, then [Error 2]
                    ' and its lines.
                    If (oe.Errors.Count > 1) Then
                        m_errorMessage &= "[Error " & (i + 1).ToString() & "]" & ControlChars.NewLine
                    End If
                    m_errorMessage &= oe.Errors(i).Message & ControlChars.NewLine
                    m_errorMessage &= "Native DB Error #: " & CStr(oe.Errors(i).NativeError) & ControlChars.NewLine
                    If (oe.Errors(i).Source <> "") Then _
                     m_errorMessage &= "Source: " & oe.Errors(i).Source & ControlChars.NewLine
                    If (oe.Errors(i).SQLState <> "") Then _
                     m_errorMessage &= "SQL State: " & oe.Errors(i).SQLState & ControlChars.NewLine
                    If (i <> oe.Errors.Count - 1) Then m_errorMessage &= ControlChars.NewLine
                    ' A later nonzero native code overwrites an earlier one, so with several
                    ' errors the last nonzero code is kept; if all are zero the field keeps its
                    ' previous value.
                    If (oe.Errors(i).NativeError <> 0) Then _
                     m_nativeDBError = oe.Errors(i).NativeError
                Next i

                If (a_sql <> "") Then m_errorMessage &= ControlChars.NewLine & "SQL: " & a_sql
            Else
                'Not a OleDBException, so no native error code
                m_nativeDBError = -1

                ' Prefers the source of the innermost exception, falls back to the outer one, and
                ' appends the exception type name in brackets.
                m_errorSource = CStr(IIf(a_exception.GetBaseException().Source Is Nothing, _
                 a_exception.Source, a_exception.GetBaseException().Source)) & _
                 " [" & a_exception.GetType().FullName & "]"

                m_errorMessage = a_exception.Message & ControlChars.NewLine & "Source: " & _
                 m_errorSource

                If (a_sql <> "") Then m_errorMessage &= ControlChars.NewLine & "SQL: " & a_sql
            End If

            ' Only when asked is the error also passed to the global handler for display;
            ' otherwise it is just stored.
            If (a_displayError = True) Then clsJALDANIX.ErrorHandlerGlobal(a_exception, _
             "clsDatabaseOleDB." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Catch ex As Exception
            ' A failure while building the message is reported on its own so the calling method
            ' still returns its normal failure result.
            clsJALDANIX.ErrorHandlerGlobal(ex, "clsDatabaseOleDB.ErrorHandlerPrivate [" & _
             a_functionName & "]", True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    Public Overrides Function Connect() As Boolean
        Try
            ' An open or otherwise non-closed connection is not reopened; code -2 marks that case
            ' and the Boolean result is False.
            If (m_dbConnection.State <> ConnectionState.Closed) Then
                m_errorMessage = "The database is not closed."
                m_nativeDBError = -2
                Return Nothing
            End If

            m_isConnected = False

            ' A nonempty server means the string is built from the separate settings; otherwise
            ' the prebuilt connect string is used as is. For example server S, catalog D and user
            ' U give Provider=...;Data Source=S;Initial Catalog=D;User Id=U;Password=...;
            If (Server <> "") Then
                m_dbConnection.ConnectionString = "Provider=" & Provider & ";"
                m_dbConnection.ConnectionString &= "Data Source=" & Server & ";"
                If (Database <> "") Then _
                 m_dbConnection.ConnectionString &= "Initial Catalog=" & Database & ";"
                m_dbConnection.ConnectionString &= "User Id=" & UserName & ";"
                m_dbConnection.ConnectionString &= "Password=" & Password & ";"
                m_dbConnection.Open()
            Else
                m_dbConnection.ConnectionString = ConnectString
                m_dbConnection.Open()
            End If

            ' Open normally throws on failure, which the catch handles; this check covers an Open
            ' that returns without the state becoming Open.
            If (m_dbConnection.State = ConnectionState.Open) Then
                m_errorMessage = ""
                m_nativeDBError = 0
                m_isConnected = True

                Return True
            Else
                m_errorMessage = "Unable to connect to the database.  Please check the " & _
                 "connection settings."
                m_nativeDBError = 0
                Return False
            End If
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "Connect")
            Return False
        End Try
    End Function
    Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean
        Dim dbCommand As OleDb.OleDbCommand = Nothing

        Try
            dbCommand = New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            dbCommand.CommandTimeout = Me.CommandTimeOut

            ' The affected row count goes to the inherited field; for statements other than
            ' insert, update and delete ExecuteNonQuery gives -1.
            m_rowsAffected = dbCommand.ExecuteNonQuery
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            ' The SQL is passed so it is appended to the stored error message.
            Me.ErrorHandlerPrivate(ex, "ExecuteSQL", a_sql)
            Return False
        End Try
    End Function
    Public Overrides Function GetDataTable(ByVal a_sql As String, _
     ByRef a_dataTable As DataTable) As Long

        Dim rows As Long
        Dim dbCommand As OleDb.OleDbCommand = Nothing
        Dim dbAdapter As OleDb.OleDbDataAdapter = Nothing
        Try
            dbCommand = New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            dbAdapter = New OleDb.OleDbDataAdapter
            ' The caller's reference is replaced by a fresh table before filling.
            a_dataTable = New DataTable()
            dbCommand.CommandTimeout = Me.CommandTimeOut
            dbAdapter.SelectCommand = dbCommand
            ' Load mode suspends notifications and constraint checks during Fill, and EndLoadData
            ' applies them once afterwards.
            a_dataTable.BeginLoadData()
            rows = dbAdapter.Fill(a_dataTable)
            a_dataTable.EndLoadData()

            dbAdapter.Dispose()
            dbCommand.Dispose()

            Return rows
        Catch ex As Exception
            If (dbAdapter IsNot Nothing) Then dbAdapter.Dispose()
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            Me.ErrorHandlerPrivate(ex, "GetDataTable", a_sql)
            ' -1 separates a failure from a query that returned zero rows.
            rows = -1

            Return rows
        Finally
        End Try
    End Function
    Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, _
     ByRef a_dataTable As DataTable, _
     ByRef a_isReadOnlyDataTable As Boolean) As Long

        Dim rows As Long

        Try
            Dim dbCommand As OleDb.OleDbCommand = _
             New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            Dim dbAdapter As New OleDb.OleDbDataAdapter()
            ' The builder derives insert, delete and update statements from the select text, which
            ' needs a single-table query returning a key or unique column.
            Dim dbBuilder As OleDb.OleDbCommandBuilder = _
             New OleDb.OleDbCommandBuilder(dbAdapter)
            a_dataTable = New DataTable()
            dbCommand.CommandTimeout = Me.CommandTimeOut
            dbAdapter.SelectCommand = dbCommand

            ' If any of the three commands cannot be built, the table is still filled but flagged
            ' read-only and no adapter is kept.
            Try
                dbAdapter.InsertCommand = dbBuilder.GetInsertCommand()
                dbAdapter.DeleteCommand = dbBuilder.GetDeleteCommand()
                dbAdapter.UpdateCommand = dbBuilder.GetUpdateCommand()
                a_isReadOnlyDataTable = False
                ' The adapter and its commands stay alive for UpdateDataTable until the next call
                ' replaces them or ClearLastAdapter or Close releases them.
                m_dbLastAdapter = dbAdapter
            Catch ex As Exception
                'Unable to build the update commands, so the table is read-only.
                a_isReadOnlyDataTable = True
                m_dbLastAdapter = Nothing
            End Try

            rows = dbAdapter.Fill(a_dataTable)

            Return rows
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "GetDataTableUpdatable", a_sql)
            rows = -1

            Return rows
        Finally
        End Try
    End Function
    Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long
        Dim dbCommand As OleDb.OleDbCommand = Nothing

        Try
            dbCommand = New OleDb.OleDbCommand()
            dbCommand.Connection = m_dbConnection
            dbCommand.Transaction = m_dbTransaction
            dbCommand.CommandType = CommandType.StoredProcedure
            ' Calls a stored procedure named nextval with the sequence name as input and reads the
            ' new value from a 64-bit output parameter.
            dbCommand.CommandText = "nextval"
            ' The input size is the name's length; a Nothing name throws here and the method
            ' returns -1.
            dbCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@sequence", _
             System.Data.OleDb.OleDbType.VarChar, a_sequenceName.Length, _
             ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "", _
             DataRowVersion.Original, a_sequenceName))
            dbCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@sequence_id", _
             System.Data.OleDb.OleDbType.BigInt, 8, ParameterDirection.Output, False, _
             CType(10, Byte), CType(10, Byte), "", DataRowVersion.Original, ""))
            dbCommand.ExecuteNonQuery()
            ' The output value is read only after ExecuteNonQuery completes; a database null there
            ' fails the conversion and returns -1.
            Dim result As Long = CType(dbCommand.Parameters("@sequence_id").Value, Long)
            dbCommand.Dispose()

            Return result
        Catch ex As Exception
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            Me.ErrorHandlerPrivate(ex, "GetNextSequenceStoredProcedure")

            Return -1
        End Try
    End Function
    Public Overrides Function SetImage(ByVal a_sql As String, _
     ByVal a_bytes() As Byte) As Boolean

        Dim dbCommand As OleDb.OleDbCommand = Nothing

        Try
            ' The first placeholder pattern found decides the replacement: ", ?" is tried first,
            ' then " ? ", then any "?". For example "UPDATE t SET img = ? WHERE id = 1" matches "
            ' ? " and becomes "UPDATE t SET img = @Data WHERE id = 1". Replace changes every
            ' occurrence of the matched pattern.
            Dim i As Integer = a_sql.IndexOf(", ?")
            If (i > 0) Then
                a_sql = a_sql.Replace(", ?", ", @Data")
            Else
                i = a_sql.IndexOf(" ? ")
                If (i > 0) Then
                    a_sql = a_sql.Replace(" ? ", " @Data ")
                Else
                    i = a_sql.IndexOf("?")
                    If (i > 0) Then
                        a_sql = a_sql.Replace("?", "@Data")
                    End If
                End If
            End If

            dbCommand = New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            ' OLE DB parameters bind by position, so this single binary parameter fills the one
            ' placeholder; its size is the byte count.
            dbCommand.Parameters.Add("@Data", OleDb.OleDbType.Binary, _
             a_bytes.Length).Value = a_bytes
            dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            Me.ErrorHandlerPrivate(ex, "SetImage(Byte())")
            Return False
        End Try
    End Function
    Public Overrides Function GetSingleValueImage(ByVal a_sql As String, _
     ByRef a_imageData As String) As Boolean

        Dim dbCommand As OleDb.OleDbCommand = Nothing

        Try
            dbCommand = New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            ' ExecuteScalar returns the first column of the first row, and the shared converter
            ' turns its bytes into a string; a database null fails the cast, giving False and an
            ' empty string.
            a_imageData = clsJALDANIX.ByteArrayToString(DirectCast(dbCommand.ExecuteScalar, Byte()))
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            Me.ErrorHandlerPrivate(ex, "GetSingleValueImage", a_sql)
            a_imageData = ""

            Return False
        End Try
    End Function
    Public Overrides Function GetSingleValueObject(ByVal a_sql As String, _
     ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean

        Dim dbCommand As OleDb.OleDbCommand = Nothing

        Try
            a_error = False
            dbCommand = New OleDb.OleDbCommand(a_sql, m_dbConnection, m_dbTransaction)
            ' ExecuteScalar gives Nothing when the query returns no rows, which yields False with
            ' an empty string and no error flag, while a database null value comes back as DBNull
            ' with True.
            a_returnObject = dbCommand.ExecuteScalar
            dbCommand.Dispose()

            If (a_returnObject Is Nothing) Then
                a_returnObject = ""
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' The error flag lets callers tell a failed query from one that returned no row.
            a_error = True
            If (dbCommand IsNot Nothing) Then dbCommand.Dispose()
            Me.ErrorHandlerPrivate(ex, "GetSingleValueObject", a_sql)
            Return False
        Finally
        End Try
    End Function
    Public Overrides Function GetDatabaseInformation() As String
        Try
            Dim sb As StringBuilder = New StringBuilder()

            sb.Append("Connection Type: OLEDB" & ControlChars.NewLine)
            If (m_dbConnection.Database <> "") Then _
             sb.Append("Database: " & m_dbConnection.Database & ControlChars.NewLine)
            sb.Append("Server: " & m_dbConnection.DataSource & ControlChars.NewLine)
            ' ServerVersion throws on a closed connection, and then the whole summary is replaced
            ' by the fallback message.
            sb.Append("Server Version: " & m_dbConnection.ServerVersion & ControlChars.NewLine)
            sb.Append("Provider: " & m_dbConnection.Provider & ControlChars.NewLine)
            sb.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout.ToString() & _
             ControlChars.NewLine)
            sb.Append("Connection Type: " & _
             m_dbConnection.GetType.AssemblyQualifiedName.ToString() & _
             ControlChars.NewLine)
            ' The connection string goes through RemoveConnectStingPassword before it is added.
            sb.Append("Connection String: " & _
             RemoveConnectStingPassword(m_dbConnection.ConnectionString) & _
             ControlChars.NewLine)
            sb.Append("State: " & m_dbConnection.State.ToString() & ControlChars.NewLine)

            Return sb.ToString()
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "GetDatabaseInformation")
            Return "Unable to retrieve the database information"
        End Try
    End Function
    Public Overrides Function GetSchema(ByRef a_schema As Specialized.NameValueCollection) As Boolean
        Try
            Dim dt As DataTable
            Dim dt2 As DataTable
            Dim tableName As String

            ' Maps each table name to its column names; NameValueCollection holds several values
            ' per key.
            a_schema = New Specialized.NameValueCollection()

            'Tables
            dt = m_dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            ' The restriction array asks only for entries of type TABLE, so views and system
            ' tables are not listed.
            For i As Integer = 0 To dt.Rows.Count - 1
                tableName = dt.Rows(i)("Table_Name").ToString()

                dt2 = m_dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tableName, Nothing})
                ' A table is skipped when it has no columns or its first column row is named
                ' dtproperties.
                If (dt2.Rows.Count > 0 AndAlso dt2.Rows(0)("Column_Name").ToString() <> "dtproperties") Then
                    For j As Integer = 0 To dt2.Rows.Count - 1
                        a_schema.Add(tableName, dt2.Rows(j)("Column_Name").ToString())
                    Next j
                End If
            Next i

            Return True
        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "GetSchema")
            Return False
        End Try
    End Function
End Class
