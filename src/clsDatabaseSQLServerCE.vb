Imports System.Data.SqlServerCe

''' <summary>
''' SQL Server Compact implementation of clsDatabase. Each instance holds one connection, at most
''' one open transaction, and the adapter of the last updatable query. Every command is created with
''' m_dbTransaction, so it joins the open transaction when there is one.
''' </summary>
Public Class clsDatabaseSqlServerCe
    Inherits clsDatabase

#Region "Class Variables"

    Private m_dbConnection As SqlCeConnection  ' Database Connection Conection
    Private m_dbTransaction As SqlCeTransaction ' Current Database Transaction
    ''' <summary>
    ''' Kept between GetDataTableUpdatable and UpdateDataTable. It is Nothing when the last query
    ''' was read-only.
    ''' </summary>
    Private m_dbLastAdapter As SqlCeDataAdapter

#End Region

#Region " Constructors "
    Public Sub New()
        Try
            Me.m_databaseType = DatabaseTypes.SqlServerCe
            ' Created here so Connect and IsConnected can read its State without a null check.
            Me.m_dbConnection = New SqlCeConnection()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "New", "", True)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns the connection string with surrounding single quotes removed, %path% expanded, and a
    ''' double-quoted password value passed through clsCrypto.EncryptDecrypt. A Nothing argument
    ''' throws to the caller because this method has no handler.
    ''' </summary>
    Public Overrides Function DecryptConnectString(ByVal a_connectString As String) As String
        If a_connectString.StartsWith("'") AndAlso a_connectString.EndsWith("'") Then
            a_connectString = a_connectString.Substring(1, a_connectString.Length - 2)
        End If

        a_connectString = Replace(a_connectString, "%path%", clsFile.GetFullPath(clsFile.CurrentUserWorkingDirectory))

        ' The key is matched case-insensitively and must follow a semicolon, so a match at index 0
        ' is ignored.
        If a_connectString.ToUpper().IndexOf(";PASSWORD=""") > 0 Then
            ' This is the length of ;PASSWORD=" and lands on the first character after the opening
            ' quote.
            Dim PasswordStartOffset As Integer = 11
            Dim PasswordStartIndex As Integer = a_connectString.ToUpper().IndexOf(";PASSWORD=""")
            Dim PasswordEndIndex As Integer
            Dim PasswordEncrypted As String
            Dim PasswordDecrypted As String
            If PasswordStartIndex > 0 Then
                ' The value ends at the next semicolon. Without one it runs to the end of the
                ' string.
                PasswordEndIndex = a_connectString.ToUpper().IndexOf(";", PasswordStartIndex + 1)
                If PasswordEndIndex < 0 Then
                    PasswordEndIndex = (a_connectString.Length - 1)
                Else
                    PasswordEndIndex = PasswordEndIndex - 1
                End If
                ' Example: in ...;Password="abc"; with the key at index s, the closing quote sits
                ' at s+14. PasswordEndIndex is s+14 and the length is s+14-s-11 = 3, which picks
                ' abc and leaves both quotes out.
                PasswordEncrypted = a_connectString.Substring(PasswordStartIndex + PasswordStartOffset, PasswordEndIndex - PasswordStartIndex - PasswordStartOffset)
                PasswordDecrypted = clsCrypto.EncryptDecrypt(PasswordEncrypted)
                ' The prefix keeps the opening quote and the tail restarts at the closing quote,
                ' so only the text between the quotes is replaced.
                a_connectString = a_connectString.Substring(0, PasswordStartIndex + PasswordStartOffset) & PasswordDecrypted & a_connectString.Substring(PasswordEndIndex)
            End If
        End If

        Return a_connectString
    End Function

    ''' <summary>
    ''' Are we connected to the database?
    ''' </summary>
    ''' <returns>Results</returns>
    Public Overrides Function IsConnected() As Boolean
        Try
            ' Any exception while reading the state counts as not connected.
            If Me.m_dbConnection.State = ConnectionState.Open Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Close an existing database connection
    ''' </summary>
    ''' <returns>True/False - Success/Failure</returns>
    Public Overrides Function Close() As Boolean
        Try
            ' The adapter and transaction are disposed before the connection is closed.
            If Not Me.m_dbLastAdapter Is Nothing Then
                Me.m_dbLastAdapter.Dispose()
                Me.m_dbLastAdapter = Nothing
            End If
            ' A transaction still open is rolled back, so after the next Connect none counts as open.
            Me.RollbackTransaction(False)
            If Not Me.m_dbTransaction Is Nothing Then
                Me.m_dbTransaction.Dispose()
                Me.m_dbTransaction = Nothing
            End If
            If Not Me.m_dbConnection Is Nothing Then
                Me.m_dbConnection.Close()
                Me.m_dbConnection.Dispose()
                ' A disposed connection cannot open again, so the next Connect gets a new one.
                Me.m_dbConnection = New SqlCeConnection()
            End If

            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Close")
            Return False
        Finally
            ' Reset even when a dispose or close throws.
            Me.m_isConnected = False
        End Try
    End Function

    ''' <summary>
    ''' Start a new database transaction.
    ''' </summary>
    ''' <remarks>If a new transaction is not created then none of the ExecuteSql/ExecuteSQLBatch calls will work.</remarks>
    Protected Overrides Sub StartTransactionDB()
        ' Commands created after this call pick up the transaction through m_dbTransaction.
        Me.m_dbTransaction = Me.m_dbConnection.BeginTransaction()
    End Sub

    ''' <summary>
    ''' Commit all of the pending changes
    ''' </summary>
    Protected Overrides Sub CommitTransactionDB()
        Me.m_dbTransaction.Commit()
        ' Dispose of the m_dbTransaction after committing the transaction
        Me.m_dbTransaction.Dispose()
        ' Cleared so later commands run outside a transaction and Close does not dispose it a
        ' second time.
        Me.m_dbTransaction = Nothing
    End Sub

    ''' <summary>
    ''' Rollback all of the pending changes
    ''' </summary>
    Protected Overrides Sub RollbackTransactionDB()
        Me.m_dbTransaction.Rollback()
        ' Dispose of the m_dbTransaction after rolling back the transaction
        Me.m_dbTransaction.Dispose()
        ' Cleared for the same reasons as after a commit.
        Me.m_dbTransaction = Nothing
    End Sub

    ''' <summary>
    ''' Dispose of the last SqlCeDataAdapter used.
    ''' </summary>
    ''' <remarks>For use by GetDataTableUpdateable()</remarks>
    Public Overrides Sub ClearLastAdapter()
        ' A failing Dispose is ignored.
        Try
            If Not Me.m_dbLastAdapter Is Nothing Then
                Me.m_dbLastAdapter.Dispose()
            End If
            Me.m_dbLastAdapter = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commit the results of a GetDataTable(Updatable) back to the database after changes have been made to the DataTable.
    ''' </summary>
    ''' <param name="a_dataTable">Database DataTable to update</param>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.<br>
    ''' Call the StartTransaction function before calling this function.  Once you are finished updating all
    ''' of your DataTables and ExecuteSQL information then call the CommitTransaction (or RollbackTransaction) function.</br></remarks>
    Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean
        Try
            ' m_dbLastAdapter is Nothing after a read-only GetDataTableUpdatable or after
            ' ClearLastAdapter. The resulting exception is then reported and False is returned.
            Me.m_dbLastAdapter.Update(a_dataTable)
            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateDataTable")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Remove the connection string password so it isn't leaked to the outside world.
    ''' </summary>
    ''' <param name="a_connectString">Original database connection string</param>
    ''' <returns>Connection string without the password</returns>
    Protected Overrides Function RemoveConnectStingPassword(ByVal a_connectString As String) As String

        Try
            Dim passwordStartIndex As Integer
            Dim passwordEndIndex As Integer


            ' Only the double-quoted form after a semicolon is matched, case-insensitively.
            passwordStartIndex = a_connectString.ToUpper().IndexOf(";PASSWORD=""")
            If passwordStartIndex > 0 Then
                ' This is one before the next semicolon, or -1 - 1 = -2 when there is none.
                passwordEndIndex = (a_connectString.ToUpper().IndexOf(";", (passwordStartIndex + 1)) - 1)
                If passwordEndIndex < 0 Then
                    ' With no later semicolon, everything from the key onward is dropped.
                    Return a_connectString.Substring(0, passwordStartIndex)
                Else
                    ' Keeps the leading semicolon and resumes at the next one. For example, Data
                    ' Source=a.sdf;Password="x";Mode=Read becomes Data Source=a.sdf;;Mode=Read.
                    Return (a_connectString.Substring(0, passwordStartIndex + 1) & a_connectString.Substring((passwordEndIndex + 1)))
                End If
            Else
                Return a_connectString
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "RemoveConnectStingPassword", "", True)
            ' When stripping fails, the error is shown and an empty string is returned rather than
            ' the input.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Local error handler.
    ''' </summary>
    ''' <param name="a_exception">Last exception that occurred.</param>
    ''' <param name="a_functionName">Name of the function that generated the error.</param>
    ''' <param name="a_sql">Last SQL that was run.</param>
    ''' <param name="a_displayError">Should the error be displayed to the user.</param>
    ''' <remarks>Sets the m_errorMessage, m_errorSource, and m_nativeDBError variables.</remarks>
    Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As System.Exception, ByVal a_functionName As String, Optional ByVal a_sql As String = "", Optional ByVal a_displayError As Boolean = False)
        Try
            If a_functionName Is Nothing Then a_functionName = "[nothing]"
            If a_sql Is Nothing Then a_sql = "[nothing]"

            ' The exact type name is compared, so only SqlCeException itself takes the detailed
            ' branch.
            If a_exception.GetType().FullName = "System.Data.SqlServerCe.SqlCeException" Then
                Dim exDB As SqlCeException = CType(a_exception, SqlCeException)
                Dim i As Integer

                m_errorMessage = ""
                For i = 0 To (exDB.Errors.Count - 1)
                    ' Numbered headers appear only when there is more than one error, and a blank
                    ' line separates consecutive errors.
                    If exDB.Errors.Count > 1 Then
                        m_errorMessage &= "[Error " & (i + 1).ToString() & "]" & vbNewLine
                    End If
                    m_errorMessage &= exDB.Errors(i).Message & vbNewLine
                    m_errorMessage &= ("Native DB Error #: " & exDB.Errors(i).NativeError.ToString()) & vbNewLine
                    If exDB.Errors(i).Source <> "" Then
                        m_errorMessage &= ("Source: " & exDB.Errors(i).Source) & vbNewLine
                    End If
                    If i <> (exDB.Errors.Count - 1) Then
                        m_errorMessage &= vbNewLine
                    End If

                    ' Keeps the last non-zero native error. When every error reports 0,
                    ' m_nativeDBError keeps its previous value, and m_errorSource is not set in
                    ' this branch.
                    If Not (exDB.Errors(i).NativeError = 0) Then
                        m_nativeDBError = exDB.Errors(i).NativeError
                    End If
                Next

                If a_sql <> "" Then
                    m_errorMessage &= vbNewLine & "SQL: " & a_sql
                End If
            Else
                ' -1 marks a non-database exception, while Connect uses -2 for a connection that
                ' is not closed.
                m_nativeDBError = -1
                ' Prefers the innermost exception's Source and appends the outer exception's type
                ' name.
                m_errorSource = (CStr(IIf((a_exception.GetBaseException().Source Is Nothing), a_exception.Source, a_exception.GetBaseException().Source)) & (" [" & a_exception.GetType().FullName & "]"))
                m_errorMessage = (a_exception.Message & vbNewLine & "Source: " & Me.m_errorSource)
                If a_sql <> "" Then
                    m_errorMessage &= vbNewLine & "SQL: " & a_sql
                End If
            End If

            ' Display the error
            If a_displayError = True Then
                ' The global handler receives the original exception, not the message built above.
                Call clsJALDANIX.ErrorHandlerGlobal(a_exception, "clsDatabaseSqlServerCe." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            End If
        Catch exError As Exception
            ' An error while building the message is reported rather than rethrown.
            Call clsJALDANIX.ErrorHandlerGlobal(exError, ("clsDatabaseSqlServerCe.ErrorHandlerPrivate [" & a_functionName & "]"), True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Connect to the database
    ''' </summary>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function Connect() As Boolean
        Try
            ' Ensure the database connection is closed.
            If Not (Me.m_dbConnection.State = ConnectionState.Closed) Then
                ' ADO.NET does not allow the connection string to change while a connection is
                ' open, so any state other than Closed fails early here with -2.
                Me.m_errorMessage = "The database is not closed."
                Me.m_nativeDBError = -2
                Return False
            End If

            ' Cleared first so every failure path leaves it False.
            Me.m_isConnected = False

            ' Check to see if we are using a connection string or the individual pieces of the connection string.
            If Me.Server <> "" Then
                ' Doesn't have a Connection String, so do the individual pieces
                Me.m_dbConnection.ConnectionString = ("Network Library=" & Me.Provider & ";")
                ' Each piece carries its own terminating semicolon, and values are inserted as
                ' they are, without quoting.
                Me.m_dbConnection.ConnectionString &= ("Data Source=" & Me.Server & ";")
                Me.m_dbConnection.ConnectionString &= ("Initial Catalog=" & Me.Database & ";")
                Me.m_dbConnection.ConnectionString &= ("UID=" & Me.UserName & ";")
                Me.m_dbConnection.ConnectionString &= ("PWD=" & Me.Password & ";")
                Me.m_dbConnection.Open()
            Else
                ' An empty Server means ConnectString is used exactly as given.
                Me.m_dbConnection.ConnectionString = Me.ConnectString
                Me.m_dbConnection.Open()
            End If

            If Me.m_dbConnection.State = ConnectionState.Open Then
                Me.m_errorMessage = ""
                Me.m_nativeDBError = 0
                Me.m_isConnected = True
                Return True
            End If

            ' Reached only when Open returns without throwing but the state is not Open.
            Me.m_errorMessage = "Unable to connect to the database.  Please check the connection settings."
            Me.m_nativeDBError = 0
            Return False

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Connect")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Execute the SQL command.
    ''' </summary>
    ''' <param name="a_sql">SQL to execute</param>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean
        Dim dbCommand As SqlCeCommand = Nothing

        Try
            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            Me.m_rowsAffected = dbCommand.ExecuteNonQuery()

            ' Dispose of the SQL Command Object
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ErrorHandlerPrivate(ex, "ExecuteSQL", a_sql)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Get a DataTable based on the passed in SQL Statement.  Will only provide read-only access to the database
    ''' </summary>
    ''' <param name="a_sql">SQL Statement to use to generate the DataTable</param>
    ''' <param name="a_dataTable">Database DataTable to put the results into</param>
    ''' <returns>Number of rows retrieved, -1 on failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As DataTable) As Long
        ' Declare local variables
        Dim dbCommand As SqlCeCommand = Nothing
        Dim dbAdapter As SqlCeDataAdapter = Nothing

        Try
            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            ' Create the data adapter object
            dbAdapter = New SqlCeDataAdapter()
            ' Create the new data table
            a_dataTable = New DataTable()
            ' Set the select command to be the Sql Command Object
            dbAdapter.SelectCommand = dbCommand
            ' Fill the data table using the data adapter
            a_dataTable.BeginLoadData()
            ' a_dataTable was replaced before the fill, so on failure the caller gets a new table
            ' rather than the one passed in. BeginLoadData suspends notifications, index upkeep
            ' and constraints during the fill, and EndLoadData checks them again.
            Dim ReturnValue As Long = dbAdapter.Fill(a_dataTable)
            a_dataTable.EndLoadData()

            ' Dispose of the data adapter and the SQL Command Object
            dbAdapter.Dispose()
            dbCommand.Dispose()

            ' Fill's row count widened to Long. -1 is reserved for failure.
            Return ReturnValue
        Catch ex As Exception
            If Not dbAdapter Is Nothing Then dbAdapter.Dispose()
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ErrorHandlerPrivate(ex, "GetDataTable", a_sql)
            Return -1
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Get a DataTable based on the passed in SQL Statement.  Will also return whether or not the underlying DataTable
    ''' is updatable.
    ''' </summary>
    ''' <param name="a_sql">SQL Statement to use to generate the DataTable</param>
    ''' <param name="a_dataTable">Database DataTable to put the results into</param>
    ''' <param name="a_isReadOnlyDataTable">Is the underlying DataTable read-only?</param>
    ''' <returns>Number of rows retrieved, -1 on failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.<br>
    ''' Call the UpdateDataTable function to update the database.  The DataAdapter is kept internal to the object.</br></remarks>
    Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As System.Data.DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long
        ' The command and adapter are not disposed here, because on success the adapter lives on
        ' in m_dbLastAdapter for UpdateDataTable.
        Dim dbCommand As SqlCeCommand
        Dim dbAdapter As SqlCeDataAdapter
        Dim dbBuilder As SqlCeCommandBuilder

        Try
            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            ' Create the data adapter object
            dbAdapter = New SqlCeDataAdapter()
            ' Create the command builder object.
            ' This automatically handles setting up the InsertCommand, DeleteCommand, and UpdateCommand correctly
            dbBuilder = New SqlCeCommandBuilder(dbAdapter)
            ' Create the new DataTable
            a_dataTable = New DataTable()
            ' Set the select command to be the Sql Command Object
            dbAdapter.SelectCommand = dbCommand
            ' Get the insert, delete, and update commands from the command builder
            Try
                ' The builder throws when it cannot derive these commands, for example when the
                ' SELECT returns no primary key or unique column. The table is then treated as
                ' read-only.
                dbAdapter.InsertCommand = dbBuilder.GetInsertCommand()
                dbAdapter.DeleteCommand = dbBuilder.GetDeleteCommand()
                dbAdapter.UpdateCommand = dbBuilder.GetUpdateCommand()
                a_isReadOnlyDataTable = False
                ' Set the m_dbLastAdapter to this adapter so it isn't garbage collected prematurely
                Me.m_dbLastAdapter = dbAdapter
            Catch ex As Exception
                a_isReadOnlyDataTable = True
                ' Drops the adapter of any earlier query so UpdateDataTable cannot write through
                ' it.
                Me.m_dbLastAdapter = Nothing
            End Try

            ' Fill the data table using the data adapter. If Fill throws, m_dbLastAdapter may still
            ' point at this adapter, and the caller gets -1.
            Return dbAdapter.Fill(a_dataTable)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDataTableUpdatable", a_sql)
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Get the next value from a sequence using a stored procedure in the database.
    ''' </summary>
    ''' <param name="a_sequenceName">Sequence to get the next value from</param>
    ''' <returns>Next value in the sequence.  Returns -1 if there was an error.</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long
        Dim dbCommand As SqlCeCommand = Nothing

        Try
            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand()
            dbCommand.Connection = Me.m_dbConnection
            dbCommand.Transaction = Me.m_dbTransaction
            dbCommand.CommandType = CommandType.StoredProcedure
            ' Calls a procedure named nextval with input @sequence and output @sequence_id, which
            ' is read back after execution.
            dbCommand.CommandText = "nextval"

            ' The input size equals the name length. A Nothing name fails here and returns -1.
            dbCommand.Parameters.Add(New SqlCeParameter("@sequence", SqlDbType.VarChar, a_sequenceName.Length, _
                ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "", DataRowVersion.Original, a_sequenceName))
            dbCommand.Parameters.Add(New SqlCeParameter("@sequence_id", SqlDbType.BigInt, 8, _
                ParameterDirection.Output, False, CType(10, Byte), CType(10, Byte), "", DataRowVersion.Original, ""))

            ' Run the stored procedure
            dbCommand.ExecuteNonQuery()

            ' Retrieve the new sequence number
            Dim newSequenceNumber As Long = CType(dbCommand.Parameters("@sequence_id").Value, Long)

            ' Dispose of the SQL Command Object
            dbCommand.Dispose()

            ' -1 is also the error value, so a sequence that yields -1 cannot be told apart from a
            ' failure.
            Return newSequenceNumber
        Catch ex As Exception
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ErrorHandlerPrivate(ex, "GetNextSequenceStoredProcedure")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Set an Image field
    ''' </summary>
    ''' <param name="a_sql">SQL Statement to execute</param>
    ''' <param name="a_bytes">Byte array of image data to put into the image field</param>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function SetImage(ByVal a_sql As String, ByVal a_bytes As Byte()) As Boolean
        Dim dbCommand As SqlCeCommand = Nothing

        Try
            ' Change any question marks into the "@Data" text
            Dim replaceIndex As Integer = a_sql.IndexOf(", ?")
            If replaceIndex > 0 Then
                a_sql = a_sql.Replace(", ?", ", @Data")
            Else
                replaceIndex = a_sql.IndexOf(" ? ")
                If replaceIndex > 0 Then
                    a_sql = a_sql.Replace(" ? ", " @Data ")
                Else
                    replaceIndex = a_sql.IndexOf("?")
                    If replaceIndex > 0 Then
                        ' A bare ? anywhere in the text is rewritten, including inside string
                        ' literals.
                        a_sql = a_sql.Replace("?", "@Data")
                    End If
                End If
            End If

            ' Create the SQL Command Object with the Image Data
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            ' The parameter size equals the byte count. A Nothing array throws, and the method
            ' returns False.
            dbCommand.Parameters.Add("@Data", SqlDbType.Image, a_bytes.Length).Value = a_bytes

            ' Write the image data to the database table
            Call dbCommand.ExecuteNonQuery()

            ' Dispose of the SQL Command Object
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ' The SQL is not passed on, so this error message has no SQL line.
            ErrorHandlerPrivate(ex, "SetImage(Byte())")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Return the value of a single cell in an Image byte field.
    ''' </summary>
    ''' <param name="a_sql">SQL Statement that returns a single field value</param>
    ''' <param name="a_imageData">Resulting image data</param>
    ''' <returns>True/False - Success/Failure</returns>
    Public Overrides Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean
        Dim dbCommand As SqlCeCommand = Nothing

        ' A NULL cell comes back as DBNull, which fails the Byte() cast, so the call returns False
        ' with an empty string.
        Try
            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            ' Get the value that is returned
            a_imageData = clsJALDANIX.ByteArrayToString(CType(dbCommand.ExecuteScalar(), Byte()))

            ' Dispose of the SQL Command Object
            dbCommand.Dispose()

            Return True
        Catch ex As Exception
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ErrorHandlerPrivate(ex, "GetSingleValueImage", a_sql)
            a_imageData = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Return the value of a single cell in the passed in Database DataTable.
    ''' </summary>
    ''' <param name="a_sql">SQL Statement that returns a single field value</param>
    ''' <param name="a_returnObject">Resulting object</param>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean
        Dim dbCommand As SqlCeCommand = Nothing

        Try
            ' True in a_error marks a failed query. No row returns False with a_error still False.
            a_error = False

            ' Create the SQL Command Object
            dbCommand = New SqlCeCommand(a_sql, Me.m_dbConnection, Me.m_dbTransaction)
            ' Get the value that is returned
            a_returnObject = dbCommand.ExecuteScalar()

            ' Dispose of the SQL Command Object
            dbCommand.Dispose()

            ' ExecuteScalar gives Nothing only when no row is returned. A NULL cell arrives as
            ' DBNull, which is not Nothing, so it returns True.
            If a_returnObject Is Nothing Then
                a_returnObject = ""
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' On failure a_returnObject is left as it was passed in.
            a_error = True
            If Not dbCommand Is Nothing Then dbCommand.Dispose()

            ErrorHandlerPrivate(ex, "GetSingleValueObject", a_sql)
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Get the Database Information
    ''' </summary>
    ''' <returns>Database Information (or nothing on error)</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.</remarks>
    Public Overrides Function GetDatabaseInformation() As String
        Try
            Dim info As Text.StringBuilder = New Text.StringBuilder()

            info.Append("Connection Type: SqlServerCe" & vbNewLine)
            info.Append("Server: " & m_dbConnection.DataSource & vbNewLine)
            info.Append("Server Version: " & m_dbConnection.ServerVersion & vbNewLine)
            If Not (Me.m_dbConnection.Database = "") Then
                info.Append("Database: " & m_dbConnection.Database & vbNewLine)
            End If
            info.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout.ToString() & vbNewLine)
            info.Append("Connection Type: " & Me.m_dbConnection.GetType().AssemblyQualifiedName.ToString() & vbNewLine)
            ' The connection string goes through RemoveConnectStingPassword before it is shown.
            info.Append("Connection String: " & Me.RemoveConnectStingPassword(Me.m_dbConnection.ConnectionString) & vbNewLine)
            info.Append("State: " & m_dbConnection.State.ToString() & vbNewLine)

            Return info.ToString()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetDatabaseInformation")
            Return "Unable to retrieve the database information"
        End Try
    End Function

    ''' <summary>
    ''' Zero out the a_schema NameValueCollection and then add to it the Table and Column information retrieved from the databse.
    ''' </summary>
    ''' <param name="a_schema">Collection to populate with database schema information.</param>
    ''' <returns>True/False - Success/Failure</returns>
    ''' <remarks>Check the ErrorMessage, NativeDBError, and ErrorSource for additional information.
    ''' Zeros the a_schema collection before adding to it.</remarks>
    Public Overrides Function GetSchema(ByRef a_schema As System.Collections.Specialized.NameValueCollection) As Boolean
        Dim tableAdapter As SqlCeDataAdapter
        Dim tableSchema As DataTable

        Try
            ' Zero out the schema collection
            a_schema = New Collections.Specialized.NameValueCollection()

            ' Create the table information data adapter
            tableAdapter = New SqlCeDataAdapter("SELECT table_name, column_name " & _
                                                "FROM information_schema.columns", Me.m_dbConnection)

            ' Create the table information data table
            tableSchema = New DataTable()

            ' Fill the data table using the data adapter
            tableAdapter.Fill(tableSchema)

            ' Dump the table and column information to the output
            Dim rowIndex As Integer
            For rowIndex = 0 To (tableSchema.Rows.Count - 1)
                ' Add appends under an existing key, so each table name holds all its column
                ' names, and Get returns them comma-separated.
                a_schema.Add(tableSchema.Rows(rowIndex)("table_name").ToString(), tableSchema.Rows(rowIndex)("column_name").ToString())
            Next

            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetSchema")
            Return False
        End Try
    End Function

End Class
