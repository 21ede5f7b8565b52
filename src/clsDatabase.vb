' Abstract base for database access that holds connection settings and the last error, and builds
' shared helpers on a set of abstract provider hooks: transactions, statement batches, counter
' sequences, single-value queries, array loading and stored application settings. Derived classes
' supply the real connection, statement execution, table loading and the raw begin, commit and
' rollback. The public transaction wrappers here track one open-transaction flag, so a helper
' called inside a caller's transaction joins it instead of opening or ending its own. Most helpers
' catch exceptions, pass them to ErrorHandlerPrivate and return a sentinel such as -1, "", False
' or NULL instead of throwing.
Option Strict On
Option Explicit On

Public MustInherit Class clsDatabase

	''' <summary>
	''' Vendor kinds a derived class can report through DatabaseType; m_databaseType stays Other
	''' unless a derived class assigns it.
	''' </summary>
	Public Enum DatabaseTypes
    SqlServer
    Access
    Firebird
    PostgreSql
    SqlServerCe
    ODBC
    OLEDB
    SQLite
		Other
	End Enum

  ''' <summary>
  ''' Each member's name, via ToString, is the setting_name key stored in application_settings, so
  ''' renaming a member changes the key and existing rows under the old name are no longer found.
  ''' </summary>
  Public Enum AppSettings
    NewUserEmailInvitation
    ExistingUserEmailInvitation
    LoginPageLinks
    AlertEmailSubjectPreText
    AlertEmailBody
    NotificationEmailSubjectPreText
    NotificationEmailBody
    PasswordRecoveryEmailBody
    RegKey
    InstallDate
    IsTrialExpired
  End Enum

	Protected m_databaseType As DatabaseTypes = DatabaseTypes.Other		' DB Vendor
	''' <summary>
	''' Exposed through RecordsAffected; nothing in this class assigns it, so its value comes from
	''' derived classes.
	''' </summary>
	Protected m_rowsAffected As Long
	Protected m_errorMessage As String
	Protected m_errorSource As String
	Protected m_nativeDBError As Integer
	Protected m_isConnected As Boolean = False

	Private m_connectString As String
	Private m_dsn As String
	Private m_provider As String
	Private m_server As String
	Private m_database As String
	Private m_userName As String
	Private m_password As String
	''' <summary>
	''' Changed only by StartTransaction, CommitTransaction and RollbackTransaction, and only after
	''' the provider hook returns without throwing.
	''' </summary>
	Private m_inTransaction As Boolean = False				' In a DBTransaction?
	Private m_commandTimeout As Integer = 300					' Command timeout in seconds

	''' <summary>
	''' Stays -1 unless the caller assigns an id.
	''' </summary>
	Public ConnectionId As Integer = -1 ' Unique Connection Id
  Public ConnectionName As String = ""

  Public NextTabOrderIndex As Integer = -1

	''' <summary>
	''' Not overridable, so derived instances also report "clsDatabase".
	''' </summary>
	Public ReadOnly Property Type() As String
		Get
			Return "clsDatabase"
		End Get
	End Property
	Public ReadOnly Property DatabaseType() As DatabaseTypes
		Get
			Return m_databaseType
		End Get
	End Property
	Public ReadOnly Property RecordsAffected() As Long
		Get
			Return m_rowsAffected
		End Get
	End Property
	Public ReadOnly Property NativeDBError() As Integer
		Get
			Return m_nativeDBError
		End Get
	End Property
	Public ReadOnly Property InTransaction() As Boolean
		Get
			Return m_inTransaction
		End Get
	End Property
	Public ReadOnly Property Connected() As Boolean
		Get
			Return m_isConnected
		End Get
	End Property
	Public ReadOnly Property ErrorMessage() As String
		Get
			Return m_errorMessage
		End Get
	End Property
	Public ReadOnly Property ErrorSource() As String
		Get
			Return m_errorSource
		End Get
	End Property
	Public Property ConnectString() As String
		Get
			Return m_connectString
		End Get
		Set(ByVal Value As String)
			m_connectString = Value
		End Set
	End Property
	Public Property DSN() As String
		Get
			Return m_dsn
		End Get
		Set(ByVal Value As String)
			m_dsn = Value
		End Set
	End Property
	Public Property Provider() As String
		Get
			Return m_provider
		End Get
		Set(ByVal Value As String)
			m_provider = Value
		End Set
	End Property
	Public Property Server() As String
		Get
			Return m_server
		End Get
		Set(ByVal Value As String)
			m_server = Value
		End Set
	End Property
	Public Property Database() As String
		Get
			Return m_database
		End Get
		Set(ByVal Value As String)
			m_database = Value
		End Set
	End Property
	Public Property UserName() As String
		Get
			Return m_userName
		End Get
		Set(ByVal Value As String)
			m_userName = Value
		End Set
	End Property
	Public Property Password() As String
		Get
			Return m_password
		End Get
		Set(ByVal Value As String)
			m_password = Value
		End Set
	End Property
	Public Property CommandTimeOut() As Integer
		Get
			CommandTimeOut = m_commandTimeout
		End Get
		Set(ByVal Value As Integer)
			m_commandTimeout = Value
		End Set
	End Property

	''' <summary>
	''' Builds a titled message from ErrorMessage, writes it to the log and shows it in the error
	''' form; any exception while doing so is only logged.
	''' </summary>
	Public Sub ShowLastError(ByVal a_windowName As String, ByVal a_moduleName As String, Optional ByVal a_additionalMessage As String = "")
		Dim sMessage As String
		Dim nErrorMode As clsJALDANIX.ErrorModes
		Dim sTitle As String = ""

    sMessage = ""
    Try
      If a_windowName Is Nothing Then a_windowName = ""
      If a_moduleName Is Nothing Then a_moduleName = ""

      nErrorMode = clsJALDANIX.ErrorModes.WarningMode
      sMessage = ErrorMessage
      sTitle = clsJALDANIX.GetAppTitle
      ' With a window name the title reads "Database Error [window.module]"; without one it reads
      ' "Database Error [module]".
      sTitle = "Database Error [" + CStr(IIf(a_windowName <> "", a_windowName & ".", "")) + a_moduleName + "]"
      nErrorMode = clsJALDANIX.ErrorModes.ErrorMode

      ' Extra text goes first, then a blank line, then the stored error, so the context shows
      ' ahead of the provider message.
      If a_additionalMessage <> "" Then sMessage = a_additionalMessage + vbCrLf + vbCrLf + sMessage
      ' A blank or whitespace-only result still gives the form a message to show.
      If sMessage.Trim = "" Then sMessage = "Unknown Database Error"

      clsJALDANIX.LogError(sTitle + vbCrLf + sMessage)

      ' Resets the wait cursor before the error form is shown.
      clsJALDANIX.UseWaitCursor = False

      clsJALDANIX.ShowErrorForm(sMessage, a_moduleName, sTitle, nErrorMode)
    Catch ex As Exception
      clsJALDANIX.LogError("Error in clsDatabase.ShowLastError: " & ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Wraps a value as a SQL string literal by doubling embedded single quotes, e.g. O'Brien becomes
  ''' 'O''Brien'; Nothing makes Replace throw, so the result is then "".
  ''' </summary>
  Public Overridable Function AddQuotes(ByVal a_value As String) As String
    Try
      Return "'" + a_value.Replace("'", "''") + "'"
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "AddQuotes", "", False)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Returns the connect string with its password value passed through clsCrypto.EncryptDecrypt and
  ''' every other part unchanged.
  ''' </summary>
  Public Overridable Function DecryptConnectString(ByVal a_connectString As String) As String

    Dim sPWD As String
    Dim nStartIndex As Integer
    Dim nEndIndex As Integer
    Dim nStartLen As Integer

    ' Quotes are stripped only when the string both starts and ends with one, e.g. 'abc' becomes
    ' abc.
    If a_connectString.StartsWith("'") AndAlso _
      a_connectString.EndsWith("'") Then
      a_connectString = a_connectString.Substring(1, a_connectString.Length - 2)
    End If

    ' %path% is replaced case-sensitively with the full path of the current user's working
    ' directory.
    a_connectString = Replace(a_connectString, "%path%", clsFile.GetFullPath(clsFile.CurrentUserWorkingDirectory))
    ' The test is > 0, so a key at position 0 with no semicolon before it is not treated as a
    ' password.
    If a_connectString.ToUpper.IndexOf(";PASSWORD=") > 0 OrElse _
      a_connectString.ToUpper.IndexOf(";PWD=") > 0 Then

      nStartLen = 10  ' ";PASSWORD=" length
      ' PASSWORD= is tried first; PWD= is used only when PASSWORD= is absent, and only the first
      ' match is handled.
      nStartIndex = a_connectString.ToUpper.IndexOf(";PASSWORD=")
      If nStartIndex <= 0 Then
        nStartLen = 5  ' ";PWD=" length
        nStartIndex = a_connectString.ToUpper.IndexOf(";PWD=")
      End If

      If nStartIndex > 0 Then
        ' The value runs to the next semicolon, or to the end of the string when none follows.
        nEndIndex = a_connectString.ToUpper.IndexOf(";", nStartIndex + 1)
        If nEndIndex < 0 Then
          nEndIndex = a_connectString.Length
        End If

        ' For "Server=x;PWD=abc;Db=y": start 8, key length 5, next semicolon 16, so the value is
        ' Substring(13, 3) = "abc".
        sPWD = a_connectString.Substring(nStartIndex + nStartLen, nEndIndex - nStartIndex - nStartLen)
        sPWD = clsCrypto.EncryptDecrypt(sPWD)

        ' Key and everything before it, then the converted value, then the rest from the closing
        ' semicolon on.
        a_connectString = a_connectString.Substring(0, nStartIndex + nStartLen) & sPWD & a_connectString.Substring(nEndIndex)
      End If
    End If

    Return a_connectString

  End Function

  ''' <summary>
  ''' Runs each non-blank statement in order, stops at the first failure and returns False, and
  ''' returns True only after the commit succeeds.
  ''' </summary>
  Public Function ExecuteSQLBatch(ByRef a_sqlStatements As List(Of String), Optional ByVal a_useDBTransaction As Boolean = True) As Boolean

    Try

      If a_useDBTransaction Then
        ' Inside a caller's transaction the batch neither commits nor rolls back, leaving the
        ' outcome to the outer owner.
        If InTransaction Then
          a_useDBTransaction = False
        ElseIf Not StartTransaction() Then
          Return False
        End If
      End If

      For Ndx As Integer = 0 To a_sqlStatements.Count - 1
        If a_sqlStatements(Ndx).Trim <> "" Then
          If Not ExecuteSQL(a_sqlStatements(Ndx)) Then
            Return False
          End If
        End If
      Next
      If a_useDBTransaction Then
        If Not CommitTransaction() Then
          Return False
        End If
      End If

      Return True

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "ExecuteSQLBatch", "", False)
      Return False
    Finally
      ' Any early return or exception rolls back the batch's own transaction; after a successful
      ' commit the flag is already cleared, so this rollback does nothing.
      If a_useDBTransaction Then
        RollbackTransaction(False)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Copies a query result into a rows-by-columns string array and returns the row count.
  ''' </summary>
  Public Function GetArray(ByVal a_sql As String, ByRef a_returnArray As String(,)) As Integer
    Dim nColCount As Integer
    Dim nCol As Integer
    Dim dr As clsDataResult
    Dim count As Integer

    Try
      dr = Nothing
      count = CInt(GetDataResult(a_sql, dr))
      ' Three rows of two columns give an array sized (2, 1); zero rows or -1 for an error leave a
      ' 1-by-1 array with an empty cell, and the count is returned as is.
      If count > 0 Then
        nColCount = dr.ColumnCount
        ReDim a_returnArray(count - 1, nColCount - 1)
        For nRow As Integer = 0 To count - 1
          For nCol = 0 To nColCount - 1
            a_returnArray(nRow, nCol) = dr.Item(nRow, nCol)
          Next
        Next
      Else
        ReDim a_returnArray(0, 0)
      End If

      Return count

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetArray", a_sql, False)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Default sequence source is the counter table "sequences"; an exception is reported and yields
  ''' -1.
  ''' </summary>
  Public Overridable Function GetNextSequence(ByVal a_sequenceName As String) As Long

    Try
      Return GetNextSequenceTableRow(a_sequenceName, "sequences", "sequence_name", "sequence_value")
    Catch ex As Exception

      ' Sequence does not exist
      ErrorHandlerPrivate(ex, "GetNextSequence", "Next Sequence for [" + a_sequenceName + "]", False)

      Return -1
    End Try

  End Function

  ''' <summary>
  ''' Table and column names are put into the SQL unquoted; only the sequence name goes through
  ''' AddQuotes.
  ''' </summary>
  Public Function GetNextSequenceTableRow(ByVal a_sequenceName As String, _
                  Optional ByVal a_tableName As String = "sequences", _
                  Optional ByVal a_columnName As String = "sequence_name", _
                  Optional ByVal a_columnValue As String = "sequence_value") As Long

    Dim bInTrans As Boolean
    Dim nSequence As Long
    Dim sSQL As String

    Try

      ' Opens a transaction only when none is open, and only then commits or rolls back itself;
      ' inside a caller's transaction it leaves both to the caller.
      bInTrans = m_inTransaction
      If Not bInTrans Then
        ' Begin transaction in case of error
        If Not StartTransaction() Then
          Return -1
        End If
      End If

      ' Increments first and reads back inside the same transaction, so the read returns this
      ' call's own increment.
      sSQL = "UPDATE " & a_tableName & " SET " & a_columnValue & " = " & a_columnValue & " + 1 " & _
        "WHERE " & a_columnName & " = " & AddQuotes(a_sequenceName)
      If Not ExecuteSQL(sSQL) Then
        If Not bInTrans Then
          RollbackTransaction(False)
        End If
        ' Return codes: -1 no transaction or exception, -3 update failed, -2 row missing or not
        ' numeric, -5 commit failed.
        Return -3
      End If

      sSQL = "SELECT " & a_columnValue & " FROM " & a_tableName & " WHERE " & a_columnName & " = " & AddQuotes(a_sequenceName)
      ' This should never fail!
      nSequence = GetSingleValueLong(sSQL, -1) - 1

      ' Stored 41 becomes 42, the read gives 42 and the result is 41. A missing row makes the read
      ' return -1, giving -2, which is below zero.
      If nSequence < 0 Then
        ' Just rollback
        If Not bInTrans Then
          RollbackTransaction(False)
        End If
        Return -2
      End If

      If Not bInTrans Then
        If Not CommitTransaction() Then
          Return -5
        End If
      End If

      Return nSequence

    Catch ex As Exception
      If Not bInTrans Then
        RollbackTransaction(False)
      End If
      ErrorHandlerPrivate(ex, "GetNextSequenceTableRow", "", False)
      Return -1
    End Try

  End Function

  ''' <summary>
  ''' a_successful separates a real empty value from failure: DBNull returns "" with a_successful
  ''' True, while a failed query returns "" with it False.
  ''' </summary>
  Public Function GetSingleValueString(ByVal a_sql As String, _
    Optional ByRef a_successful As Boolean = False, _
    Optional ByRef a_error As Boolean = False) As String

    Dim objReturned As Object

    Try
      objReturned = Nothing
      If GetSingleValueObject(a_sql, objReturned, a_error) Then
        a_successful = True
        If IsDBNull(objReturned) Then
          Return ""
        Else
          Return CStr(objReturned)
        End If
      Else
        a_successful = False
        Return ""
      End If

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetSingleValueString", a_sql, False)
      a_successful = False
      a_error = True
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' DBNull, a failed query and a value ValLong cannot convert all return a_errorReturn; only the
  ''' ByRef a_error flag, set by GetSingleValueObject or the catch, tells failure apart.
  ''' </summary>
  Public Function GetSingleValueLong(ByVal a_sql As String, _
              Optional ByVal a_errorReturn As Long = -1, _
              Optional ByRef a_error As Boolean = False) As Long

    Dim objReturned As Object

    Try
      objReturned = Nothing
      If GetSingleValueObject(a_sql, objReturned, a_error) Then
        If IsDBNull(objReturned) Then
          Return a_errorReturn
        Else
          Return clsJALDANIX.ValLong(objReturned, a_errorReturn)
        End If
      Else
        Return a_errorReturn
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetSingleValueLong", a_sql, False)
      a_error = True
      Return a_errorReturn
    End Try
  End Function

  Public Function GetSingleValueInteger(ByVal a_sql As String, _
              Optional ByVal a_errorReturn As Integer = -1, _
              Optional ByRef a_error As Boolean = False) As Integer

    Dim objReturned As Object

    Try
      objReturned = Nothing
      If GetSingleValueObject(a_sql, objReturned, a_error) Then
        If IsDBNull(objReturned) Then
          Return a_errorReturn
        Else
          Return clsJALDANIX.ValInteger(objReturned, a_errorReturn)
        End If
      Else
        Return a_errorReturn
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetSingleValueInteger", a_sql, False)
      a_error = True
      Return a_errorReturn
    End Try
  End Function

  ''' <summary>
  ''' The Integer fallback widens to Double on return, so a fallback cannot be fractional.
  ''' </summary>
  Public Function GetSingleValueNumber(ByVal a_sql As String, _
              Optional ByVal a_errorReturn As Integer = -1, _
              Optional ByRef a_error As Boolean = False) As Double

    Dim objReturned As Object

    Try
      objReturned = Nothing
      If GetSingleValueObject(a_sql, objReturned, a_error) Then
        If IsDBNull(objReturned) Then
          Return a_errorReturn
        Else
          Return clsJALDANIX.ValNum(objReturned, a_errorReturn)
        End If
      Else
        Return a_errorReturn
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetSingleValueNumber", a_sql, False)
      a_error = True
      Return a_errorReturn
    End Try
  End Function

  ''' <summary>
  ''' Overridable so a derived provider can format date literals its own way; this default uses the
  ''' SQL Server style.
  ''' </summary>
  Public Overridable Function GetDateTime(ByVal a_dateTime As String) As String
    Try
      Return GetDateTimeSQLServerCompatible(a_dateTime)
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetDateTime", "", False)
      Return a_dateTime
    End Try
  End Function

  ''' <summary>
  ''' Returns a value ready to join into SQL: a valid date becomes a quoted 'yyyy-MM-dd HH:mm:ss'
  ''' literal with a 24-hour clock, and Nothing, empty or unparsable text becomes the bare keyword
  ''' NULL. IsDate and CDate read the text in the current culture.
  ''' </summary>
  Public Function GetDateTimeSQLServerCompatible(ByVal a_dateTime As String) As String
    Try
      If Not a_dateTime Is Nothing AndAlso _
        a_dateTime.Length > 0 AndAlso _
        IsDate(a_dateTime) Then
        Return "'" & Format(CDate(a_dateTime), "yyyy-MM-dd HH:mm:ss") & "'"
      Else
        Return "NULL"
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetDateTimeSQLServerCompatible", "", False)
      Return "NULL"
    End Try
  End Function

  Public Function StartTransaction() As Boolean
    Try
      ' No nesting: a second start is a no-op, so one commit or rollback ends the whole
      ' transaction.
      If m_inTransaction Then
        ' Already in one, so ignore
        Return True
      End If
      Call StartTransactionDB()
      m_inTransaction = True
      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "StartTransaction", "", False)
      Return False
    End Try
  End Function

  Public Function CommitTransaction() As Boolean
    Try
      ' Commit and rollback with no open transaction succeed without touching the database, so
      ' cleanup code can call them unconditionally.
      If Not m_inTransaction Then
        ' Not in one, so ignore
        Return True
      End If
      Call CommitTransactionDB()
      m_inTransaction = False
      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "CommitTransaction", "", False)
      Return False
    End Try
  End Function

  Public Function RollbackTransaction(Optional ByVal bRecordError As Boolean = True) As Boolean
    Try
      If Not m_inTransaction Then
        ' Not in one, so ignore
        Return True
      End If
      Call RollbackTransactionDB()
      m_inTransaction = False
      Return True
    Catch ex As Exception
      ' Batch and sequence cleanup pass False so a failed rollback does not report a second error
      ' over the original one.
      If bRecordError Then
        ErrorHandlerPrivate(ex, "RollbackTransaction", "", False)
      End If
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Always replaces a_dataResult with a new clsDataResult, fills its DataTable through
  ''' GetDataTable and returns that method's result; GetArray treats it as a row count.
  ''' </summary>
  Public Function GetDataResult(ByVal a_sql As String, ByRef a_dataResult As clsDataResult) As Long
    Try
      a_dataResult = New clsDataResult
      With a_dataResult
        Return GetDataTable(a_sql, .DataTable)
      End With

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetDataResult", a_sql, False)
      Return -1

    End Try
  End Function

  ''' <summary>
  ''' Thin public entry point to the provider's ExecuteSQLPrivate.
  ''' </summary>
  Public Function ExecuteSQL(ByRef a_sql As String) As Boolean
    Return ExecuteSQLPrivate(a_sql)
  End Function

  ''' <summary>
  ''' Reads a whole file into a byte array and passes it to the byte-array SetImage overload; a
  ''' missing file sets ErrorMessage and returns False without calling ErrorHandlerPrivate.
  ''' </summary>
  Public Function SetImage(ByVal a_sql As String, ByVal a_imageFileName As String) As Boolean
    Dim oFileStream As IO.FileStream = Nothing
    Dim oFileReader As IO.StreamReader = Nothing

    Try
      If Not clsFile.FileExists(a_imageFileName) Then
        m_errorMessage = "File Not Found [" + a_imageFileName + "]"
        Return False
      End If

      oFileStream = New IO.FileStream(a_imageFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
      oFileReader = New IO.StreamReader(oFileStream)

      Dim imageData() As Byte
      ' Length is cast to Integer, so a file over Integer.MaxValue bytes throws and returns False;
      ' an empty file gives an empty array.
      ReDim imageData(CInt(oFileStream.Length - 1))
      oFileStream.Read(imageData, 0, CInt(oFileStream.Length))

      Return SetImage(a_sql, imageData)

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "SetImage(String)", "", False)
      Return False
    Finally
      ' Reader and stream are closed in separate Try blocks, so a failure closing one still lets
      ' the other close.
      Try
        If Not oFileReader Is Nothing Then
          oFileReader.Close()
          oFileReader = Nothing
        End If
      Catch ex As Exception ' ignored
      End Try
      Try
        If Not oFileStream Is Nothing Then
          oFileStream.Close()
          oFileStream = Nothing
        End If
      Catch ex As Exception ' ignored
      End Try
    End Try
  End Function

  ''' <summary>
  ''' Removes the password pair from a connect string: "A=1;PWD=x;B=2" becomes "A=1;B=2", and a
  ''' trailing "A=1;PWD=x" becomes "A=1".
  ''' </summary>
  Protected Overridable Function RemoveConnectStingPassword(ByVal a_connectString As String) As String
    Dim nStartIndex As Integer
    Dim nEndIndex As Integer

    Try
      If a_connectString.ToUpper.IndexOf(";PASSWORD=") > 0 OrElse _
        a_connectString.ToUpper.IndexOf(";PWD=") > 0 Then
        nStartIndex = a_connectString.ToUpper.IndexOf(";PASSWORD=")
        If nStartIndex <= 0 Then
          nStartIndex = a_connectString.ToUpper.IndexOf(";PWD=")
        End If
        If nStartIndex > 0 Then
          nEndIndex = a_connectString.ToUpper.IndexOf(";", nStartIndex + 1)
          If nEndIndex < 0 Then
            Return a_connectString.Substring(0, nStartIndex)
          Else
            Return a_connectString.Substring(0, nStartIndex + 1) & a_connectString.Substring(nEndIndex + 1)
          End If
        Else
          Return a_connectString
        End If
      Else
        Return a_connectString
      End If

    Catch ex As Exception
      ' Passes True to show this error to the user, and returns "" rather than the string that may
      ' still hold the password.
      ErrorHandlerPrivate(ex, "RemoveConnectStingPassword", "", True)
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Default property, so Me(setting) reads and writes the stored text of a setting.
  ''' </summary>
  Public Default Property ApplicationSetting(ByVal a_appSetting As AppSettings) As String
    Get
      Return GetApplicationSetting(a_appSetting)
    End Get
    Set(ByVal value As String)
      SetApplicationSetting(a_appSetting, value)
    End Set
  End Property

  Public Property ApplicationSettingBoolean(ByVal a_appSetting As AppSettings) As Boolean
    Get
      ' Values are stored as text, so the setter writes "True" or "False" and the getter parses
      ' them with ValBoolean.
      Return clsJALDANIX.ValBoolean(Me(a_appSetting))
    End Get
    Set(ByVal value As Boolean)
      SetApplicationSetting(a_appSetting, value.ToString)
    End Set
  End Property

  Public Property ApplicationSettingInteger(ByVal a_appSetting As AppSettings) As Integer
    Get
      ' A missing or non-numeric stored value reads as 0.
      Return clsJALDANIX.ValInteger(Me(a_appSetting), 0)
    End Get
    Set(ByVal value As Integer)
      SetApplicationSetting(a_appSetting, value.ToString)
    End Set
  End Property

  Private Function GetApplicationSetting(ByVal a_settingName As AppSettings) As String
    Dim sSQL As String = ""
    Dim objReturned As Object

    Try
      objReturned = Nothing
      sSQL = "SELECT setting_value FROM application_settings WHERE setting_name = " + AddQuotes(a_settingName.ToString)
      ' A missing row, a NULL value and a failed query all read as "".
      If GetSingleValueObject(sSQL, objReturned) Then
        If IsDBNull(objReturned) Then
          Return ""
        Else
          Return objReturned.ToString
        End If
      Else
        Return ""
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "GetApplicationSetting", sSQL, False)
      Return ""
    End Try

  End Function

  Private Sub SetApplicationSetting(ByVal a_settingName As AppSettings, ByVal a_value As String)
    Dim sSQL As New List(Of String)

    Try
      ' Delete then insert in one batch transaction, so a setting always has at most one row and a
      ' failed insert rolls back the delete; inside a caller's transaction the pair joins it
      ' instead.
      sSQL.Add("DELETE FROM application_settings WHERE setting_name = " + AddQuotes(a_settingName.ToString))
      sSQL.Add("INSERT INTO application_settings (setting_name, setting_value) values (" & _
        AddQuotes(a_settingName.ToString) & "," & _
        AddQuotes(a_value) & ")")
      ExecuteSQLBatch(sSQL, True)
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "SetApplicationSetting", Join(sSQL.ToArray, vbCrLf), False)
    End Try


  End Sub

	''' <summary>
	''' Provider hooks that derived classes implement; the public wrappers above keep
	''' m_inTransaction, so these only need to act on the connection.
	''' </summary>
	Protected MustOverride Sub StartTransactionDB()
	Protected MustOverride Sub CommitTransactionDB()
	Protected MustOverride Sub RollbackTransactionDB()
  Public MustOverride Sub ClearLastAdapter()
  Public MustOverride Function UpdateDataTable(ByRef a_dataTable As System.Data.DataTable) As Boolean
	''' <summary>
	''' Every catch block in this class reports through this hook, with a_displayError chosen per
	''' call.
	''' </summary>
	Protected MustOverride Sub ErrorHandlerPrivate(ByVal a_exception As System.Exception, ByVal a_functionName As String, Optional ByVal a_sql As String = "", Optional ByVal a_displayError As Boolean = False)
  Public MustOverride Function Connect() As Boolean
  Public MustOverride Function IsConnected() As Boolean
	Protected MustOverride Function ExecuteSQLPrivate(ByRef a_sql As String) As Boolean

  Public MustOverride Function GetDataTable(ByVal a_sql As String, ByRef a_dataTable As System.Data.DataTable) As Long
  Public MustOverride Function GetDataTableUpdatable(ByVal a_sql As String, ByRef a_dataTable As System.Data.DataTable, ByRef a_isReadOnlyDataTable As Boolean) As Long


  Public MustOverride Function GetNextSequenceStoredProcedure(ByVal a_sequenceName As String) As Long

  Public MustOverride Function SetImage(ByVal a_sql As String, ByVal a_bytes() As Byte) As Boolean
  Public MustOverride Function GetSingleValueImage(ByVal a_sql As String, ByRef a_imageData As String) As Boolean
  ''' <summary>
  ''' All typed single-value getters and GetApplicationSetting rest on this: it returns True when
  ''' the query succeeds, puts the value in a_returnObject, and may set a_error.
  ''' </summary>
  Public MustOverride Function GetSingleValueObject(ByVal a_sql As String, ByRef a_returnObject As Object, Optional ByRef a_error As Boolean = False) As Boolean
  Public MustOverride Function GetDatabaseInformation() As String
  Public MustOverride Function GetSchema(ByRef a_schema As Collections.Specialized.NameValueCollection) As Boolean
  Public MustOverride Function Close() As Boolean


End Class
