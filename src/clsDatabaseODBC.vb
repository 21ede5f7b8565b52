' Wraps an ODBC connection behind the clsDatabase contract: it opens the connection, runs SQL,
' fills DataTables, writes binary data, reads sequences and schema, and manages one transaction at
' a time. Every command is built on the shared connection and the current transaction field, so
' any work done while a transaction is open is enlisted in it. GetDataTableUpdatable stores an
' adapter that UpdateDataTable later uses, and ClearLastAdapter or Close releases it. Failures are
' caught inside each method and passed to ErrorHandlerPrivate, which fills the inherited error
' fields; callers see only a False, -1 or empty result.
Option Explicit On
Option Strict On

Imports System.Data.Odbc
Imports System.Text

Public Class clsDatabaseODBC
    Inherits clsDatabase

    ''' <summary>
    ''' Created once in the constructor and reused by every Connect; Close disposes it but leaves
    ''' the field set.
    ''' </summary>
    Private m_dbConnection As OdbcConnection
    ''' <summary>
    ''' Nothing when no transaction is open; passed to every command so statements run inside the
    ''' open transaction.
    ''' </summary>
    Private m_dbTransaction As OdbcTransaction
    ''' <summary>
    ''' Adapter kept from the last successful GetDataTableUpdatable so that UpdateDataTable can
    ''' write back the same table; Nothing when the last table was read-only or after
    ''' ClearLastAdapter or Close.
    ''' </summary>
    Private m_dbLastAdapter As OdbcDataAdapter

    Public Sub New()
        Try

            'Set this to the correct value
            m_databaseType = DatabaseTypes.ODBC

            'Create a new connection
            m_dbConnection = New OdbcConnection

        Catch exp As Exception
            ' Construction errors are shown at once (display flag True), unlike most other
            ' methods, which only record the error.
            ErrorHandlerPrivate(exp, "New", "", True)
        End Try

    End Sub

    ''' <summary>
    ''' Turns an exception into the inherited m_errorSource, m_errorMessage and m_nativeDBError
    ''' fields, optionally appending the SQL, and forwards it to the global handler only when
    ''' a_displayError is True.
    ''' </summary>
    Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As System.Exception, _
                                                ByVal a_functionName As String, _
                                                Optional ByVal a_sql As String = "", _
                                                Optional ByVal a_displayError As Boolean = False)
        Try

            ' Null names are replaced so that the string building below and the global handler
            ' call never see Nothing.
            If a_functionName Is Nothing Then
                a_functionName = "[nothing]"
            End If
            If a_sql Is Nothing Then
                a_sql = "[nothing]"
            End If
            ' Only an exact OdbcException match takes this branch.
            If a_exception.GetType.FullName = "System.Data.Odbc.OdbcException" Then
                Dim exp As OdbcException = DirectCast(a_exception, OdbcException)
                m_errorSource = exp.Source & " [" & a_exception.GetType.FullName & "]"

                ' Builds one block per ODBC error; for example, two errors give "[Error 1]" and
                ' "[Error 2]" headings separated by a blank line, each with message, native number
                ' and any non-empty source and SQL state.
                m_errorMessage = ""
                For ndx As Integer = 0 To exp.Errors.Count - 1

                    If exp.Errors.Count > 1 Then
                        m_errorMessage &= "[Error " & (ndx + 1).ToString & "]" & vbCrLf
                    End If
                    m_errorMessage &= exp.Errors(ndx).Message & vbCrLf
                    m_errorMessage &= "Native DB Error #: " & exp.Errors(ndx).NativeError & vbCrLf
                    If exp.Errors(ndx).Source <> "" Then
                        m_errorMessage &= "Source: " & exp.Errors(ndx).Source & vbCrLf
                    End If
                    If exp.Errors(ndx).SQLState <> "" Then
                        m_errorMessage &= "SQL State: " & exp.Errors(ndx).SQLState & vbCrLf
                    End If
                    If ndx <> exp.Errors.Count - 1 Then
                        m_errorMessage &= vbCrLf
                    End If

                    'Set the native error (if applicable)
                    If exp.Errors(ndx).NativeError <> 0 Then
                        ' When several errors are reported, the native error kept is the last one
                        ' whose number is not zero; if all are zero, the previous value stays.
                        m_nativeDBError = exp.Errors(ndx).NativeError
                    End If
                Next
                
                ' The SQL goes after every error block, not inside each one.
                If a_sql <> "" Then
                    m_errorMessage &= vbCrLf & "SQL: " & a_sql
                End If
            Else
                'Set the native error (if applicable)
                m_nativeDBError = -1

                'Setup the error source
                m_errorSource = CStr(IIf(a_exception.GetBaseException.Source Is Nothing, a_exception.Source, a_exception.GetBaseException.Source)) & " [" & a_exception.GetType.FullName & "]"

                'Set the error message
                m_errorMessage = a_exception.Message & vbCrLf & "Source: " & m_errorSource
                If a_sql <> "" Then
                    m_errorMessage &= vbCrLf & "SQL: " & a_sql
                End If

            End If

            If a_displayError = True Then
                ' The original exception, not the formatted message, is handed to the global
                ' handler.
                clsJALDANIX.ErrorHandlerGlobal(a_exception, "clsDatabaseODBC." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            End If

        Catch exp As Exception
            ' Any failure while formatting is reported and shown, so a fault in error handling is
            ' never silent.
            clsJALDANIX.ErrorHandlerGlobal(exp, "clsDatabaseODBC.ErrorHandlerPrivate [" & a_functionName & "]", True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the connection reports Open afterwards; on any failure the error
    ''' fields are set and False is returned.
    ''' </summary>
    Public Overrides Function Connect() As Boolean
        Try

            'Check to make sure the DB is not already open
            If m_dbConnection.State <> ConnectionState.Closed Then
                ' -2 marks the "already open" case; Exit Function leaves the Boolean result at its
                ' default, False, and m_isConnected untouched.
                m_errorMessage = "The database is not closed."
                m_nativeDBError = -2
                Exit Function
            End If
            m_isConnected = False

            ' DSN wins over Provider, and Provider wins over ConnectString; only the last route
            ' uses the raw ConnectString, so Server and Database are ignored when a DSN is set.
            If DSN <> "" Then
                'Connect the the specific database
                m_dbConnection.ConnectionString = "DSN=" & DSN & ";"
                m_dbConnection.ConnectionString &= "UID=" & UserName & ";"
                m_dbConnection.ConnectionString &= "PWD=" & Password & ";"
                m_dbConnection.Open()
            ElseIf Provider <> "" Then
                'Connect the the specific database
                m_dbConnection.ConnectionString = "Driver=" & Provider & ";"
                ' Server is optional here, but Initial Catalog, UID and PWD are always written,
                ' even when empty.
                If Server <> "" Then
                    m_dbConnection.ConnectionString &= "Server=" & Server & ";"
                End If
                m_dbConnection.ConnectionString &= "Initial Catalog=" & Database & ";"
                m_dbConnection.ConnectionString &= "UID=" & UserName & ";"
                m_dbConnection.ConnectionString &= "PWD=" & Password & ";"
                m_dbConnection.Open()
            Else
                'Just try to connect with the connection string
                m_dbConnection.ConnectionString = ConnectString
                m_dbConnection.Open()
            End If
            If m_dbConnection.State = ConnectionState.Open Then
                m_errorMessage = ""
                m_nativeDBError = 0
                m_isConnected = True
                Return True
            Else
                m_errorMessage = "Unable to connect to the database.  Please check the connection settings."
                m_nativeDBError = 0
                Return False
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "Connect")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a non-query on the shared connection and transaction and stores the driver's row count
    ''' in m_rowsAffected; the SQL is passed to the error handler so it appears in the message.
    ''' </summary>
    Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean
        Dim dbCommand As OdbcCommand = Nothing

        Try

            dbCommand = New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)
            dbCommand.CommandTimeout = CommandTimeOut

            m_rowsAffected = dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()
            Return True

        Catch exp As Exception
            If Not (dbCommand Is Nothing) Then
                dbCommand.Dispose()
            End If
            ErrorHandlerPrivate(exp, "ExecuteSQL", a_sql)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows filled, or -1 on failure; a_dataTable is always replaced with a
    ''' new table before the query, so callers never see their old table after the call.
    ''' </summary>
    Public Overrides Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As DataTable) As Long
        Dim dbCommand As OdbcCommand = Nothing
        Dim dbAdapter As OdbcDataAdapter = Nothing
        Dim rowCount As Long

        Try
            dbCommand = New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)
            dbAdapter = New OdbcDataAdapter
            a_dataTable = New DataTable

            dbCommand.CommandTimeout = CommandTimeOut

            dbAdapter.SelectCommand = dbCommand
            ' BeginLoadData turns off notifications, index upkeep and constraints while Fill adds
            ' rows; EndLoadData turns them back on.
            a_dataTable.BeginLoadData()
            rowCount = dbAdapter.Fill(a_dataTable)
            a_dataTable.EndLoadData()

            dbAdapter.Dispose()
            dbCommand.Dispose()

            Return rowCount

        Catch exp As Exception
            If Not (dbAdapter Is Nothing) Then
                dbAdapter.Dispose()
            End If
            If Not (dbCommand Is Nothing) Then
                dbCommand.Dispose()
            End If
            ErrorHandlerPrivate(exp, "GetDataTable", a_sql)
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Fills a new table like GetDataTable but also tries to derive insert, delete and update
    ''' commands so the table can later be saved with UpdateDataTable.
    ''' </summary>
    Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long
        Dim affectedRows As Long
        Try
            Dim command As New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)
            Dim adapter As New OdbcDataAdapter
            Dim ocb As New OdbcCommandBuilder(adapter)
            a_dataTable = New DataTable
            command.CommandTimeout = CommandTimeOut
            adapter.SelectCommand = command

            'Populate the insert, delete, and update commands
            'ODBC in general doesn't support updating (tets with IBM iSeries DB2).  If we get the index names for the give table like so:
            'Select *
            'FROM   systableindexes
            'WHERE  tabid=1000
            '
            'If the index starts with any combination of "ODBC_RW" we can update.  If we cannot update, set the readonly flag to true
            Try

                'Set the insert, update, and delete commands
                adapter.InsertCommand = ocb.GetInsertCommand
                ' The command builder works these out from the select command's result schema; if
                ' it cannot, the Get call throws and the inner catch marks the table read-only.
                adapter.DeleteCommand = ocb.GetDeleteCommand
                adapter.UpdateCommand = ocb.GetUpdateCommand

                'Most likely we can update, but we won't know until UpdateDataTable() is called and succeeds.
                a_isReadOnlyDataTable = False
                ' Storing the adapter here is what ties this call to a later UpdateDataTable call.
                m_dbLastAdapter = adapter

            Catch ex As Exception
                'If we wind up here, we can't update the data.
                a_isReadOnlyDataTable = True
                m_dbLastAdapter = Nothing
            End Try

            'Fill the data table
            affectedRows = adapter.Fill(a_dataTable)

            'Return the number of affected rows
            Return affectedRows

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "GetDataTableUpdatable", a_sql)
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads the live connection state rather than m_isConnected, so a connection dropped by the
    ''' driver shows as not connected.
    ''' </summary>
    Public Overrides Function IsConnected() As Boolean
        Try
            'Just check to see if the connections is still open
            If m_dbConnection.State = ConnectionState.Open Then
                Return True
            End If
            Return False
        Catch exp As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Releases the stored adapter, the transaction and the connection in that order; m_isConnected
    ''' is cleared in Finally, so it is False even when Close fails.
    ''' </summary>
    Public Overrides Function Close() As Boolean
        Try

            'Close the adapter
            If Not (m_dbLastAdapter Is Nothing) Then
                m_dbLastAdapter.Dispose()
                m_dbLastAdapter = Nothing
            End If

            'Dispose of any unrolled transaction
            ' A transaction still open is rolled back, so after the next Connect none counts as open.
            RollbackTransaction(False)
            ' By this point the rollback call may already have cleared the field, so this check
            ' only disposes a transaction that is still held.
            If Not (m_dbTransaction Is Nothing) Then
                m_dbTransaction.Dispose()
                m_dbTransaction = Nothing
            End If

            'Close the connection
            If Not (m_dbConnection Is Nothing) Then
                ' The connection object is disposed but not set to Nothing, so the field still
                ' refers to it afterwards.
                m_dbConnection.Close()
                m_dbConnection.Dispose()
            End If
            Return True

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "Close")
            Return False
        Finally
            m_isConnected = False
        End Try
    End Function

    ''' <summary>
    ''' Only one transaction is tracked; starting another overwrites the field with the new
    ''' transaction object.
    ''' </summary>
    Protected Overrides Sub StartTransactionDB()
        'Start a new transaction
        m_dbTransaction = m_dbConnection.BeginTransaction
    End Sub

    ''' <summary>
    ''' Commit and rollback both assume a transaction exists; with none, the call on Nothing throws,
    ''' and nothing here catches it.
    ''' </summary>
    Protected Overrides Sub CommitTransactionDB()
        'Commit the transaction
        m_dbTransaction.Commit()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Protected Overrides Sub RollbackTransactionDB()
        'Rollback the transaction
        m_dbTransaction.Rollback()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    ''' <summary>
    ''' Any error while disposing is ignored; the field is cleared whether or not an adapter was
    ''' held.
    ''' </summary>
    Public Overrides Sub ClearLastAdapter()
        Try

            'Close the adapter
            If Not (m_dbLastAdapter Is Nothing) Then
                m_dbLastAdapter.Dispose()
            End If
            m_dbLastAdapter = Nothing

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Relies on the adapter stored by GetDataTableUpdatable; if none is held, the call on Nothing
    ''' throws, is caught, and False is returned.
    ''' </summary>
    Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean
        Try
            m_dbLastAdapter.Update(a_dataTable)
            Return True
        Catch exp As Exception
            ErrorHandlerPrivate(exp, "UpdateDataTable")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure named nextval with the sequence name as input and reads a 64-bit
    ''' output value; returns -1 on any failure.
    ''' </summary>
    Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long
        Dim command As OdbcCommand = Nothing
        Try
            'Create the command
            command = New OdbcCommand
            command.Connection = m_dbConnection
            command.Transaction = m_dbTransaction

            'Set the command type
            command.CommandType = CommandType.StoredProcedure

            'Set the command text
            command.CommandText = "nextval"

            'Add the parameters
            command.Parameters.Add(New OdbcParameter("@sequence", OdbcType.VarChar, a_sequenceName.Length, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "", DataRowVersion.Original, a_sequenceName))
            ' ODBC binds parameters by position, so this output parameter must stay second, after
            ' the input name.
            command.Parameters.Add(New OdbcParameter("@sequence_id", OdbcType.BigInt, 8, ParameterDirection.Output, False, CType(10, Byte), CType(10, Byte), "", DataRowVersion.Original, ""))

            'Execute the command
            command.ExecuteNonQuery()

            'Get the return value
            Dim newIdentity As Long = CLng(command.Parameters.Item("@sequence_id").Value)

            'Dispose of the command
            command.Dispose()

            Return newIdentity

        Catch exp As Exception
            If Not (command Is Nothing) Then
                command.Dispose()
            End If
            ErrorHandlerPrivate(exp, "GetNextSequenceStoredProcedure")
            Return -1
        End Try
    End Function

    Public Overrides Function SetImage(ByVal a_sql As String, ByVal a_bytes() As Byte) As Boolean
        Dim command As OdbcCommand = Nothing

        Try

            'Setup the SQL for the command
            Dim pos As Integer = a_sql.IndexOf(", ?")
            ' Tried in order: ", ?" first, then " ? ", then a bare "?". For "UPDATE t SET img = ?
            ' WHERE id = 5", there is no ", ?", so " ? " becomes " @Data ". Replace changes every
            ' match, and a "?" at position 0 is left as it is, since pos must be above zero.
            If pos > 0 Then
                'Special case for MSSQL
                a_sql = a_sql.Replace(", ?", ", @Data")
            Else
                pos = a_sql.IndexOf(" ? ")
                If pos > 0 Then
                    'Special case for MS Access
                    a_sql = a_sql.Replace(" ? ", " @Data ")
                Else
                    pos = a_sql.IndexOf("?")
                    If pos > 0 Then
                        'Not special, replace the ? char in the SQL with the ordinal parameter name
                        a_sql = a_sql.Replace("?", "@Data")
                    End If
                End If
            End If

            'Setup the command object
            command = New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)

            'Add the parameter to the command
            command.Parameters.Add("@Data", OdbcType.Binary, a_bytes.Length).Value = a_bytes

            'Perform the update
            command.ExecuteNonQuery()

            'Dispose of the command
            command.Dispose()
            Return True

        Catch exp As Exception
            If Not (command Is Nothing) Then
                command.Dispose()
            End If
            ErrorHandlerPrivate(exp, "SetImage(Byte())")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the first column of the first row as a byte array and converts it to a string; a NULL
    ''' value or a non-binary value fails the cast, which is caught and gives "" and False.
    ''' </summary>
    Public Overrides Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean
        Dim command As OdbcCommand = Nothing
        Try

            'Setup the command
            command = New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)

            'Get the data
            a_imageData = clsJALDANIX.ByteArrayToString(CType(command.ExecuteScalar(), Byte()))

            'Dispose of the command
            command.Dispose()
            Return True

        Catch exp As Exception
            If Not (command Is Nothing) Then
                command.Dispose()
            End If
            ErrorHandlerPrivate(exp, "GetSingleValueImage", a_sql)
            a_imageData = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True with the scalar value when a row comes back; when no row comes back, it returns
    ''' False with "" and a_error False, and on an exception it returns False with a_error True.
    ''' </summary>
    Public Overrides Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean
        Dim command As OdbcCommand = Nothing

        Try
            'Initialize the flag
            a_error = False

            'Setup the command
            command = New OdbcCommand(a_sql, m_dbConnection, m_dbTransaction)

            'Get the data
            a_returnObject = command.ExecuteScalar
            command.Dispose()
            ' ExecuteScalar returns Nothing only when there is no row; a database NULL comes back
            ' as DBNull, which counts as a value and gives True.
            If a_returnObject Is Nothing Then
                a_returnObject = ""
                Return False
            Else
                Return True
            End If

        Catch exp As Exception
            a_error = True
            If Not (command Is Nothing) Then
                command.Dispose()
            End If
            ErrorHandlerPrivate(exp, "GetSingleValueObject", a_sql)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a multi-line text summary of the open connection; if a property cannot be read, the
    ''' fixed fallback text is returned.
    ''' </summary>
    Public Overrides Function GetDatabaseInformation() As String
        Try

            'Setup the return value
            Dim sb As New StringBuilder

            'Connection information
            sb.Append("Connection Type: ODBC" & vbCrLf)
            ' The database line is left out when the driver reports an empty name, so the text can
            ' have a different number of lines.
            If Not (m_dbConnection.Database = "") Then
                sb.Append("Database: " & m_dbConnection.Database & vbCrLf)
            End If
            sb.Append("Server: " & m_dbConnection.DataSource & vbCrLf)
            sb.Append("Server Version: " & m_dbConnection.ServerVersion & vbCrLf)
            sb.Append("Driver: " & m_dbConnection.Driver & vbCrLf)
            sb.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout.ToString & vbCrLf)
            sb.Append("Connection Type: " & m_dbConnection.GetType.AssemblyQualifiedName.ToString & vbCrLf)
            ' The connection string is shown only after being passed through
            ' RemoveConnectStingPassword.
            sb.Append("Connection String: " & RemoveConnectStingPassword(m_dbConnection.ConnectionString) & vbCrLf)
            sb.Append("State: " & m_dbConnection.State.ToString() & vbCrLf)

            Return sb.ToString

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "GetDatabaseInformation")
            Return "Unable to retrieve the database information"
        End Try
    End Function

    ''' <summary>
    ''' Fills a_schema with one key per table whose values are its column names in ordinal order;
    ''' NameValueCollection keeps several values per key, so a "users" table with id and name yields
    ''' "id,name" for that key.
    ''' </summary>
    Public Overrides Function GetSchema(ByRef a_schema As System.Collections.Specialized.NameValueCollection) As Boolean

        Try

            'Setup the return value
            a_schema = New Collections.Specialized.NameValueCollection

            ' Dealing with both SQL Server & Postgres, lets try both types of commands.
            Dim schemaAdapter As OdbcDataAdapter
            ' Each later query runs only if the one before returned no rows, and each uses a new
            ' DataTable so rows never mix.
            Dim schemaTable As DataTable
            Dim sb As New System.Text.StringBuilder

            ' Try the PSQL Way:
            sb.Append("SELECT  table_name, ")
            sb.Append("        column_name ")
            sb.Append("FROM    Information_Schema.Columns ")
            sb.Append("WHERE   table_schema = 'public' ")
            sb.Append("ORDER BY table_name, ")
            sb.Append("        ordinal_position")

            schemaAdapter = New OdbcDataAdapter(sb.ToString, m_dbConnection)
            schemaTable = New DataTable
            schemaAdapter.Fill(schemaTable)

            ' Nothing found, so try the SQL Server way.
            If schemaTable.Rows.Count = 0 Then
                ' Setting Length to 0 empties the builder so the next query text starts fresh.
                sb.Length = 0
                sb.Append("SELECT  table_name, ")
                sb.Append("        column_name ")
                sb.Append("FROM    Information_Schema.Columns ")
                sb.Append("WHERE   table_schema = 'dbo' ")
                sb.Append("ORDER BY table_name, ")
                sb.Append("        ordinal_position")
                schemaAdapter = New OdbcDataAdapter(sb.ToString, m_dbConnection)
                schemaTable = New DataTable
                schemaAdapter.Fill(schemaTable)
            End If

            ' Fall back to all schemas.
            If schemaTable.Rows.Count = 0 Then
                ' This last query has no schema filter, so columns from every visible schema are
                ' listed together under their table names.
                sb.Length = 0
                sb.Append("SELECT  table_name, ")
                sb.Append("        column_name ")
                sb.Append("FROM    Information_Schema.Columns ")
                sb.Append("ORDER BY table_name, ")
                sb.Append("        ordinal_position")
                schemaAdapter = New OdbcDataAdapter(sb.ToString, m_dbConnection)
                schemaTable = New DataTable
                schemaAdapter.Fill(schemaTable)
            End If

            ' Now, if there are Rows then throw that -> to the return.
            For ndx As Integer = 0 To schemaTable.Rows.Count - 1
                ' Only the first two columns are read, so the SELECT order table_name then
                ' column_name must stay as it is.
                a_schema.Add(schemaTable.Rows(ndx).Item(0).ToString, schemaTable.Rows(ndx).Item(1).ToString)
            Next

            'Return True b/c we have it figured out
            Return True

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "GetSchema")
            Return False
        End Try

    End Function

End Class
