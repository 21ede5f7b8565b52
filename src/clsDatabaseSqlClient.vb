' Implements the SQL Server version of clsDatabase on ADO.NET SqlClient, sharing one
' SqlConnection, an optional SqlTransaction and the last updatable SqlDataAdapter across all
' methods. Connect opens the connection from the inherited settings. After that, the query,
' execute, sequence and image methods run on that connection and inside whatever transaction
' StartTransactionDB began, until a commit or rollback clears it. Failures are not thrown to
' callers: ErrorHandlerPrivate fills m_errorMessage and m_nativeDBError, and the method returns
' False or -1. GetDataTableUpdatable keeps its adapter so UpdateDataTable can write edits back
' later, and Close disposes that adapter, rolls back any open transaction and closes the
' connection.
Option Explicit On 
Option Strict On
Imports System.Text
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Public Class clsDatabaseSqlClient
    Inherits clsDatabase

#Region " Private Class Members "

    ''' <summary>
    ''' The one connection every command here uses; the constructor creates it and Connect opens it.
    ''' </summary>
    Private m_dbConnection As SqlConnection
    ''' <summary>
    ''' The current transaction, or Nothing. It is handed to each command because SqlClient rejects
    ''' a command without the transaction while the connection has one pending.
    ''' </summary>
    Private m_dbTransaction As SqlTransaction
    ''' <summary>
    ''' Adapter from the most recent GetDataTableUpdatable that could generate insert, update and
    ''' delete commands. UpdateDataTable writes through it, and ClearLastAdapter and Close dispose
    ''' it.
    ''' </summary>
    Private m_dbLastAdapter As SqlDataAdapter

#End Region

