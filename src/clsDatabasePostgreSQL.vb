' Implements the clsDatabase operations for PostgreSQL through Npgsql: connecting, running
' statements, reading scalars, tables and binary data, fetching sequence values, listing schema
' columns and recording errors. A single NpgsqlConnection in m_dbConnection is reused across
' calls. Connect requires it to be closed, and Close disposes it and stores a fresh, unopened one.
' Every command built here is given m_dbTransaction, so statements run inside the transaction
' while one is open and outside any transaction otherwise. GetDataTableUpdatable leaves its
' adapter in m_dbLastAdapter for a later UpdateDataTable call, and most methods send failures to
' ErrorHandlerPrivate and return a sentinel such as False, -1 or an empty string.
Imports NpgsqlTypes

Partial Public Class clsDatabasePostgreSQL
    Inherits clsDatabase

    Private m_dbConnection As Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Holds the open transaction, or Nothing when none is open. Because it is passed to each
    ''' command as is, a Nothing value simply means the command runs without a transaction.
    ''' </summary>
    Private m_dbTransaction As Npgsql.NpgsqlTransaction
    ''' <summary>
    ''' Set only by GetDataTableUpdatable when it could build insert, update and delete commands.
    ''' UpdateDataTable reads it, and Close and ClearLastAdapter dispose it.
    ''' </summary>
    Private m_dbLastAdapter As Npgsql.NpgsqlDataAdapter

    Public Overrides Function AddQuotes(ByVal a_value As String) As String
        Try
            ' Single quotes are doubled. A backslash stays as it is, because the server takes it
            ' literally (standard_conforming_strings, on by default). For example, O'B\x becomes
            ' 'O''B\x'. A Nothing value throws and returns "" after the error is recorded.
            Return "'" & a_value.Replace("'", "''") & "'"
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "AddQuotes")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Distinguishes where a failure happened: -2 comes from an exception inside
    ''' GetNextSequencePostgreSQL, and -1 from an exception escaping that call.
    ''' </summary>
    Public Overrides Function GetNextSequence(ByVal a_sequenceName As String) As Long
        Try
            Return GetNextSequencePostgreSQL(a_sequenceName)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetNextSequence", "Next Sequence for [" & a_sequenceName & "]")
            Return -1
        End Try
    End Function

    Public Function GetNextSequencePostgreSQL(ByVal a_sequenceName As String) As Long

        Try
            ' Single quotes in the name are doubled before it is embedded in the literal. For
            ' example, order_id_seq becomes SELECT NEXTVAL('order_id_seq').
            Return GetSingleValueLong("SELECT NEXTVAL('" & Replace(a_sequenceName, "'", "''") & "')", -1, False)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetNextSequencePostgreSQL")
            Return -2
        End Try

    End Function

    Public Overrides Function IsConnected() As Boolean

        Try
            ' Any exception here, for example when m_dbConnection is Nothing, falls through to the
            ' catch, which returns False without recording an error.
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
            ' The adapter is released first, so a later UpdateDataTable cannot write through a
            ' connection that has been closed.
            If Not m_dbLastAdapter Is Nothing Then
                m_dbLastAdapter.Dispose()
                m_dbLastAdapter = Nothing
            End If

            ' A transaction still open is rolled back, so after the next Connect none counts as open.
            RollbackTransaction(False)
            ' Disposes a transaction object that is still held after the rollback call, so none
            ' carries over to the new connection.
            If Not m_dbTransaction Is Nothing Then
                m_dbTransaction.Dispose()
                m_dbTransaction = Nothing
            End If

            If Not m_dbConnection Is Nothing Then
                m_dbConnection.Close()
                m_dbConnection.Dispose()
                ' A disposed connection cannot open again, so the next Connect gets a new one.
                m_dbConnection = New Npgsql.NpgsqlConnection()
            End If
            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Close")
            Return False
        Finally
            ' Runs on success and on failure, so the object never reports itself connected after
            ' Close is attempted.
            m_isConnected = False
        End Try
    End Function

    Protected Overrides Sub StartTransactionDB()
        ' The new transaction is picked up by every later command through m_dbTransaction until a
        ' commit or rollback clears it.
        m_dbTransaction = m_dbConnection.BeginTransaction()
    End Sub

    Protected Overrides Sub CommitTransactionDB()
        ' If no transaction was started, m_dbTransaction is Nothing and this line throws. Clearing
        ' the field afterwards returns later commands to running without a transaction.
        m_dbTransaction.Commit()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Protected Overrides Sub RollbackTransactionDB()
        ' As with commit, the field is reset to Nothing so that commands issued after the rollback
        ' are not enlisted in a disposed transaction.
        m_dbTransaction.Rollback()
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
    End Sub

    Public Overrides Sub ClearLastAdapter()
        Try
            ' Exceptions during disposal are swallowed, and the field is still cleared on the
            ' normal path so the adapter is not reused.
            If Not m_dbLastAdapter Is Nothing Then
                m_dbLastAdapter.Dispose()
            End If
            m_dbLastAdapter = Nothing
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean

        Try
            ' Works only after GetDataTableUpdatable returned an editable table. When
            ' m_dbLastAdapter is Nothing, the call throws, the error is recorded and the result is
            ' False.
            m_dbLastAdapter.Update(a_dataTable)
            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateDataTable")
            Return False
        End Try
    End Function

    Public Sub New()

        Try
            m_databaseType = clsDatabase.DatabaseTypes.PostgreSql
            ' An unopened connection is created here so that IsConnected and Connect can read its
            ' State. Connect fills in the connection string later.
            m_dbConnection = New Npgsql.NpgsqlConnection()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "New", , True)
        End Try
    End Sub

    '----------
    '   Name:       ErrorHandlerPrivate
    '   Input(s):   ex - the exception which occured
    '               functionName - the calling function name
    '   Purpose:    Contians the common actions that take place for error handling.
    '   Notes:      None
    '----------
    Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As System.Exception, ByVal a_functionName As String, Optional ByVal a_sql As String = "", Optional ByVal a_displayError As Boolean = False)

        Dim pgException As Npgsql.NpgsqlException
        Dim errorStart As Integer

        Try

            If a_functionName Is Nothing Then a_functionName = "[nothing]"
            If a_sql Is Nothing Then a_sql = "[nothing]"

            ' The full type name is compared exactly, so a type derived from NpgsqlException has a
            ' different name and takes the general branch below. In the Npgsql branch,
            ' m_errorSource keeps its previous value.
            If a_exception.GetType().FullName = "Npgsql.NpgsqlException" Then

                pgException = CType(a_exception, Npgsql.NpgsqlException)

                m_errorMessage = pgException.Message

                ' -99 is the fallback native code, kept unless the message has the form "ERROR:
                ' code: text" and the code parses to a value of at least 1.
                m_nativeDBError = -99
                If m_errorMessage.StartsWith("ERROR: ") Then
                    ' The search for a second colon starts at offset 7, just past "ERROR: ". For
                    ' "ERROR: 123: text", the text "123" between offset 7 and that colon is handed
                    ' to ValInteger. If there is no second colon, everything after the prefix is
                    ' used instead.
                    errorStart = m_errorMessage.IndexOf(":", 7)
                    If errorStart > 0 Then
                        m_nativeDBError = clsJALDANIX.ValInteger(m_errorMessage.Substring(7, errorStart - 7), 0)
                    Else
                        m_nativeDBError = clsJALDANIX.ValInteger(m_errorMessage.Substring(7), 0)
                    End If

                    ' A code that fails to parse, or that is zero or negative, is turned back into
                    ' -99, so callers never see a native code of 0 from this branch.
                    If m_nativeDBError < 1 Then m_nativeDBError = -99
                End If

                If a_sql <> "" Then
                    m_errorMessage = m_errorMessage & vbNewLine & "SQL: " & a_sql
                End If

            Else
                m_nativeDBError = -1
                ' Prefers the source of the innermost exception and falls back to the outer
                ' exception's source when that is Nothing. The exception type name is appended in
                ' brackets.
                m_errorSource = CStr(IIf(a_exception.GetBaseException().Source Is Nothing, a_exception.Source, a_exception.GetBaseException().Source)) & " [" & a_exception.GetType().FullName & "]"
                m_errorMessage = a_exception.Message & vbNewLine & "Source: " & m_errorSource
                If a_sql <> "" Then
                    m_errorMessage = m_errorMessage & vbNewLine & "SQL: " & a_sql
                End If
            End If

            ' Most callers pass False, so the error is only stored for the caller to read. The
            ' constructor passes True to have it shown through the global handler.
            If a_displayError = True Then
                clsJALDANIX.ErrorHandlerGlobal(a_exception, "clsDatabasePostgreSQL." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            End If

        Catch excCatch As Exception
            ' A failure while building the message is reported through the global handler instead
            ' of being thrown back into the caller's catch block.
            clsJALDANIX.ErrorHandlerGlobal(excCatch, "clsDatabasePostgreSQL.ErrorHandlerPrivate [" & a_functionName & "]", True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    '----------
    '   Name:       Connect
    '   Input(s):   None
    '   Output:     Boolean - indicates if the connection to the database was established
    '               successfully
    '   Purpose:    To establish a connection to the database
    '   Notes:      None
    '----------
    Public Overrides Function Connect() As Boolean

        Try
            ' -2 tells the caller that Connect was refused because of the current state, not
            ' because the open attempt failed.
            If m_dbConnection.State <> ConnectionState.Closed Then    ' Connection is Open or Broken
                m_errorMessage = "The database is not closed."
                m_nativeDBError = -2
                Return False
            End If

            m_isConnected = False
            ' When Server is set, the string is built from the four properties and ConnectString
            ' is ignored. Otherwise ConnectString is used unchanged.
            If Server <> "" Then
                m_dbConnection.ConnectionString = "Server=" & Server & ";"
                m_dbConnection.ConnectionString &= "User Id=" & UserName & ";"
                m_dbConnection.ConnectionString &= "Password=" & Password & ";"
                m_dbConnection.ConnectionString &= "Database=" & Database & ";"

                m_dbConnection.Open()

            Else
                m_dbConnection.ConnectionString = ConnectString
                m_dbConnection.Open()
            End If

            ' Checks the state again after Open. If Open returns without throwing but the
            ' connection is not open, the caller gets a readable message with native code 0.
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

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Connect")
            Return False
        End Try
    End Function


    '----------
    '   Name:       Execute
    '   Input(s):   sql - the SQL statement to be executed (inserts, updates, deletes, execute a stored procedure, etc)
    '   Output:     boolean - Indicates if the SQL operation successfully completed
    '   Purpose:    To execute an SQL statement that does not return a result set
    '   Notes:      None
    '----------
    Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean

        Dim objcommand As Npgsql.NpgsqlCommand = Nothing

        Try
            objcommand = New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            objcommand.CommandTimeout = CommandTimeOut
            ' m_rowsAffected is updated only on success. After a failure it keeps the count from
            ' the previous statement.
            m_rowsAffected = objcommand.ExecuteNonQuery()
            objcommand.Dispose()
            Return True
        Catch ex As Exception
            If Not objcommand Is Nothing Then
                objcommand.Dispose()
            End If
            ErrorHandlerPrivate(ex, "ExecuteSQL", a_sql)
            Return False
        End Try

    End Function

    '----------
    '   Name:       GetDataTable
    '   Input(s):   sql - the SQL statement to be executed.  The SQL should be a select query.
    '   Output:     value = DataTable - the in-memory representation of the SQL query.
    '   Purpose:    To return the result set of an SQL query
    '   Notes:      None
    '----------
    Public Overrides Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As DataTable) As Long

        Dim cmd As Npgsql.NpgsqlCommand = Nothing
        Dim adap As Npgsql.NpgsqlDataAdapter = Nothing
        Dim rowCount As Long

        Try
            cmd = New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            adap = New Npgsql.NpgsqlDataAdapter
            ' The caller's table is replaced before the query runs, so an exception during Fill
            ' leaves it as a new, possibly partly filled table while the method returns -1.
            a_dataTable = New DataTable()

            cmd.CommandTimeout = CommandTimeOut
            adap.SelectCommand = cmd

            ' BeginLoadData suspends notifications, index upkeep and constraint checks during the
            ' fill. EndLoadData turns them back on and applies the constraints once at the end.
            a_dataTable.BeginLoadData()
            rowCount = adap.Fill(a_dataTable)
            a_dataTable.EndLoadData()

            adap.Dispose()
            cmd.Dispose()
            Return rowCount

        Catch ex As Exception

            If Not adap Is Nothing Then
                adap.Dispose()
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If

            ErrorHandlerPrivate(ex, "GetDataTable", a_sql)
            Return -1

        Finally


        End Try

    End Function

    Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long

        Dim rowCount As Long

        Try
            Dim dbCommand As New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            Dim adapter As New Npgsql.NpgsqlDataAdapter()
            ' The builder is tied to the adapter and derives the insert, delete and update SQL
            ' from the select command's result, so the select must be filled first.
            Dim dbBuilder As New Npgsql.NpgsqlCommandBuilder(adapter)
            a_dataTable = New DataTable()
            dbCommand.CommandTimeout = CommandTimeOut
            adapter.SelectCommand = dbCommand

            rowCount = adapter.Fill(a_dataTable)

            Try
                ' An empty result is always treated as read only, even when commands could have
                ' been built. UpdateDataTable then has no adapter to use.
                If a_dataTable.Rows.Count > 0 Then

                    adapter.InsertCommand = dbBuilder.GetInsertCommand()
                    adapter.DeleteCommand = dbBuilder.GetDeleteCommand()
                    adapter.UpdateCommand = dbBuilder.GetUpdateCommand()
                    a_isReadOnlyDataTable = False
                    ' The adapter is kept, not disposed, because UpdateDataTable needs its
                    ' generated commands to write changes back.
                    m_dbLastAdapter = adapter

                Else
                    a_isReadOnlyDataTable = True
                    m_dbLastAdapter = Nothing
                End If
            Catch ex As Exception
                ' If the builder cannot produce the commands, the error is not recorded. The rows
                ' are still returned with their count, only marked read only.
                a_isReadOnlyDataTable = True
                m_dbLastAdapter = Nothing
            End Try

            Return rowCount

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDataTableUpdatable", a_sql)
            Return -1

        Finally

        End Try

    End Function

    Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long

        Dim objcommand As Npgsql.NpgsqlCommand = Nothing
        Dim dbValue As Long

        Try
            objcommand = New Npgsql.NpgsqlCommand()

            objcommand.Connection = m_dbConnection
            objcommand.Transaction = m_dbTransaction
            ' Calls the server function nextval as a procedure. The input parameter carries the
            ' sequence name, and the result is read from the @sequence_id output parameter.
            objcommand.CommandType = CommandType.StoredProcedure
            objcommand.CommandText = "nextval"

            objcommand.Parameters.Add(New Npgsql.NpgsqlParameter("@sequence", NpgsqlTypes.NpgsqlDbType.Varchar, a_sequenceName.Length(), "", ParameterDirection.Input, False, 0, 0, DataRowVersion.Original, a_sequenceName))
            objcommand.Parameters.Add(New Npgsql.NpgsqlParameter("@sequence_id", NpgsqlTypes.NpgsqlDbType.Bigint, 8, "", ParameterDirection.Output, False, 10, 10, DataRowVersion.Original, ""))

            objcommand.ExecuteNonQuery()

            ' The output value is converted to Long. A conversion failure lands in the catch and
            ' returns -1, the same as an execution failure.
            dbValue = CType(objcommand.Parameters.Item("@sequence_id").Value, Long)

            objcommand.Dispose()
            Return dbValue

        Catch ex As Exception

            If Not objcommand Is Nothing Then
                objcommand.Dispose()
            End If

            ErrorHandlerPrivate(ex, "GetNextSequenceStoredProcedure")

            Return -1

        End Try

    End Function

    Public Overrides Function SetImage(ByVal a_sql As String, ByVal a_bytes As Byte()) As Boolean

        Dim objCommand As Npgsql.NpgsqlCommand = Nothing
        Dim location As Integer

        Try
            ' Turns a "?" placeholder into the named parameter @Data by trying ", ?", then " ? ",
            ' then a bare "?". Each match is replaced at every occurrence. For "UPDATE t SET img =
            ' ? WHERE id = 5", " ? " is found and becomes " @Data ". A match only at position 0 is
            ' not taken.
            location = a_sql.IndexOf(", ?")
            If location > 0 Then
                a_sql = a_sql.Replace(", ?", ", @Data")
            Else
                location = a_sql.IndexOf(" ? ")
                If location > 0 Then
                    a_sql = a_sql.Replace(" ? ", " @Data ")
                Else
                    location = a_sql.IndexOf("?")
                    If location > 0 Then
                        a_sql = a_sql.Replace("?", "@Data")
                    End If
                End If
            End If

            'Execute the SQL
            objCommand = New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            ' The bytes are bound as bytea, so they are not embedded in the SQL text. A Nothing
            ' array throws here and the method returns False.
            objCommand.Parameters.Add("@Data", NpgsqlTypes.NpgsqlDbType.Bytea, a_bytes.Length()).Value = a_bytes

            objCommand.ExecuteNonQuery()

            objCommand.Dispose()
            Return True
        Catch ex As Exception

            If Not objCommand Is Nothing Then
                objCommand.Dispose()
            End If

            ErrorHandlerPrivate(ex, "SetImage(Byte())")
            Return False
        End Try
    End Function

    Public Overrides Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean

        Dim objcommand As Npgsql.NpgsqlCommand = Nothing

        Try

            objcommand = New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)

            ' The first column of the first row must be a byte array. A null value arrives as
            ' DBNull, fails the cast, and yields False with an empty string.
            Dim bytes As Byte() = CType(objcommand.ExecuteScalar, Byte())

            a_imageData = clsJALDANIX.ByteArrayToString(bytes)

            objcommand.Dispose()
            Return True
        Catch ex As Exception

            If Not objcommand Is Nothing Then
                objcommand.Dispose()
            End If

            ErrorHandlerPrivate(ex, "GetSingleValueImage", a_sql)

            a_imageData = ""
            Return False

        End Try

    End Function

    Public Overrides Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean
        Dim objcommand As Npgsql.NpgsqlCommand = Nothing

        Try

            a_error = False
            objcommand = New Npgsql.NpgsqlCommand(a_sql, m_dbConnection, m_dbTransaction)
            a_returnObject = objcommand.ExecuteScalar()
            objcommand.Dispose()

            ' ExecuteScalar returns Nothing only when there is no row, which gives "" and False. A
            ' null column value arrives as DBNull and still returns True. a_error separates these
            ' empty results from real failures.
            If a_returnObject Is Nothing Then
                a_returnObject = ""
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

            a_error = True
            If Not objcommand Is Nothing Then
                objcommand.Dispose()
            End If

            ErrorHandlerPrivate(ex, "GetSingleValueObject", a_sql)
            Return False
        Finally
        End Try

    End Function

    Public Overrides Function GetDatabaseInformation() As String

        Dim info As System.Text.StringBuilder

        Try

            info = New System.Text.StringBuilder

            info.Append("Connection Type: PostgreSQL" & vbNewLine)
            ' These reads depend on the connection's current state. If any of them throws, the
            ' text built so far is dropped and the fixed message below is returned.
            info.Append("Server: " & m_dbConnection.Host().ToString() & vbNewLine)
            info.Append("Server Version: " & m_dbConnection.ServerVersion().ToString() & vbNewLine)
            If m_dbConnection.Database <> "" Then
                info.Append("Database: " & m_dbConnection.Database & vbNewLine)
            End If
            info.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout().ToString() & vbNewLine)

            info.Append("Connection Type: " & m_dbConnection.GetType().AssemblyQualifiedName.ToString() & vbNewLine)
            ' The connection string is passed through RemoveConnectStingPassword before it is
            ' appended to the text.
            info.Append("Connection String: " & RemoveConnectStingPassword(m_dbConnection.ConnectionString) & vbNewLine)
            info.Append("State: " & m_dbConnection.State.ToString() & vbNewLine)

            Return info.ToString()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDatabaseInformation")

            Return "Unable to retrieve the database information"
        End Try

    End Function

    Public Overrides Function GetSchema(ByRef a_schema As System.Collections.Specialized.NameValueCollection) As Boolean

        Try

            a_schema = New System.Collections.Specialized.NameValueCollection

            ' Reads the provider's Columns collection and skips the pg_catalog and
            ' information_schema system schemas, so only user tables are listed.
            Dim table As DataTable = m_dbConnection.GetSchema("Columns")
            Dim i As Integer
            Dim tableSchema As String

            For i = 0 To table.Rows.Count - 1
                tableSchema = table.Rows(i).Item("table_schema").ToString()
                If tableSchema <> "pg_catalog" AndAlso _
                   tableSchema <> "information_schema" Then
                    ' NameValueCollection keeps every value added under the same key. If table
                    ' orders has columns id and total, a_schema("orders") returns "id,total".
                    a_schema.Add(table.Rows(i).Item("Table_Name").ToString(), table.Rows(i).Item("Column_Name").ToString())
                End If
            Next

            Return True

        Catch ex As Exception

            ErrorHandlerPrivate(ex, "GetSchema")
            Return False

        End Try

    End Function

End Class
