' Lists the saved connection records in a grid, edits the selected record in form fields, and
' saves, deletes or connects to it. The base control raises the events that drive the cycle:
' PostOpen raises Retrieve, Retrieve fills the grid and raises EditRecord for the chosen row,
' field edits set DataChanged, and SaveRecord inserts, updates or deletes according to
' EditListOpenMode before refreshing the grid. The tab pages are detached at load and kept in
' m_tabPages, and choosing a database type re-attaches just the pages that type uses. EditRecord
' keeps the row it read and its SQL so that SaveRecord can tell whether the record changed
' elsewhere before updating it.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Text

#Region "uctConnectionsEditList"
Public Class uctConnectionsEditList

#Region "Properties"
  '/ ---------------------------------------------------------------
  '/ Properties
  '/ ---------------------------------------------------------------
    Private m_defaultCaption as String = ""
    ''' <summary>
    ''' Row read by uct_EditRecord for the record being edited; uct_SaveRecord compares it with a
    ''' fresh read to detect changes made elsewhere, and re-reads it after a successful update.
    ''' </summary>
    Private m_originalEditDataResult As clsDataResult
    ''' <summary>
    ''' SELECT used to read m_originalEditDataResult, kept so the same query can be rerun for the
    ''' change check and the re-read in uct_SaveRecord.
    ''' </summary>
    Private m_originalEditSQL As StringBuilder
    ''' <summary>
    ''' Every tab page the designer put on tabConnectionType, detached at load; other code indexes
    ''' it with ConnectionTabs values, so its order is read as ServerDatabase, FileName,
    ''' ConnectionString.
    ''' </summary>
    Private m_tabPages as New List(Of TabPage)

#End Region

#Region "Enumerations"
  '/ ---------------------------------------------------------------
  '/ Enumerations
  '/ ---------------------------------------------------------------
  'Spread Columns
  Public Enum GridColumns
    ''' <summary>
    ''' These are grid column indexes. They must match the column order of the SELECT in
    ''' uct_Retrieve and of sbFieldList in uct_SaveRecord.
    ''' </summary>
    connection_id = 0
    connection_description = 1
    database_type = 2
  End Enum

  ''' <summary>
  ''' Stored in connection_tab_index; each name must equal the Name of its tab page, because pages
  ''' are selected and identified by that name string.
  ''' </summary>
  Public Enum ConnectionTabs
    ServerDatabase = 0
    FileName = 1
    ConnectionString = 2
  End Enum

#End Region

#Region "FormEvents"
  '/ ---------------------------------------------------------------
  '/ FormEvents
  '/ ---------------------------------------------------------------
  Private Sub uctConnectionsEditList_FormDisplayed() Handles Me.FormDisplayed
        ' Makes Save the parent form's Enter key button once the form is shown.
        SetDefaultButton()
  End Sub

#End Region

#Region "BaseControlEvents"
  '/ ---------------------------------------------------------------
  '/ BaseControlEvents
  '/ ---------------------------------------------------------------
  Private Sub uct_Load(sender As Object, e As EventArgs) Handles Me.Load
    Dim iCount As Integer
    Dim iIndex As Integer

    Try
      'setup
      m_defaultCaption = Me.Text
      'add the types
      cboDatabase_Type.Items.Add("SQL Server")
      cboDatabase_Type.Items.Add("SQL Server CE")
      cboDatabase_Type.Items.Add("PostgreSQL")
      cboDatabase_Type.Items.Add("SQLite")
      cboDatabase_Type.Items.Add("Access")
      cboDatabase_Type.Items.Add("ODBC")
      cboDatabase_Type.Items.Add("OLEDB")
      '*********************************
      'setup spread columns
      '*********************************
      dgvMain.SetGridProperties(GridColumns.connection_id, "", 0, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, DataGridViewContentAlignment.NotSet, True, False, "")
      dgvMain.SetGridProperties(GridColumns.connection_description, "Connection Description", -75, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, DataGridViewContentAlignment.NotSet, True, False, "")
      dgvMain.SetGridProperties(GridColumns.database_type, "Database Type", -25, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, DataGridViewContentAlignment.NotSet, True, False, "")
      '*********************************
      'clear tabs
      '*********************************
      iCount = tabConnectionType.TabPages.Count - 1
      ' The pages are copied first and then removed in a second loop, so the first loop still sees
      ' the full collection.
      For iIndex = 0 To iCount
        m_tabPages.Add(tabConnectionType.TabPages.Item(iIndex))
      Next
      ' RemoveAt(0) repeated Count times empties the control, since each removal shifts the next
      ' page to index 0; cboDatabase_Type_SelectedIndexChanged adds pages back.
      For iIndex = 0 To iCount
        tabConnectionType.TabPages.RemoveAt(0)
      Next

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  ''' <summary>
  ''' Reloads the grid from the connections table and selects a row, leaving the edit fields filled
  ''' by the EditRecord it raises; the static flag stops re-entry while a retrieve is already
  ''' running.
  ''' </summary>
  Private Sub uct_Retrieve() Handles Me.Retrieve
    Static bActive As Boolean

    If bActive Then
      Exit Sub
    Else
      bActive = True
    End If

    Try
      Dim sbSQL As StringBuilder

      ' CheckSave returning False leaves the grid and current edits as they are; Finally still
      ' clears the flag.
      If Not CheckSave() Then
        Exit Sub
      End If
      clsJALDANIX.SetStatus("Retrieving Records...")
      clsJALDANIX.UseWaitCursor = True
      RetrievingData = True

      sbSQL = New StringBuilder

      sbSQL.Append("    SELECT connection_id, connection_description, database_type ")
      sbSQL.Append("     FROM connections ")
      sbSQL.Append(" ORDER BY connection_description")

      dgvMain.FillFromSQL(sbSQL.ToString, g_connectionDb)
      dgvMain.Sort(GridColumns.connection_description, System.ComponentModel.ListSortDirection.Ascending)
      '*********************************
      'select the first record
      '*********************************
      If dgvMain.RowCount > 0 Then
        'if the current connection record exists select it
        If g_database IsNot Nothing Then
          If g_database.ConnectionId > 0 Then
            ' When a connection is currently open, its row is selected so the editor starts on the
            ' active connection; SelectRowUnorderedSearch receives EditRow as well.
            dgvMain.SelectRowUnorderedSearch(GridColumns.connection_id, g_database.ConnectionId.ToString, EditRow)
            RaiseEditRecord()
          Else
            dgvMain.SetTableFocus()
            RaiseEditRecord()
          End If
        Else
          dgvMain.SetTableFocus()
          RaiseEditRecord()
        End If
        'select the first field
        txtConnection_Description.Focus()
        txtConnection_Description.SelectionLength = 0
        txtConnection_Description.SelectionStart = 0
      Else
        clsJALDANIX.SetStatus("No Records Found")
        ' An empty table starts a new record so the user can enter the first connection at once.
        btnNew_Click(btnNew, Nothing)
      End If
      clsJALDANIX.UseWaitCursor = False
    Catch ex As Exception
      clsJALDANIX.UseWaitCursor = False
      ErrorHandlerPrivate(ex, "Retrieve", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
      clsJALDANIX.SetStatus("Retrieve Error")
    Finally
      RetrievingData = False
      bActive = False
    End Try
  End Sub

  ''' <summary>
  ''' Resets the editor for a new record.
  ''' </summary>
  Private Sub uct_SetDefaults() Handles Me.SetDefaults
    Dim iIndex As Integer

    Try
      ' Index 0 is the first type added at load; changing it raises
      ' cboDatabase_Type_SelectedIndexChanged, which rebuilds the visible tabs.
      cboDatabase_Type.SelectedIndex = 0
      rdbWindowsAuthentication.Checked = True
      ' The combo is excluded so the type just chosen survives the clear.
      ClearAllControls("cboDatabase_Type")
      'clear hidden controls
      For iIndex = 0 To m_tabPages.Count - 1
        ' Pages detached from tabConnectionType are not reached by the call above, so each stored
        ' page is cleared on its own.
        ClearAllControls(m_tabPages.Item(iIndex), "cboDatabase_Type")
      Next

      txtConnection_Description.Focus()
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "SetDefaults", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    Finally
      ' Set in Finally because the assignments above raise change handlers that set DataChanged to
      ' True.
      DataChanged = False
    End Try
  End Sub

  ''' <summary>
  ''' Loads the grid's current row into the edit fields and records the row read for the later
  ''' concurrency check; the static flag blocks re-entry, for example from the handlers fired while
  ''' filling.
  ''' </summary>
  Private Sub uct_EditRecord() Handles Me.EditRecord
    Static bActive As Boolean

    If bActive Then
      Exit Sub
    Else
      bActive = True
    End If

    Try
      ' Lets the base control suppress loading, such as while it moves between rows itself.
      If OverrideEditProcessing Then
        Exit Sub
      End If

      If Not CheckSave() Then
        Exit Sub
      End If

      If dgvMain.RowCount > 0 Then
        ' EditRow remembers which grid row the fields belong to; SaveRecord updates or removes
        ' that row.
        EditRow = dgvMain.CurrentRowNumber
        '*********************************
        'create original data result
        '*********************************
        m_originalEditDataResult = Nothing
        ' The previous result is dropped so only the row read here is used by the later change
        ' check.
        m_originalEditSQL = New StringBuilder
        m_originalEditSQL.Append("  SELECT * ")
        m_originalEditSQL.Append("   FROM connections ")
        ' ValInteger falls back to 0 when the grid cell is not a whole number.
        m_originalEditSQL.Append("  WHERE connection_id = " & clsJALDANIX.ValInteger(GetCurrentGridValue(GridColumns.connection_id), 0).ToString)
        ' If the read fails, the method leaves without changing the mode or DataChanged.
        If Not FillFromSQL(m_originalEditSQL.ToString, m_originalEditDataResult, g_connectionDb) Then
          Exit Sub
        End If
        '********************************
        'Fill Form
        '********************************
        Select Case m_originalEditDataResult.ItemInteger(0, "connection_tab_index")
          ' connection_tab_index 0 selects ServerDatabase and 1 selects FileName; any other value,
          ' such as 2, falls through to the ConnectionString page.
          Case ConnectionTabs.ServerDatabase
            tabConnectionType.SelectTab(ConnectionTabs.ServerDatabase.ToString)
          Case ConnectionTabs.FileName
            tabConnectionType.SelectTab(ConnectionTabs.FileName.ToString)
          Case Else
            tabConnectionType.SelectTab(ConnectionTabs.ConnectionString.ToString)
        End Select

        If m_originalEditDataResult.ItemBoolean(0, "windows_authentication", True) Then
          rdbWindowsAuthentication.Checked = True
        Else
          rdbDatabaseAuthentication.Checked = True
        End If

        ' Applied after the tab and authentication choices because SetCustomPort reads the combo's
        ' current type when the custom port is off.
        SetCustomPort(m_originalEditDataResult.ItemBoolean(0, "use_custom_port", True), m_originalEditDataResult.Item(0, "custom_port_number"))

        EditListOpenMode = EditOpenModes.Edit
        ' Cleared after filling because setting the controls above raises the change handlers that
        ' set it to True.
        DataChanged = False
        RaiseSetButtons()
      Else
        btnNew_Click(btnNew, Nothing)
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "EditRecord", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    Finally
      bActive = False
    End Try
  End Sub

  ''' <summary>
  ''' Writes the edited record according to EditListOpenMode and mirrors the result in the grid;
  ''' a_addNew is not read here.
  ''' </summary>
  Private Sub uct_SaveRecord(a_addNew As Boolean) Handles Me.SaveRecord
    Static bActive As Boolean
    Dim sbFieldList As String
    Dim sbSQL As clsSQLBuilder
    Dim lNextID As Long
    Dim sSQL As String

    If bActive Then
      Exit Sub
    Else
      bActive = True
    End If

    Try
      ' Cleared first so any early exit below reports failure to callers such as btnConnect_Click,
      ' which connects only when DataSaved is True.
      DataSaved = False
      '*********************************
      'Get out if nothing to do
      '*********************************
      If EditListOpenMode <> EditOpenModes.Delete AndAlso Not DataChanged Then
        ' A delete runs even without edits; adds and updates with no changes do nothing.
        Exit Sub
      End If
      'validate data
      If Not DataValidated() Then
        ' DataValidated shows its own message and focuses the bad field.
        Exit Sub
      End If
      '*********************************
      'Set wait cursor
      '*********************************
      clsJALDANIX.UseWaitCursor = True

      ' The key column is flagged in its AddColumn call; the rest follow with their SQL data
      ' types.
      sbSQL = New clsSQLBuilder("connections")
      'the connection_id field is always stored in the details table
      sbSQL.AddColumn("connection_id", txtConnection_ID.Text, clsSQLBuilder.SQLDataTypes.Numeric, True, 0, False)
      '*********************************
      'Add columns and values for all fields
      '*********************************
      sbSQL.AddColumn("connection_description", txtConnection_Description.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("database_type", cboDatabase_Type.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      ' Stores which tab is showing as a ConnectionTabs number, read back by uct_EditRecord to
      ' select the same page.
      sbSQL.AddColumn("connection_tab_index", GetSelectedConnectionTab.ToString, clsSQLBuilder.SQLDataTypes.Numeric, False, 0, False)
      sbSQL.AddColumn("server_name", txtServer_Name.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("database_name", txtDatabase_Name.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      ' Checked.ToString gives "True" or "False" for the Bit columns.
      sbSQL.AddColumn("use_custom_port", chkCustomPort.Checked.ToString, clsSQLBuilder.SQLDataTypes.Bit, False, 0, False)
      sbSQL.AddColumn("custom_port_number", nudCustomPort.Value.ToString, clsSQLBuilder.SQLDataTypes.Numeric, False, 0, False)
      sbSQL.AddColumn("windows_authentication", rdbWindowsAuthentication.Checked.ToString, clsSQLBuilder.SQLDataTypes.Bit, False, 0, False)
      sbSQL.AddColumn("login_name", txtLogin_Name.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("login_password", txtLogin_Password.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("file_name", txtFile_Name.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("file_password", txtFile_Password.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
      sbSQL.AddColumn("connection_string", txtConnection_String.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)

      'fields for grid
      sbFieldList = "connection_id,connection_description,database_type"
      '*********************************
      'check if record has been updated
      '*********************************
      Select Case EditListOpenMode
        '*********************************
        'insert
        '*********************************
        Case EditOpenModes.Add
          'get the next id
          lNextID = g_connectionDb.GetNextSequence("connection_id")
          ' A sequence value below 1 is treated as failure and nothing is inserted.
          If lNextID < 1 Then
            ErrorHandlerPrivate(Nothing, "SaveRecord", True, "Unable to create a new Connection ID.  Please try again.", clsJALDANIX.ErrorModes.ErrorMode, "")
            Exit Sub
          End If
          ' The new ID replaces the form's ID before the INSERT is built, so the grid row and
          ' later selection use it.
          sbSQL.Item("connection_id").Value = lNextID.ToString

          If Not g_connectionDb.ExecuteSQL(sbSQL.BuildInsertSQL) Then
            g_connectionDb.ShowLastError(Me.Name, "SaveRecord", "")
            Exit Sub
          End If
          'if we made it here everything was OK
          'update the grid
          DataSaved = True
          DataChanged = False

          ' The grid row array is built from the columns named in sbFieldList, which must match
          ' GridColumns order.
          dgvMain.AddRow(sbSQL.BuildGridRowArray(sbFieldList))
          dgvMain.Sort(GridColumns.connection_description, System.ComponentModel.ListSortDirection.Ascending)
          ' Selecting the new row and raising EditRecord switches the form to Edit mode on the
          ' saved record, which btnConnect_Click relies on to read the new ID.
          dgvMain.SelectRowUnorderedSearch(GridColumns.connection_id, sbSQL.Item("connection_id").Value, EditRow)
          RaiseEditRecord()
          '*********************************
          'update
          '*********************************
        Case EditOpenModes.Edit
          'check if it has been updated
          If HasDataResultChanged(m_originalEditDataResult, m_originalEditSQL.ToString, "", "", "", -1, g_connectionDb) Then
            ' Another user or window changed the row since it was read, so the edits are discarded
            ' and the current data reloaded rather than overwritten.
            MsgBox("The data you are editing has changed.  This form will retrieve the current data and you must make your changes again.", MsgBoxStyle.Exclamation, clsJALDANIX.GetAppTitle)
            DataChanged = False
            CancelRowChange()
            uct_EditRecord()
            Exit Sub
          End If
          'update row
          If g_connectionDb.ExecuteSQL(sbSQL.BuildUpdateSQL) Then
            'ensure we can reread
            If g_connectionDb.GetDataResult(m_originalEditSQL.ToString, m_originalEditDataResult) < 0 Then
              g_connectionDb.ShowLastError(Me.Name, "SaveRecord", "")
              'we didn't save but return to current record to avoid inconsistency
              DataChanged = False
              CancelRowChange()
              uct_EditRecord()
              Exit Sub
            Else
              If m_originalEditDataResult.RowCount < 1 Then
                ' An empty re-read means the row is gone even though the update succeeded.
                MsgBox("Unable to locate the record you were editing.  Please try again.", MsgBoxStyle.Information)
                'we didn't save but return to current record to avoid inconsistency
                DataChanged = False
                CancelRowChange()
                uct_EditRecord()
                Exit Sub
              End If
            End If
          Else
            g_connectionDb.ShowLastError(Me.Name, "SaveRecord", "")
            Exit Sub
          End If
          'if we made it here everything was OK
          'update the grid
          DataSaved = True
          DataChanged = False

          ' Only the grid's three listed columns change; the other fields live in the edit
          ' controls.
          dgvMain.UpdateRow(EditRow, sbSQL.BuildGridRowArray(sbFieldList))
          '*********************************
          'delete
          '*********************************
        Case EditOpenModes.Delete
          '*********************************
          'delete all tabs with this connection
          '*********************************
          sSQL = "DELETE FROM tabs WHERE connection_id = " & clsJALDANIX.ValInteger(txtConnection_ID.Text, 0).ToString
          If Not g_connectionDb.ExecuteSQL(sSQL) Then
            g_connectionDb.ShowLastError(Me.Name, "SaveRecord", "")
            Exit Sub
          End If
          '*********************************
          'delete the connection itself
          '*********************************
          If Not g_connectionDb.ExecuteSQL(sbSQL.BuildDeleteSQL) Then
            g_connectionDb.ShowLastError(Me.Name, "SaveRecord", "")
            Exit Sub
          End If
          'if we made it here it was deleted
          'update the grid
          DataSaved = True
          DataChanged = False

          ' Removes the row at EditRow; the grid is not re-read.
          dgvMain.RemoveRow(EditRow)
      End Select

    Catch ex As Exception
      ErrorHandlerPrivate(ex, "SaveRecord", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    Finally
      clsJALDANIX.UseWaitCursor = False
      bActive = False
    End Try
  End Sub

  Private Sub uct_PostOpen() Handles Me.PostOpen
    Try
      ' Retrieve is raised only after the Enter key button is set on the parent form.
      SetDefaultButton()

      RaiseRetrieve()
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  ''' <summary>
  ''' Handles EnableButtons with no button changes.
  ''' </summary>
  Private Sub uct_EnableButtons(ByVal bEnabled As Boolean) Handles Me.EnableButtons
    Try
      'no action needed
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "EnableButtons", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

#End Region

#Region "Functions/Subroutines"
  '/ ---------------------------------------------------------------
  '/ Functions/Subroutines
  '/ ---------------------------------------------------------------
  Private Function DataValidated() As Boolean
    ' Checks the form before a save in a fixed order; the first failing check shows a message,
    ' focuses its field where there is one, and returns False. Deletes are checked too, so a
    ' delete of the active connection is refused.
    Try
      '*********************************
      'ensure we don't delete the active connection
      '*********************************
      If EditListOpenMode = EditOpenModes.Delete AndAlso g_database IsNot Nothing AndAlso clsJALDANIX.ValInteger(txtConnection_ID.Text, 0) = g_database.ConnectionId Then
        MsgBox("You are currently connected to this database.  Please connect to a different database and try again.", MsgBoxStyle.Information, clsJALDANIX.GetAppTitle)
        Return False
      End If
      '*********************************
      'validate connection_description
      '*********************************
      If txtConnection_Description.Text.Trim.Length = 0 Then
        MsgBox("Please enter a Connection Description.", MsgBoxStyle.Information)
        txtConnection_Description.Focus()
        Return False
      End If
      'any tab specific data
      Select Case GetSelectedConnectionTab()
        ' Server and database names are always required here; a login name only when database
        ' authentication is chosen, since Windows authentication disables the login fields.
        Case ConnectionTabs.ServerDatabase
          '*********************************
          'validate server fields
          '*********************************
          'mandatory fields
          If txtServer_Name.Text.Trim.Length = 0 Then
            MsgBox("Please enter a Server Name.", MsgBoxStyle.Information)
            txtServer_Name.Focus()
            Return False
          End If
          If txtDatabase_Name.Text.Trim.Length = 0 Then
            MsgBox("Please enter a Database Name.", MsgBoxStyle.Information)
            txtDatabase_Name.Focus()
            Return False
          End If
          If rdbDatabaseAuthentication.Checked Then
            If txtLogin_Name.Text.Trim.Length = 0 Then
              MsgBox("Please enter a Login Name.", MsgBoxStyle.Information)
              txtLogin_Name.Focus()
              Return False
            End If
          End If
        Case ConnectionTabs.FileName
          '*********************************
          'validate file fields
          '*********************************
          'mandatory fields
          If txtFile_Name.Text.Trim.Length = 0 Then
            MsgBox("Please enter a File Name.", MsgBoxStyle.Information)
            txtFile_Name.Focus()
            Return False
          End If
        Case Else
          '*********************************
          'validate connection string fields
          '*********************************
          'mandatory fields
          If txtConnection_String.Text.Trim.Length = 0 Then
            MsgBox("Please enter a Connection String.", MsgBoxStyle.Information)
            txtConnection_String.Focus()
            Return False
          End If
      End Select

      Return True
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "DataValidated", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Sets the parent form's AcceptButton, Save when no button is passed, so Enter saves; an error,
  ''' such as having no parent form, goes to the error handler.
  ''' </summary>
  Private Sub SetDefaultButton(Optional ByVal a_defaultButton As System.Windows.Forms.IButtonControl = Nothing)
    Try
      If a_defaultButton Is Nothing Then
        Me.ParentForm.AcceptButton = btnSave
      Else
        Me.ParentForm.AcceptButton = a_defaultButton
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "SetDefaultButton", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

#End Region

#Region "DataEditEvents"
  '/ ---------------------------------------------------------------
  '/ DataEditEvents
  '/ ---------------------------------------------------------------

  Private Sub txtConnection_Description_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConnection_Description.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtConnect_String_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConnection_String.TextChanged
    DataChanged = True
  End Sub

  ''' <summary>
  ''' Shows only the tab pages the chosen type uses and adjusts the authentication choices; the tab
  ''' control is hidden while pages are swapped and shown again in Finally.
  ''' </summary>
  Private Sub cboDatabase_Type_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatabase_Type.SelectedIndexChanged
    Dim iIndex As Integer

    Try
      DataChanged = True
      '*********************************
      'add the relevant tabs
      '*********************************
      tabConnectionType.Visible = False
      'clear all tabs
      For iIndex = 0 To tabConnectionType.TabPages.Count - 1
        ' The loop bound is taken once, so removing page 0 that many times empties the control.
        tabConnectionType.TabPages.RemoveAt(0)
      Next
      ' The caption is reset on every change, because the types that show only the connection
      ' string page replace it below.
      m_tabPages.Item(ConnectionTabs.ConnectionString).Text = "Advanced - Enter Connection String"
      If DirectCast(sender, ComboBox).SelectedItem IsNot Nothing Then
        Select Case DirectCast(sender, ComboBox).SelectedItem.ToString
          Case "SQL Server"
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ServerDatabase))
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ConnectionString))
            rdbDatabaseAuthentication.Text = "SQL Server Authentication"
            rdbWindowsAuthentication.Enabled = True
          Case "PostgreSQL"
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ServerDatabase))
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ConnectionString))
            rdbDatabaseAuthentication.Text = "PostgreSQL Authentication"
            ' This type accepts only database authentication, so that option is forced and Windows
            ' authentication disabled.
            rdbDatabaseAuthentication.Checked = True
            rdbWindowsAuthentication.Enabled = False
          ' File-based types get the file page; the authentication radios are left as they were.
          Case "Access", "SQLite", "SQL Server CE"
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.FileName))
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ConnectionString))
          Case Else
            ' ODBC, OLEDB and any other type offer only a connection string, so that page drops
            ' the word "Advanced".
            tabConnectionType.TabPages.Add(m_tabPages.Item(ConnectionTabs.ConnectionString))
            m_tabPages.Item(ConnectionTabs.ConnectionString).Text = "Enter Connection String"
        End Select
      End If
      'set port
      SetCustomPort(chkCustomPort.Checked, nudCustomPort.Value.ToString)
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "cboDatabase_Type_SelectedIndexChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    Finally
      ' In Finally so the tab control reappears even after an error.
      tabConnectionType.Visible = True
    End Try
  End Sub

  ''' <summary>
  ''' Only the newly checked radio enables the login fields; the opposite handler disables them.
  ''' </summary>
  Private Sub rdbDatabaseAuthentication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbDatabaseAuthentication.CheckedChanged
    Try
      DataChanged = True
      If DirectCast(sender, RadioButton).Checked Then
        txtLogin_Name.Enabled = True
        txtLogin_Password.Enabled = True
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "rdbDatabaseAuthentication_CheckedChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  Private Sub rdbWindowsAuthentication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbWindowsAuthentication.CheckedChanged
    Try
      DataChanged = True
      If DirectCast(sender, RadioButton).Checked Then
        txtLogin_Name.Enabled = False
        txtLogin_Password.Enabled = False
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "rdbWindowsAuthentication_CheckedChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  Private Sub txtServer_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServer_Name.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtDatabase_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabase_Name.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtLogin_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogin_Name.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtLogin_Password_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogin_Password.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtFile_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile_Name.TextChanged
    DataChanged = True
  End Sub

  Private Sub txtFile_Password_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFile_Password.TextChanged
    DataChanged = True
  End Sub


#End Region

#Region "Input"
  '/ ---------------------------------------------------------------
  '/ Input
  '/ ---------------------------------------------------------------
    Private Function GetSelectedConnectionTab() As Integer
        ' Maps the shown page's Name to its ConnectionTabs value; any name other than
        ' ServerDatabase or FileName counts as ConnectionString. Any error, such as no page being
        ' selected, returns -1.
        Try
            Select Case tabConnectionType.SelectedTab.Name
                Case ConnectionTabs.ServerDatabase.ToString
                    Return ConnectionTabs.ServerDatabase
                Case ConnectionTabs.FileName.ToString
                    Return ConnectionTabs.FileName
                Case Else
                    Return ConnectionTabs.ConnectionString
            End Select
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetSelectedConnectionTab", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Applies the custom-port setting to the check box and port box.
    ''' </summary>
    Private Sub SetCustomPort(a_useCustomPort As Boolean, a_portNumber As String)
        Try
            If a_useCustomPort Then
                chkCustomPort.Checked = True
                ' The saved or current port number is shown and can be edited only while the
                ' custom port is on.
                ControlFunctions.SetNumericUpDown(nudCustomPort, a_portNumber)
                nudCustomPort.Enabled = True
            Else
                chkCustomPort.Checked = False
                'reset to default port
                If cboDatabase_Type.SelectedItem.ToString = "PostgreSQL" Then
                    ' With the custom port off, the box shows 5432 when the type is PostgreSQL and
                    ' 1433 for every other type, and is disabled.
                    nudCustomPort.Value = 5432
                Else
                    nudCustomPort.Value = 1433
                End If
                nudCustomPort.Enabled = False
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SetCustomPort", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the check box reuses the current port box value.
    ''' </summary>
    Private Sub chkCustomPort_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCustomPort.CheckedChanged
        SetCustomPort(DirectCast(sender, CheckBox).Checked, nudCustomPort.Value.ToString)
        DataChanged = True
  End Sub

  Private Sub tabConnectionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabConnectionType.SelectedIndexChanged
    DataChanged = True
  End Sub

  Private Sub nudCustomPort_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudCustomPort.ValueChanged
    DataChanged = True
  End Sub

  ''' <summary>
  ''' Opens a file dialog starting in the folder of the current file name, with a filter chosen by
  ''' database type.
  ''' </summary>
  Private Sub btnChooseFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChooseFileName.Click
    Dim sInitalDirectory As String
    Dim sFileName As String

    Try
      '*********************************
      'get current path
      '*********************************
      sInitalDirectory = ""
      If txtFile_Name.Text.Trim.Length > 0 Then
        sInitalDirectory = clsFile.GetPath(txtFile_Name.Text)
      End If
      '*********************************
      'get file based on selected type
      '*********************************
      sFileName = ""
      Select Case cboDatabase_Type.SelectedItem.ToString
        Case "Access"
          sFileName = clsFile.GetOpenFileName(sInitalDirectory, "", "mdb", "Access Files (*.mdb)|*.mdb|All files (*.*)|*.*", Me.ParentForm)
        Case "SQL Server CE"
          sFileName = clsFile.GetOpenFileName(sInitalDirectory, "", "sdf", "SQL Server CE Files (*.sdf)|*.sdf|All files (*.*)|*.*", Me.ParentForm)
        Case "SQLite"
          sFileName = clsFile.GetOpenFileName(sInitalDirectory, "", "db", "SQLite Files (*.db;*.db3;*.sqlite)|*.db;*.db3;*.sqlite|All files (*.*)|*.*", Me.ParentForm)
        Case Else
          sFileName = clsFile.GetOpenFileName(sInitalDirectory, "", "", "All files (*.*)|*.*", Me.ParentForm)
      End Select
      ' An empty result, such as a cancelled dialog, leaves the current file name unchanged.
      If Not String.IsNullOrEmpty(sFileName) Then
        txtFile_Name.Text = sFileName
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "btnChooseFileName_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves any pending change, then asks the main form to connect to the current row's connection
  ''' and closes this form on success.
  ''' </summary>
  Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click
    Dim sMessage As String

    Try
      ' A new record with no edits is still marked changed so the save runs, and validation
      ' reports what is missing instead of connecting with no record.
      If EditListOpenMode = EditOpenModes.Add AndAlso Not DataChanged Then
        DataChanged = True
      End If
      If DataChanged Then
        ' Connecting stops if the save failed or was refused.
        RaiseSaveRecord(False)
        'connect if saved
        If Not DataSaved Then Exit Sub
      End If

      sMessage = ""
      ' The ID comes from the grid's current row. After an insert, that row is the new one that
      ' uct_SaveRecord selected.
      If g_frmMain.ConnectToDatabase(GetCurrentGridValue(GridColumns.connection_id), sMessage) Then
        Me.ParentForm.Close()
      Else
        ErrorHandlerPrivate(Nothing, "btnConnect_Click", True, sMessage, clsJALDANIX.ErrorModes.ErrorMode, "")
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "btnConnect_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  Private Sub lnkConnectionStrings_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkConnectionStrings.LinkClicked
    Try
      ' Opens the label's own text with the shell, such as in the default browser.
      System.Diagnostics.Process.Start(DirectCast(sender, LinkLabel).Text)
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "lnkConnectionStrings_LinkClicked", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

  ''' <summary>
  ''' A double-click on a row connects to it, going through the same save-then-connect steps as the
  ''' Connect button.
  ''' </summary>
  Private Sub dgvMain_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMain.CellDoubleClick
    Try
      If dgvMain.RowCount > 0 AndAlso dgvMain.CurrentRowNumber >= 0 Then
        btnConnect_Click(Me.btnConnect, Nothing)
      End If
    Catch ex As Exception
      ErrorHandlerPrivate(ex, "dgvMain_CellDoubleClick", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
    End Try
  End Sub

#End Region

#Region "Output"
  '/ ---------------------------------------------------------------
  '/ Output
  '/ ---------------------------------------------------------------

#End Region

End Class
#End Region