#Region " Public Methods "

    Public Sub New()
        Try

            ' Records the provider kind in the inherited field.
            m_databaseType = clsDatabase.DatabaseTypes.SqlServer

            m_dbConnection = New SqlConnection
        Catch ex As Exception
            ' Constructor failures are shown to the user as well as recorded (display flag True),
            ' since a constructor has no return value to signal them.
            ErrorHandlerPrivate(ex, "New", , True)
        End Try
    End Sub

    Public Overrides Function GetNextSequence(ByVal a_sequenceName As String) As Long

        Try
            ' Sequences come only from the nextval stored procedure, which already returns -1 when
            ' it fails.
            Return GetNextSequenceStoredProcedure(a_sequenceName)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetNextSequence", "Next Sequence for [" & a_sequenceName & "]")
            Return -1
        End Try

    End Function

    Public Overrides Function Connect() As Boolean

        Try
            ' Refuses to reopen a connection that is not closed. The code -2 keeps this case apart
            ' from the -1 used for general exceptions and from real server error numbers.
            If m_dbConnection.State <> ConnectionState.Closed Then
                m_errorMessage = "The database is not closed."
                m_nativeDBError = -2
                Return False
            End If

            ' Cleared before opening, so an Open that throws leaves the flag False.
            m_isConnected = False

            ' With a server name, the connection string is built from the separate properties,
            ' with Provider as the network library; otherwise ConnectString is used as given.
            ' Example: Server "db1" and Database "app" give "Network Library=...;Data
            ' Source=db1;Initial Catalog=app;UID=...;PWD=...;".
            If Me.Server <> "" Then
                m_dbConnection.ConnectionString = "Network Library=" & Me.Provider & ";"
                m_dbConnection.ConnectionString &= "Data Source=" & Me.Server & ";"
                m_dbConnection.ConnectionString &= "Initial Catalog=" & Me.Database & ";"
                m_dbConnection.ConnectionString &= "UID=" & Me.UserName & ";"
                m_dbConnection.ConnectionString &= "PWD=" & Me.Password & ";"
                m_dbConnection.Open()
            Else
                m_dbConnection.ConnectionString = Me.ConnectString
                m_dbConnection.Open()
            End If

            ' Open normally throws on failure, which is handled below; this check covers a
            ' connection that returns from Open without reaching the Open state.
            If m_dbConnection.State = ConnectionState.Open Then
                m_errorMessage = ""
                m_nativeDBError = 0
                m_isConnected = True
                ' Assigning to the function name sets the value returned when the function ends.
                Connect = True
            Else
                m_errorMessage = "Unable to connect to the database.  Please check the connection settings."
                m_nativeDBError = 0
                Connect = False
            End If


        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Connect")
            Return False
        End Try

    End Function

    Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean

        Dim dbCommand As SqlCommand = Nothing

        Try

            dbCommand = New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            dbCommand.CommandTimeout = Me.CommandTimeOut
            ' The affected-row count is stored in m_rowsAffected for callers to read afterwards;
            ' ADO.NET reports -1 for statements such as SELECT.
            m_rowsAffected = dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()

            Return True

        Catch ex As Exception
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ' The SQL text goes to the error handler so it is appended to m_errorMessage.
            ErrorHandlerPrivate(ex, "ExecuteSQL", a_sql)
            Return False
        End Try


    End Function

    Public Overrides Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As System.Data.DataTable) As Long

        Dim dbCommand As SqlCommand = Nothing
        Dim dbAdapter As SqlDataAdapter = Nothing
        Dim intRows As Long

        Try

            ' Make  the command object
            dbCommand = New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            ' Make an adapter
            dbAdapter = New SqlDataAdapter

            ' Get the table object
            a_dataTable = New DataTable

            ' Set the command time out
            dbCommand.CommandTimeout = Me.CommandTimeOut

            ' Set the command for the adapter.
            dbAdapter.SelectCommand = dbCommand

            ' Load the data into the data table
            a_dataTable.BeginLoadData()
            ' Fill returns the number of rows added. BeginLoadData suspends notifications, index
            ' upkeep and constraint checks during the load, and EndLoadData applies them, so a
            ' constraint failure surfaces there and lands in the catch.
            intRows = dbAdapter.Fill(a_dataTable)
            a_dataTable.EndLoadData()
            dbAdapter.Dispose()
            dbCommand.Dispose()

            ' Failure returns -1, so 0 always means a successful query with no rows.
            Return intRows

        Catch ex As Exception
            If dbAdapter IsNot Nothing Then dbAdapter.Dispose()
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "GetDataTable", a_sql)
            Return -1
        Finally

        End Try

    End Function

    Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long

        Try

            Dim intRows As Long


            ' Make  the command object
            Dim dbCommand As New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            ' Make an adapter
            Dim dbAdapter As New SqlDataAdapter

            ' Set the command builder to let .Net try to auto generate the Update, Delete, and Insert commands.
            Dim dbCommandBuilder As New SqlCommandBuilder(dbAdapter)

            ' Get the table object
            a_dataTable = New DataTable

            ' Set up the command objects for the adapter.
            dbCommand.CommandTimeout = Me.CommandTimeOut
            ' The SelectCommand must be set before the builder is asked for commands, because the
            ' builder derives them from the select's result schema.
            dbAdapter.SelectCommand = dbCommand

            Try

                ' Successfull getting the update command (Readwrite)
                dbAdapter.InsertCommand = dbCommandBuilder.GetInsertCommand()
                ' The builder can only generate these commands when the select result has a key or
                ' unique column. If it cannot, the exception lands in the inner catch and the
                ' table is marked read-only instead of the whole call failing.
                dbAdapter.DeleteCommand = dbCommandBuilder.GetDeleteCommand()
                dbAdapter.UpdateCommand = dbCommandBuilder.GetUpdateCommand()
                a_isReadOnlyDataTable = False

                ' Only the adapter of the most recent updatable query is kept, so UpdateDataTable
                ' can save only that table.
                m_dbLastAdapter = dbAdapter

            Catch ex As Exception

                ' Enter readonly mode
                a_isReadOnlyDataTable = True
                ' A read-only result drops the reference to any earlier adapter, so a later
                ' UpdateDataTable call fails instead of writing to a different table.
                m_dbLastAdapter = Nothing
            End Try


            ' Load the data into the data table
            intRows = dbAdapter.Fill(a_dataTable)
            ' Rows are filled in both modes; read-only only affects whether edits can be written
            ' back.
            Return intRows

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDataTableUpdatable", a_sql)
            Return -1
        Finally
        End Try

    End Function

    Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long


        ' A stored procedure named nextval must exist in the sql server database.
        ' Here is the sql for creating the nextval procedure
        '
        ' CREATE procedure dbo.nextval
        ' @sequence varchar(20),
        '	 @sequence_id bigint output
        '
        ' AS
        '	insert into Sequences (SequenceName) Values(@sequence)
        ' SET @sequence_id = SCOPE_IDENTITY()
        ' GO

        Dim dbCommand As SqlCommand = Nothing

        Try

            Dim intSeqID As Long

            dbCommand = New SqlCommand
            dbCommand.Connection = m_dbConnection
            dbCommand.Transaction = m_dbTransaction
            dbCommand.CommandType = System.Data.CommandType.StoredProcedure
            dbCommand.CommandText = "nextval"
            ' The varchar size is the length of the name itself, so "Orders" is sent as
            ' varchar(6).
            dbCommand.Parameters.Add(New SqlParameter("@sequence", SqlDbType.VarChar, a_sequenceName.Length, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Original, a_sequenceName))
            ' The output bigint receives the new identity value from the procedure once
            ' ExecuteNonQuery returns.
            dbCommand.Parameters.Add(New SqlParameter("@sequence_id", SqlDbType.BigInt, 8, ParameterDirection.Output, False, 10, 10, "", DataRowVersion.Original, ""))

            dbCommand.ExecuteNonQuery()
            ' If the procedure leaves the output NULL, CLng throws and the method returns -1.
            intSeqID = CLng(dbCommand.Parameters("@sequence_id").Value)
            dbCommand.Dispose()

            Return intSeqID

        Catch ex As Exception
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "GetNextSequenceStoredProcedure")
            Return -1
        End Try

    End Function

    Public Overrides Function SetImage(ByVal a_sql As String, ByVal a_bytes() As Byte) As Boolean

        Dim dbCommand As SqlCommand = Nothing

        Try

            Dim index As Integer

            ' Scan and replace the ? with @Data
            index = a_sql.IndexOf(", ?")
            ' Three placeholder patterns are tried from most to least specific, and every
            ' occurrence of the first one found is replaced. Example: "INSERT INTO t VALUES (7,
            ' ?)" matches ", ?" and becomes "(7, @Data)", while "UPDATE t SET pic = ? WHERE id =
            ' 7" matches " ? ". Each test needs index > 0, so a "?" at position 0 is left
            ' unchanged.
            If index > 0 Then
                a_sql = a_sql.Replace(", ?", ", @Data")
            Else
                index = a_sql.IndexOf(" ? ")
                If index > 0 Then
                    a_sql = a_sql.Replace(" ? ", " @Data ")
                Else
                    index = a_sql.IndexOf("?")
                    If index > 0 Then a_sql = a_sql.Replace("?", "@Data")
                End If
            End If
            ' Bound to the current transaction like the other commands, so the image write commits
            ' or rolls back with it.
            dbCommand = New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            'params
            dbCommand.Parameters.Add("@Data", SqlDbType.Image, a_bytes.Length).Value = a_bytes

            'run it
            dbCommand.ExecuteNonQuery()

            'shutdown
            dbCommand.Dispose()

            Return True

        Catch ex As Exception
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "SetImage(Byte())")
            Return False
        End Try

    End Function

    Public Overrides Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean

        Dim dbCommand As SqlCommand = Nothing

        Try

            'build command object
            dbCommand = New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            'return it
            a_imageData = clsJALDANIX.ByteArrayToString(CType(dbCommand.ExecuteScalar(), Byte()))

            'close
            dbCommand.Dispose()

            Return True

        Catch ex As Exception
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "GetSingleValueImage", a_sql)
            a_imageData = ""
            Return False
        End Try


    End Function

    Public Overrides Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean

        Dim dbCommand As SqlCommand = Nothing

        Try

            ' Reset first so callers can tell a failure (a_error True) from an empty result
            ' (a_error False with a False return).
            a_error = False

            'build command object
            dbCommand = New SqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            'return it
            a_returnObject = dbCommand.ExecuteScalar()

            'close
            dbCommand.Dispose()

            'null?
            If a_returnObject Is Nothing Then
                ' Nothing means the query returned no row. A database NULL comes back as DBNull,
                ' not Nothing, so it returns True with DBNull in a_returnObject.
                a_returnObject = ""
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            a_error = True
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "GetSingleValueObject", a_sql)
            Return False
        End Try

    End Function

    Public Overrides Sub ClearLastAdapter()
        Try
            ' Any error during disposal is ignored, so clearing never fails the caller.
            If m_dbLastAdapter IsNot Nothing Then
                m_dbLastAdapter.Dispose()
            End If

            m_dbLastAdapter = Nothing
        Catch ex As Exception
            'eaten
        End Try
    End Sub

    Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean

        Try
            ' Sends added, changed and deleted rows through the commands generated in
            ' GetDataTableUpdatable. If no adapter is held, the null reference is caught and
            ' reported, and False is returned.
            m_dbLastAdapter.Update(a_dataTable)
            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateDataTable")
            Return False
        End Try

    End Function

