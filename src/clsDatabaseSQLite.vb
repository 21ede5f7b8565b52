' Wraps one SQLite connection for the base database class: it opens, closes and reports on the
' connection, runs SQL, fills DataTables and reads single values. Every command is built on the
' shared connection and on the current transaction field, so statements join an open transaction
' without extra work. GetDataTableUpdatable keeps its adapter in a field so that a later
' UpdateDataTable can write the edited table back; ClearLastAdapter and Close release it. Failures
' do not throw to callers: each public method catches, records the message, source and native code
' through ErrorHandlerPrivate, and returns False, -1 or an empty value instead.
Imports System.Text
Imports System.Data.Common
Imports System.Data.SQLite

Public Class clsDatabaseSQLite
  Inherits clsDatabase
  ''' <summary>
  ''' Replaced by a new, unopened connection in Close, so it stays non-null after the constructor
  ''' succeeds.
  ''' </summary>
  Private m_dbConnection As SQLiteConnection
  ''' <summary>
  ''' Nothing outside a transaction; commands receive this value, so they run unenlisted until
  ''' StartTransactionDB sets it.
  ''' </summary>
  Private m_dbTransaction As SQLiteTransaction
  ''' <summary>
  ''' Set only by GetDataTableUpdatable when the command builder succeeds; UpdateDataTable depends
  ''' on it.
  ''' </summary>
  Private m_dbLastAdapter As SQLiteDataAdapter

  Public Overrides Function IsConnected() As Boolean
    Try
      ' A missing connection throws here, and the catch reports it as not connected.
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

      If Not m_dbLastAdapter Is Nothing Then
        m_dbLastAdapter.Dispose()
        m_dbLastAdapter = Nothing
      End If
      ' A transaction still open is rolled back, so after the next Connect none counts as open.
      RollbackTransaction(False)
      If Not m_dbTransaction Is Nothing Then
        m_dbTransaction.Dispose()
        m_dbTransaction = Nothing
      End If
      If Not m_dbConnection Is Nothing Then
        m_dbConnection.Close()
        m_dbConnection.Dispose()
        ' A disposed connection cannot open again, so the next Connect or OpenDb gets a new one.
        m_dbConnection = New SQLiteConnection
      End If
      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "Close")
      Return False
    Finally
      ' Cleared in Finally, so the flag is false even when disposal fails.
      m_isConnected = False
    End Try
  End Function

  Protected Overrides Sub StartTransactionDB()
    m_dbTransaction = m_dbConnection.BeginTransaction
  End Sub

  ''' <summary>
  ''' Disposing and clearing the field makes later commands run outside any transaction; calling
  ''' this with no open transaction throws on the null field.
  ''' </summary>
  Protected Overrides Sub CommitTransactionDB()
    m_dbTransaction.Commit()
    m_dbTransaction.Dispose()
    m_dbTransaction = Nothing
  End Sub

  Protected Overrides Sub RollbackTransactionDB()
    m_dbTransaction.Rollback()
    m_dbTransaction.Dispose()
    m_dbTransaction = Nothing
  End Sub

  ''' <summary>
  ''' Errors during disposal are ignored, and the field is cleared either way.
  ''' </summary>
  Public Overrides Sub ClearLastAdapter()
    Try
      If Not m_dbLastAdapter Is Nothing Then
        m_dbLastAdapter.Dispose()
      End If
      m_dbLastAdapter = Nothing
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Without a preceding successful GetDataTableUpdatable the adapter is Nothing, the call throws,
  ''' and the catch returns False.
  ''' </summary>
  Public Overrides Function UpdateDataTable(ByRef a_dataTable As DataTable) As Boolean
    Try
      m_dbLastAdapter.Update(a_dataTable)
      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "UpdateDataTable")
      Return False
    End Try
  End Function

  Public Sub New()
    Try
      Me.m_databaseType = clsDatabase.DatabaseTypes.SQLite
      m_dbConnection = New SQLiteConnection
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "New", , True)
    End Try
  End Sub

  ''' <summary>
  ''' Fills the base class's error fields for callers to read after a False or -1 result, and shows
  ''' the error only when a_displayError is True.
  ''' </summary>
  Protected Overrides Sub ErrorHandlerPrivate(ByVal a_exception As Exception, ByVal a_functionName As String, Optional ByVal a_sql As String = "", Optional ByVal a_displayError As Boolean = False)
    Try
      If a_functionName Is Nothing Then a_functionName = "<nothing>"
      If a_sql Is Nothing Then a_sql = "<nothing>"

      ' The exact type name is compared, so a subclass of SQLiteException goes through the generic
      ' branch and gets native code -1.
      If a_exception.GetType.FullName = "System.Data.SQLite.SQLiteException" Then
        Dim l_sqlException As SQLiteException = CType(a_exception, SQLiteException)
        m_nativeDBError = l_sqlException.ErrorCode
        m_errorSource = l_sqlException.Source & " [" & a_exception.GetType.FullName & "]"
        m_errorMessage = ""
        m_errorMessage += l_sqlException.Message & vbNewLine
        m_errorMessage += "Native Error Code: " & l_sqlException.ErrorCode.ToString & vbNewLine
        If Not l_sqlException.InnerException Is Nothing Then
          m_errorMessage += "Inner Exception: " & l_sqlException.InnerException.Message & vbNewLine
        End If
        If a_sql <> "" Then m_errorMessage += vbNewLine & "SQL: " & a_sql
      Else
        m_nativeDBError = -1
        ' Prefers the innermost exception's source, falling back to the outer one when that is
        ' missing.
        m_errorSource = CStr(IIf(a_exception.GetBaseException.Source Is Nothing, a_exception.Source, a_exception.GetBaseException.Source)) & " [" & a_exception.GetType.FullName & "]"
        m_errorMessage = a_exception.Message & vbNewLine & "Source: " & m_errorSource
        If a_sql <> "" Then m_errorMessage += vbNewLine & "SQL: " & a_sql
      End If

      If a_displayError = True Then
        clsJALDANIX.ErrorHandlerGlobal(a_exception, "clsDatabaseSQLite." & a_functionName, True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
      End If
    Catch ex2 As Exception
      clsJALDANIX.ErrorHandlerGlobal(ex2, "clsDatabaseSQLite.ErrorHandlerPrivate [" & a_functionName & "]", True, "Error in ErrorHandlerPrivate!", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  ''' <summary>
  ''' Builds a file-based connection string, e.g. "Data Source=c:\a.db;Version=3;", then opens it
  ''' through Connect.
  ''' </summary>
  Public Function OpenDb(ByVal a_fileName As String, ByVal a_password As String) As Boolean
    Try
      Me.ConnectString = "Data Source=" & a_fileName & ";Version=3;"
      ' An empty or null password leaves the connection's password setting untouched.
      If String.IsNullOrEmpty(a_password) = False Then
        Me.SqlitePassword = a_password
      End If
      Return Me.Connect
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "CreateDb")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' A command on this connection, in its open transaction, with a_values bound in order to the
  ''' parameters @p0, @p1, ... of a_sql.
  ''' </summary>
  Public Function CreateCommand(ByVal a_sql As String, ByVal ParamArray a_values() As Object) As SQLiteCommand
    Dim l_command As New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
    For i As Integer = 0 To a_values.Length - 1
      l_command.Parameters.AddWithValue("@p" & i.ToString, a_values(i))
    Next
    Return l_command
  End Function

  Public WriteOnly Property SqlitePassword() As String
    Set(ByVal value As String)
      m_dbConnection.SetPassword(value)
    End Set
  End Property
  ''' <summary>
  ''' Returns False with native code -2 when the connection is not Closed, -1 from
  ''' ErrorHandlerPrivate when opening throws, 0 with a message when Open returns without an Open
  ''' state, and 0 with True on success.
  ''' </summary>
  Public Overrides Function Connect() As Boolean
    Try
      If m_dbConnection.State <> ConnectionState.Closed Then
        m_errorMessage = "The database is not closed."
        m_nativeDBError = -2
        ' Exit Function leaves the Boolean result at its default, False.
        Exit Function
      End If

      m_isConnected = False

      ' A non-empty Server chooses a connection string made from Server, UserName, Password and
      ' Database; otherwise the stored ConnectString, as set by OpenDb, is used.
      If Me.Server <> "" Then
        m_dbConnection.ConnectionString = "Server=" & Server & ";"
        m_dbConnection.ConnectionString &= "User Id=" & UserName & ";"
        m_dbConnection.ConnectionString &= "Password=" & Password & ";"
        m_dbConnection.ConnectionString &= "Database=" & Database & ";"
        m_dbConnection.Open()
      Else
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


    Catch ex As Exception
      ErrorHandlerPrivate(ex, "Connect")
      Return False
    End Try
  End Function


  ''' <summary>
  ''' The affected-row count from ExecuteNonQuery is kept in m_rowsAffected; on failure the previous
  ''' count is left as it was.
  ''' </summary>
  Protected Overrides Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean
    Dim l_command As SQLiteCommand = Nothing

    Try
      l_command = New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      l_command.CommandTimeout = Me.CommandTimeOut
      m_rowsAffected = l_command.ExecuteNonQuery()
      l_command.Dispose()
      Return True
    Catch ex As Exception
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "ExecuteSQL", a_sql)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns the number of rows loaded, 0 for an empty result and -1 on failure, so callers can
  ''' tell no rows from an error.
  ''' </summary>
  Public Overrides Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As DataTable) As Long
    Dim l_command As SQLiteCommand = Nothing
    Dim l_dataAdapter As SQLiteDataAdapter = Nothing

    Try
      Dim l_rowAdded As Long

      l_command = New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      l_dataAdapter = New SQLiteDataAdapter
      ' The caller's table is replaced before filling, so a failure after this point leaves a new,
      ' empty table behind.
      a_dataTable = New DataTable
      l_command.CommandTimeout = Me.CommandTimeOut
      l_dataAdapter.SelectCommand = l_command
      ' BeginLoadData turns off notifications, index upkeep and constraints while Fill adds rows,
      ' and EndLoadData turns them back on.
      a_dataTable.BeginLoadData()
      l_rowAdded = l_dataAdapter.Fill(a_dataTable)
      a_dataTable.EndLoadData()
      l_dataAdapter.Dispose()
      l_command.Dispose()
      Return l_rowAdded
    Catch ex As Exception
      If Not l_dataAdapter Is Nothing Then l_dataAdapter.Dispose()
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "GetDataTable", a_sql)
      Return -1
    Finally
    End Try

  End Function


  ''' <summary>
  ''' The adapter is not disposed here because it is kept for UpdateDataTable.
  ''' </summary>
  Public Overrides Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long
    Try
      Dim l_rowAdded As Long

      Dim l_command As New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      Dim l_dataAdapter As New SQLiteDataAdapter
      Dim l_commandBuilder As New SQLiteCommandBuilder(l_dataAdapter)
      a_dataTable = New DataTable
      l_command.CommandTimeout = Me.CommandTimeOut
      l_dataAdapter.SelectCommand = l_command
      ' The command builder throws when it cannot derive insert, delete and update commands from
      ' the query, for example when the result has no key; the table is then filled read-only and
      ' no adapter is kept.
      Try
        l_dataAdapter.InsertCommand = l_commandBuilder.GetInsertCommand
        l_dataAdapter.DeleteCommand = l_commandBuilder.GetDeleteCommand
        l_dataAdapter.UpdateCommand = l_commandBuilder.GetUpdateCommand
        a_isReadOnlyDataTable = False
        m_dbLastAdapter = l_dataAdapter
      Catch ex As Exception
        a_isReadOnlyDataTable = True
        m_dbLastAdapter = Nothing
      End Try
      l_rowAdded = l_dataAdapter.Fill(a_dataTable)
      Return l_rowAdded
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetDataTableUpdatable", a_sql)
      Return -1
    Finally
    End Try
  End Function


  Public Overrides Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long
    Dim l_command As SQLiteCommand = Nothing

    Try
      l_command = New SQLiteCommand
      l_command.Connection = m_dbConnection
      l_command.Transaction = m_dbTransaction
      l_command.CommandType = CommandType.StoredProcedure
      l_command.CommandText = "nextval"
      ' The sequence name goes in as an input parameter, and the new value is read from the
      ' @sequence_id output parameter once ExecuteNonQuery returns.
      l_command.Parameters.Add(New SQLiteParameter("@sequence", DbType.String, a_sequenceName.Length, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Original, a_sequenceName))
      l_command.Parameters.Add(New SQLiteParameter("@sequence_id", DbType.Int64, 8, ParameterDirection.Output, False, 10, 10, "", DataRowVersion.Original, ""))
      l_command.ExecuteNonQuery()
      ' CLng converts the output value; a failed conversion lands in the catch and returns -1.
      Dim l_nextId As Long = CLng(l_command.Parameters("@sequence_id").Value)
      l_command.Dispose()

      Return l_nextId
    Catch ex As Exception
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "GetNextSequenceStoredProcedure")
      Return -1
    End Try

  End Function

  Public Overrides Function SetImage(ByVal a_sql As String, ByVal a_bytes() As Byte) As Boolean
    Dim l_command As SQLiteCommand = Nothing

    Try
      Dim l_flag As Integer
      l_flag = a_sql.IndexOf(", ?")
      ' Each check needs an index above zero, so a "?" at the very start of the text is not
      ' rewritten. Replace changes every match, not just the first.
      If l_flag > 0 Then
        a_sql = a_sql.Replace(", ?", ", @Data")
      Else
        l_flag = a_sql.IndexOf(" ? ")
        If l_flag > 0 Then
          a_sql = a_sql.Replace(" ? ", " @Data ")
        Else
          l_flag = a_sql.IndexOf("?")
          If l_flag > 0 Then
            a_sql = a_sql.Replace("?", "@Data")
          End If
        End If
      End If

      l_command = New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      l_command.Parameters.Add("@Data", DbType.Object, a_bytes.Length).Value = a_bytes
      l_command.ExecuteNonQuery()
      l_command.Dispose()

      Return True
    Catch ex As Exception
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "SetImage(Byte())")
      Return False
    End Try

  End Function

  Public Overrides Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean
    Dim l_command As SQLiteCommand = Nothing

    Try
      l_command = New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      ' A NULL column value cannot be cast to Byte(), so it ends in the catch, which returns False
      ' with an empty string.
      a_imageData = clsJALDANIX.ByteArrayToString(CType(l_command.ExecuteScalar, Byte()))
      l_command.Dispose()

      Return True
    Catch ex As Exception
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "GetSingleValueImage", a_sql)
      a_imageData = ""
      Return False
    End Try
  End Function

  Public Overrides Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean
    Dim l_command As SQLiteCommand = Nothing

    Try
      a_error = False
      l_command = New SQLiteCommand(a_sql, m_dbConnection, m_dbTransaction)
      ' ExecuteScalar returns Nothing when the query yields no row, which becomes "" with a False
      ' result; a NULL column comes back as DBNull.Value and counts as found.
      a_returnObject = l_command.ExecuteScalar
      l_command.Dispose()
      If a_returnObject Is Nothing Then
        a_returnObject = ""

        Return False
      Else
        Return True
      End If

    Catch ex As Exception
      ' a_error separates a failed query (True) from a query that simply returned no row (False),
      ' since both return False.
      a_error = True
      If Not l_command Is Nothing Then l_command.Dispose()
      ErrorHandlerPrivate(ex, "GetSingleValueObject", a_sql)
      Return False
    Finally
    End Try
  End Function


  Public Overrides Function GetDatabaseInformation() As String
    Dim l_info As StringBuilder
    Try
      l_info = New StringBuilder

      l_info.Append("Connection Type: SQLite" & vbNewLine)
      l_info.Append("Server Version: " & m_dbConnection.ServerVersion.ToString & vbNewLine)
      If m_dbConnection.Database <> "" Then l_info.Append("Database: " & m_dbConnection.Database & vbNewLine)
      l_info.Append("Connection Timeout: " & m_dbConnection.ConnectionTimeout.ToString & vbNewLine)
      l_info.Append("Connection Type: " & m_dbConnection.GetType.AssemblyQualifiedName.ToString & vbNewLine)
      ' The connection string is shown only after its password is removed.
      l_info.Append("Connection String: " & RemoveConnectStingPassword(m_dbConnection.ConnectionString) & vbNewLine)
      l_info.Append("State: " & m_dbConnection.State.ToString() & vbNewLine)

      Return l_info.ToString
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetDatabaseInformation")
      Return "Unable to retrieve the database information"
    End Try
  End Function


  Public Overrides Function GetSchema(ByRef a_schema As System.Collections.Specialized.NameValueCollection) As Boolean
    Try
      a_schema = New Collections.Specialized.NameValueCollection
      ' The "Columns" schema collection has one row per column across the tables.
      Dim l_schemaData As DataTable = m_dbConnection.GetSchema("Columns")

      For i As Integer = 0 To l_schemaData.Rows.Count - 1
        ' NameValueCollection.Add appends values under an existing key, so a table with columns a
        ' and b is read back by Get as "a,b".
        a_schema.Add(l_schemaData.Rows(i).Item("TABLE_NAME").ToString, l_schemaData.Rows(i).Item("COLUMN_NAME").ToString())
      Next

      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetSchema")
      Return False
    End Try

  End Function
End Class
