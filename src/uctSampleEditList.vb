#Region " Imports "
Imports System.ComponentModel
#End Region 'Imports

Public Class uctSampleEditList

#Region " Public Enumerations "
    'data grid view column mapping enum.
    Public Enum GridColumns As Integer
        ''' <summary>
        ''' These values are grid column indexes, so they must follow the column order of the SELECT
        ''' in uct_Retrieve and of strFields in uct_SaveRecord.
        ''' </summary>
        book_id = 0
        title = 1
        location = 2
        checked_out = 3
    End Enum
#End Region 'Public Enumerations

#Region " Private Instance Variables "
    ''' <summary>
    ''' Snapshot of the row as loaded for editing, compared against a fresh read before an update to
    ''' detect changes made by someone else.
    ''' </summary>
    Private m_originalEditDataResult As clsDataResult
    ''' <summary>
    ''' Kept so the conflict check reruns exactly the query that produced the snapshot.
    ''' </summary>
    Private m_originalEditSQL As System.Text.StringBuilder
#End Region 'Private Instance Variables

#Region " Form Events and Manipulation code "

#Region " Form Events "

#Region " Form "

    Private Sub uctSampleEditList_FormDisplayed() Handles Me.FormDisplayed
        'We are done opening, lets set the appropriate button as default.
        SetDefaultButton()
    End Sub

    Private Sub uct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'This occurs when the form is loaded but before its displayed.
        Try
            'Core form loaded successfully, lets now load the display grid
            dgvMain.SetGridProperties(GridColumns.book_id, "ID", -12, uctDataGridView.ColumnDataTypes.WholeNumber, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, System.Windows.Forms.DataGridViewContentAlignment.NotSet, True, False, "")
            dgvMain.SetGridProperties(GridColumns.title, "Title", -36, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, System.Windows.Forms.DataGridViewContentAlignment.NotSet, True, False, "")
            dgvMain.SetGridProperties(GridColumns.location, "Location", -36, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, System.Windows.Forms.DataGridViewContentAlignment.NotSet, True, False, "")
            dgvMain.SetGridProperties(GridColumns.checked_out, "Checked Out", -16, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewCheckBoxColumn, System.Windows.Forms.DataGridViewContentAlignment.NotSet, True, False, "")
            'Set any additional grid modifications here.

        Catch err As Exception
            ErrorHandlerPrivate(err, "Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region 'Form

#Region " Panel "

#End Region 'Panel

#End Region 'Form Events

#Region " Form Event Code "

#End Region 'Form Event Code

#End Region 'Form Events and Manipulation code

#Region " Form Data Handling code "

#Region " Data handling event code "

#Region " Retrieve & Refresh "
    Private Sub uct_Retrieve() Handles Me.Retrieve
        ' Static locals keep their value between calls, so this flag blocks a nested Retrieve
        ' while one is running; Finally clears it on every exit.
        Static m_EnteringRetrieve As Boolean
        If m_EnteringRetrieve Then Exit Sub
        m_EnteringRetrieve = True
        'The main retrieve is used to retrieve the data this form
        'will be displaying.

        Try
            ' Pending edits are settled before the grid is refilled, since the refill replaces the
            ' row being edited.
            If Not CheckSave() Then Exit Sub

            clsJALDANIX.SetStatus("Retrieving Records...")
            clsJALDANIX.UseWaitCursor = True
            RetrievingData = True

            Dim strSQL As New System.Text.StringBuilder
            strSQL.Append("    SELECT book_id, title, location, checked_out ")
            strSQL.Append("     FROM books ")
            ' The % goes inside the quoted value, making this a prefix match; an empty search box
            ' becomes LIKE '%', which matches every non-null title.
            strSQL.Append("    WHERE title LIKE " & g_database.AddQuotes(txtSearch1.Text & "%"))
            strSQL.Append(" ORDER BY book_id")

            'This will retrieve the information that will be displayed in the main grid.
            'The full primary key needs to be part of the return columns so it is easier
            'to update it later.
            dgvMain.FillFromSQL(strSQL.ToString(), Nothing)
            ' Ordering matches the ORDER BY and the re-sort done after an insert.
            dgvMain.Sort(GridColumns.book_id, ListSortDirection.Ascending)

            If dgvMain.RowCount > 0 Then
                dgvMain.SetTableFocus()
                'This will update the screen with information from the new row.
                RaiseEditRecord()
            Else
                clsJALDANIX.SetStatus("No Records Found")
                ' With no rows there is nothing to edit, so the form switches to entering a new
                ' book.
                btnNew_Click(Me.btnNew, Nothing)
            End If

            clsJALDANIX.UseWaitCursor = False

        Catch err As Exception
            clsJALDANIX.UseWaitCursor = False
            ErrorHandlerPrivate(err, "Retrieve", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            clsJALDANIX.SetStatus("Retrieve Error")
        Finally
            RetrievingData = False
            m_EnteringRetrieve = False
        End Try
    End Sub


#End Region 'Refresh

#Region " New, Delete, & Save "

    Private Sub uct_SetDefaults() Handles Me.SetDefaults
        Try
            'This will set all the default values for other controls on the form including
            'combo boxes, default values, etc.  
            ClearAllControls("")
            txtBook_id.Enabled = True
            ' Starting on No means checked_out always has a value when a new record is saved.
            rdbNo.Checked = True
            txtBook_id.Focus()

        Catch err As Exception
            ErrorHandlerPrivate(err, "SetDefaults", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            ' Clearing the controls fires their change handlers, which set DataChanged; it is
            ' reset last so a blank form does not count as edited.
            DataChanged = False
        End Try
    End Sub

    Private Sub uct_EditRecord() Handles Me.EditRecord
        Static m_EnteringEditRecord As Boolean
        ' OverrideEditProcessing lets a caller reload the record even while an EditRecord is in
        ' progress.
        If m_EnteringEditRecord AndAlso Not OverrideEditProcessing Then Exit Sub
        m_EnteringEditRecord = True

        Try
            If Not CheckSave() Then 'There is currently a row being edited and has been changed.
                Exit Sub
            End If

            If dgvMain.RowCount > 0 Then
                ' EditRow is the grid row that UpdateRow and RemoveRow act on when the record is
                ' saved.
                EditRow = dgvMain.CurrentRowNumber

                'We must retrieve the full record from the database and then move that
                'value to the individual controls by mapping the column data to control.
                m_originalEditDataResult = Nothing
                m_originalEditSQL = New System.Text.StringBuilder
                m_originalEditSQL.Append("  SELECT * ")
                m_originalEditSQL.Append("   FROM books ")
                ' The ID is joined in without quotes, which is why txtBook_id accepts numbers
                ' only.
                m_originalEditSQL.Append("  WHERE book_id = " & GetCurrentGridValue(GridColumns.book_id))

                If Not FillFromSQL(m_originalEditSQL.ToString, m_originalEditDataResult, Nothing) Then Exit Sub

                'Set any boolean values not freefrom ... they don't have a value of true/false.
                With m_originalEditDataResult
                    ' The query selects by book_id, so only row 0 is read.
                    If .ItemBoolean(0, "checked_out", True) Then
                        rdbYes.Checked = True
                    Else
                        rdbNo.Checked = True
                    End If
                End With
                'Set any items you do not want the user to change.
                txtBook_id.Enabled = False
                ' Edit mode sends the next save down the UPDATE path, which runs the conflict
                ' check.
                EditListOpenMode = uctBaseForm.EditOpenModes.Edit
                'if DataChanged are incorrectly set during controls .change, then reset the flags
                DataChanged = False
                RaiseSetButtons()
            Else
                'This is handled seperately from the new button because we might
                'want to do some specific processing here.
                btnNew_Click(Me.btnNew, Nothing)
            End If

        Catch err As Exception
            ErrorHandlerPrivate(err, "EditRecord", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            m_EnteringEditRecord = False
        End Try
    End Sub

    Private Sub uct_SaveRecord(ByVal a_addNew As Boolean) Handles Me.SaveRecord
        Static m_EnteringSaveRecord As Boolean
        If m_EnteringSaveRecord Then Exit Sub
        m_EnteringSaveRecord = True

        Dim objSQL As clsSQLBuilder
        Dim strFields As String

        Try
            ' Cleared first so every early exit reports that nothing was saved.
            DataSaved = False
            'validate that we should be doing something.
            If (EditListOpenMode <> uctBaseForm.EditOpenModes.Delete) AndAlso (Not DataChanged) Then Exit Sub
            'Validate that what we need is here.
            If Not DataValidated() Then Exit Sub
            'validation should set it's own error message.

            clsJALDANIX.UseWaitCursor = True

            'Get an new query builder
            objSQL = New clsSQLBuilder("books")
            objSQL.AddColumn("book_id", txtBook_id.Text, clsSQLBuilder.SQLDataTypes.Numeric, True, 0, False)
            objSQL.AddColumn("title", txtTitle.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
            objSQL.AddColumn("location", txtLocation.Text, clsSQLBuilder.SQLDataTypes.StringAutoNull, False, 0, False)
            ' IIf returns Object, so ToString is needed to pass the radio state as "True" or
            ' "False".
            objSQL.AddColumn("checked_out", IIf(rdbYes.Checked, "True", "False").ToString, clsSQLBuilder.SQLDataTypes.Bit, False, 0, False)

            ' The array built from these fields fills grid columns in order, so the order must
            ' match GridColumns.
            strFields = "book_id,title,location,checked_out"

            Select Case EditListOpenMode
                Case uctBaseForm.EditOpenModes.Add
                    If Not g_database.ExecuteSQL(objSQL.BuildInsertSQL) Then
                        g_database.ShowLastError(Me.Name, "SaveRecord", "")
                        Exit Sub
                    End If

                    DataSaved = True
                    DataChanged = False
                    'Add the information to the grid if we did not need to either requery, 
                    'resort, or find out the primary key on the server.
                    dgvMain.AddRow(objSQL.BuildGridRowArray(strFields))
                    ' A new row is appended at the end, so the grid is re-sorted and the row is
                    ' then found by its ID value.
                    dgvMain.Sort(GridColumns.book_id, ListSortDirection.Ascending)
                    dgvMain.SelectRowUnorderedSearch(GridColumns.book_id, _
                                    objSQL("book_id").Value, EditRow)

                    ' Set when the user wants to go straight on to another new entry after saving.
                    If a_addNew Then
                        btnNew_Click(Me.btnNew, Nothing)
                    End If
                Case uctBaseForm.EditOpenModes.Edit

                    'First check that no one else has edited the record using stantard template code.
                    If HasDataResultChanged(m_originalEditDataResult, m_originalEditSQL.ToString, "", "", "", -1, Nothing) Then
                        MsgBox("The data you are editing has changed.  " _
                                & "This form will retrieve the current data and you must make " _
                                & "your changes again.", MsgBoxStyle.Exclamation, clsJALDANIX.GetAppTitle)

                        ' The user's edits are being discarded, so they are marked as not pending
                        ' before the row is reloaded.
                        DataChanged = False
                        CancelRowChange()
                        'By calling EditRecord, this will pull the changed data again.
                        uct_EditRecord()
                        Exit Sub
                    End If

                    If Not g_database.ExecuteSQL(objSQL.BuildUpdateSQL) Then
                        g_database.ShowLastError(Me.Name, "SaveRecord", "")
                        Exit Sub
                    End If

                    DataSaved = True
                    DataChanged = False
                    ' The ID box is disabled during an edit, so the key and the row's place in the
                    ' sort stay the same.
                    dgvMain.UpdateRow(EditRow, objSQL.BuildGridRowArray(strFields))
                Case uctBaseForm.EditOpenModes.Delete
                    If Not g_database.ExecuteSQL(objSQL.BuildDeleteSQL) Then
                        g_database.ShowLastError(Me.Name, "SaveRecord", "")
                        Exit Sub
                    Else
                        DataSaved = True
                        DataChanged = False
                        ' The grid row is removed only after the DELETE succeeds.
                        dgvMain.RemoveRow(EditRow)
                    End If
            End Select

        Catch err As Exception
            ErrorHandlerPrivate(err, "SaveRecord", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            clsJALDANIX.UseWaitCursor = False
            m_EnteringSaveRecord = False
        End Try
    End Sub

    Private Sub uct_PostOpen() Handles Me.PostOpen
        Try
            txtSearch1.Focus()
            SetDefaultButton()

        Catch err As Exception
            ErrorHandlerPrivate(err, "PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub uct_EnableButtons(ByVal bEnabled As Boolean) Handles Me.EnableButtons
        'This enables or disables buttons depending on whether it's permissible to do so.
        Try
            btnRetrieve.Enabled = bEnabled
            'Set any other transactional buttons, local form buttons here.
        Catch err As Exception
            ErrorHandlerPrivate(err, "EnableButtons", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Function DataValidated() As Boolean
        'add any validation rules that are necessary for validation.
        Try
            'If the primary or unique key is not populated, return false and the message.
            Return True
        Catch err As Exception
            ErrorHandlerPrivate(err, "DataValidated", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        End Try
    End Function

#End Region 'New, Delete, & Save

#End Region 'Database Functions

#Region " Other Event Code "

    Private Sub btnRetrieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetrieve.Click
        RaiseRetrieve()
    End Sub

    Private Sub txtSearch1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch1.GotFocus
        SetDefaultButton(btnRetrieve)
    End Sub

    Private Sub txtSearch1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch1.LostFocus
        SetDefaultButton(btnSave)
    End Sub

    ''' <summary>
    ''' With no argument, the button is picked from focus: Enter runs Retrieve from the search box
    ''' and Save everywhere else.
    ''' </summary>
    Private Sub SetDefaultButton(Optional ByVal a_defaultButton As System.Windows.Forms.IButtonControl = Nothing)
        Try
            If a_defaultButton Is Nothing Then
                If Me.ActiveControl Is txtSearch1 Then
                    ' AcceptButton is set on g_frmMain because that form, not this control,
                    ' receives the Enter key.
                    g_frmMain.AcceptButton = btnRetrieve
                Else
                    g_frmMain.AcceptButton = btnSave
                End If
            Else
                g_frmMain.AcceptButton = a_defaultButton
            End If
        Catch err As Exception
            ErrorHandlerPrivate(err, "SetDefaultButton", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region 'Other Event Code

#Region " Control value changed routines "
    Private Sub txtBook_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBook_id.TextChanged
        ' book_id is written as a Numeric column and placed unquoted in the edit query, so only
        ' digits are allowed.
        ControlFunctions.TextBoxNumericOnly(sender, True)
        DataChanged = True
    End Sub
    Private Sub txtTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        DataChanged = True
    End Sub
    Private Sub txtLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged
        DataChanged = True
    End Sub
    Private Sub rdbYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbYes.CheckedChanged
        DataChanged = True
    End Sub
    Private Sub rdbNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbNo.CheckedChanged
        DataChanged = True
    End Sub
#End Region 'Control value changed routines

#End Region 'Form Data Handling code

End Class