#End Region

#Region "Protected Methods"

    Protected Overrides Sub StartTransactionDB()
        ' Needs an open connection. From here on, every command built with m_dbTransaction runs
        ' inside this transaction.
        m_dbTransaction = m_dbConnection.BeginTransaction()
    End Sub

    Protected Overrides Sub CommitTransactionDB()
        ' After committing, the transaction is disposed and cleared, so later commands run outside
        ' any transaction.
        m_dbTransaction.Commit()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Protected Overrides Sub RollbackTransactionDB()
        ' After rolling back, the transaction is disposed and cleared in the same way as a commit.
        m_dbTransaction.Rollback()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As Exception, ByVal a_functionName As String, Optional ByVal a_sql As String = "", Optional ByVal a_displayError As Boolean = False)

        Try

            ' Placeholders keep the message concatenation below from working on Nothing.
            If a_functionName Is Nothing Then a_functionName = "[nothing]"
            If a_sql Is Nothing Then a_sql = "[nothing]"

            ' Only SqlException gets the per-error breakdown; any other exception gets its message
            ' and source.
            If a_exception.GetType.FullName = "System.Data.SqlClient.SqlException" Then

                Dim objSQLException As SqlException = CType(a_exception, SqlException)

                ' Build the error message
                m_errorMessage = ""

                Dim intErrorIndex As Integer
                ' With two server errors, the message holds blocks headed "[Error 1]" and "[Error
                ' 2]" separated by a blank line. A single error gets no header.
                For intErrorIndex = 0 To objSQLException.Errors.Count - 1

                    ' Build a combined error message
                    If objSQLException.Errors.Count > 1 Then m_errorMessage &= "[Error " & (intErrorIndex + 1).ToString & "]" & vbCrLf

                    ' m_nativeDBError ends up as the last nonzero error number in the collection;
                    ' if every number is zero, it keeps its previous value.
                    m_errorMessage &= objSQLException.Errors(intErrorIndex).Message & vbCrLf
                    m_errorMessage &= "Line Number: " & (objSQLException.Errors(intErrorIndex).LineNumber).ToString & vbCrLf
                    m_errorMessage &= "Native DB Error #: " & (objSQLException.Errors(intErrorIndex).Number).ToString & vbCrLf
                    If objSQLException.Errors(intErrorIndex).Server <> "" Then m_errorMessage &= "Server: " & (objSQLException.Errors(intErrorIndex).Server & vbCrLf)
                    If objSQLException.Errors(intErrorIndex).Procedure <> "" Then m_errorMessage &= "Procedure: " & (objSQLException.Errors(intErrorIndex).Procedure & vbCrLf)
                    If objSQLException.Errors(intErrorIndex).Source <> "" Then m_errorMessage &= "Source: " & (objSQLException.Errors(intErrorIndex).Source & vbCrLf)
                    If intErrorIndex <> objSQLException.Errors.Count - 1 Then m_errorMessage &= vbCrLf

                    ' Get the last error number for m_nativeDBError
                    If objSQLException.Errors(intErrorIndex).Number <> 0 Then m_nativeDBError = objSQLException.Errors(intErrorIndex).Number

                Next

                ' Display the sql
                If a_sql <> "" Then m_errorMessage &= vbCrLf & "SQL: " & a_sql

            Else

                ' Nope, just a standard exception
                m_nativeDBError = -1
                ' The source comes from the innermost exception when it has one, otherwise from
                ' the outer exception, and is followed by the exception type in brackets.
                m_errorSource = CStr(IIf(a_exception.GetBaseException.Source Is Nothing, a_exception.Source, a_exception.GetBaseException.Source)) & " [" & a_exception.GetType.FullName & "]"
                m_errorMessage = a_exception.Message & vbCrLf & "Source: " & m_errorSource

                ' Display the sql
                If a_sql <> "" Then m_errorMessage &= vbCrLf & "SQL: " & a_sql

            End If

            'display error
            If a_displayError = True Then clsJALDANIX.ErrorHandlerGlobal(a_exception, "clsDatabaseSqlClient." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Catch ex As Exception
            ' A failure while building the message is reported to the global handler and is not
            ' rethrown.
            clsJALDANIX.ErrorHandlerGlobal(ex, "clsDatabaseSqlClient.ErrorHandlerPrivate [" & a_functionName & "]", True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

#End Region

    Public Overrides Function IsConnected() As Boolean

        Try
            ' Reads the live connection state rather than m_isConnected, so a connection that is
            ' no longer open reports False even while the flag is still True.
            If m_dbConnection.State = ConnectionState.Open Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Overrides Function Close() As Boolean

        Try

            ' Clean up the transaction and connection
            If m_dbLastAdapter IsNot Nothing Then m_dbLastAdapter.Dispose()
            m_dbLastAdapter = Nothing
            ' A transaction still open is rolled back, so after the next Connect none counts as open.
            ' Disposing a transaction that was never committed rolls it back too.
            RollbackTransaction(False)
            ' The transaction reference is disposed and cleared here whatever RollbackTransaction
            ' did with it.
            If m_dbTransaction IsNot Nothing Then m_dbTransaction.Dispose()
            m_dbTransaction = Nothing

            If m_dbConnection IsNot Nothing Then
                ' The connection is closed, then disposed.
                m_dbConnection.Close()
                m_dbConnection.Dispose()
            End If

            Return True

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Close")
            Return False
        Finally
            ' Runs in Finally, so the flag is cleared even when cleanup throws.
            m_isConnected = False
        End Try

    End Function

    Public Overrides Function GetDatabaseInformation() As String

        Try

            Dim sbReturn As New System.Text.StringBuilder

            sbReturn.Append("Connection Type: SQLClient" & vbCrLf)
            sbReturn.Append("Server: " & m_dbConnection.DataSource & vbCrLf)
            ' ServerVersion throws unless the connection is open, so before Connect this method
            ' returns the fallback text.
            sbReturn.Append("Server Version: " & m_dbConnection.ServerVersion & vbCrLf)
            If m_dbConnection.Database <> "" Then sbReturn.Append("Database: " & m_dbConnection.Database & vbCrLf)
            sbReturn.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout.ToString() & vbCrLf)
            sbReturn.Append("Connection Type: " & m_dbConnection.GetType.AssemblyQualifiedName.ToString & vbCrLf)
            ' The connection string is passed through RemoveConnectStingPassword before it is
            ' added to the text.
            sbReturn.Append("Connection String: " & RemoveConnectStingPassword(m_dbConnection.ConnectionString) & vbCrLf)
            sbReturn.Append("State: " & m_dbConnection.State.ToString() & vbCrLf)

            Return sbReturn.ToString

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDatabaseInformation")
            Return "Unable to retrieve the database information"
        End Try

    End Function

    Public Overloads Overrides Function GetSchema(ByRef a_schema As Specialized.NameValueCollection) As Boolean

        Try

            Dim schemaTable As DataTable = Nothing

            'start htings off
            a_schema = New Collections.Specialized.NameValueCollection

            'get the tables
            Dim dbAdapter As New SqlDataAdapter("SELECT * FROM Information_Schema.Tables where Table_Type = 'BASE TABLE'", m_dbConnection)
            ' Only base tables are listed; views are excluded by the Table_Type filter.
            Dim dataTable As New DataTable

            'fill
            dbAdapter.Fill(dataTable)

            'scan rows
            For rowIndex As Integer = 0 To dataTable.Rows.Count - 1

                'get column info
                If GetSQLServerTableColumnInfo(CStr(dataTable.Rows(rowIndex).Item(2)), schemaTable) = True Then

                    ' Trap DTPropery object crash
                    If CStr(schemaTable.Rows(0).Item(2)) = "dtproperties" Then Continue For

                    ' In INFORMATION_SCHEMA.TABLES, item 2 is TABLE_NAME; a table whose column
                    ' lookup fails is skipped.
                    Dim columnIndex As Integer
                    For columnIndex = 0 To schemaTable.Rows.Count - 1

                        'get
                        a_schema.Add(CStr(schemaTable.Rows(columnIndex).Item(2)), CStr(schemaTable.Rows(columnIndex).Item(3)))

                    Next

                End If

            Next

            Return True

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetSchema")
            Return False
        End Try

    End Function

#Region " Private Methods "

    Private Function GetSQLServerTableColumnInfo(ByVal a_tableName As String, ByRef a_dataTable As DataTable) As Boolean

        Dim dbCommand As SqlCommand = Nothing
        Dim dbAdapter As SqlDataAdapter = Nothing

        Try

            'build command and adapter
            dbCommand = New SqlCommand("sp_columns")
            dbCommand.CommandType = CommandType.StoredProcedure
            dbCommand.Connection = m_dbConnection
            ' The table name is sent as the sp_columns @table_name parameter.
            dbCommand.Parameters.Add("@table_name", SqlDbType.NVarChar, 384).Value = a_tableName
            dbAdapter = New SqlDataAdapter(dbCommand)

            'try to fetch
            Try
                a_dataTable = New DataTable
                ' A failed fill sets the table to Nothing, so GetSchema skips this table and keeps
                ' scanning the rest.
                dbAdapter.Fill(a_dataTable)
            Catch ex As Exception
                a_dataTable = Nothing
            End Try

            'cleanup
            dbAdapter.Dispose()
            dbCommand.Dispose()

            'check
            If a_dataTable Is Nothing Then
                ' False tells GetSchema that no column information is available for this table.
                Return False
            Else
                Return True
            End If


        Catch ex As Exception
            If dbAdapter IsNot Nothing Then dbAdapter.Dispose()
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
            ErrorHandlerPrivate(ex, "GetSQLServerTableColumnInfo")
            a_dataTable = Nothing
            Return False
        End Try

    End Function

#End Region

End Class
