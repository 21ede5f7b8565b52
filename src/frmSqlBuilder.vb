''' <summary>
''' Lets the user compose a SQL statement in a separate editor that starts from the main form's
''' current query text, using grids of cached table and column names and a bank of keyword buttons
''' that insert text at the caret. Load turns on the wait cursor and prepares the grids. PostOpen
''' then fills the table grid from the shared g_tableColumnNames collection, copies the main
''' editor's text, caret and selection into txtSQL, and turns the wait cursor off. Return copies
''' text, caret and first selection back, marks the tab modified, saves tab data and closes; Go does
''' that and then runs the query through the main form. Every event handler sends exceptions to
''' ErrorHandlerPrivate instead of letting them escape.
''' </summary>
Public Class frmSqlBuilder

    ' When the user presses F9 resume the running the query
    Private Sub frmSqlBuilder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' F5 and F9 both run the query through Go, while F6 only returns the text; the
            ' handlers are called with Nothing for their event args because neither reads them.
            If e.KeyCode = Keys.F5 OrElse e.KeyCode = Keys.F9 Then
                btnGo_Click(btnGo, Nothing)
            ElseIf e.KeyCode = Keys.F6 Then
                btnReturn_Click(btnReturn, Nothing)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "KeyDown", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub frmSqlBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The wait cursor set here stays on until the Finally block in PostOpen clears it, so
            ' the form looks busy until the table names and text are loaded.
            clsJALDANIX.UseWaitCursor = True
            Me.Icon = g_frmMain.Icon

            ' Both grids get the same text-column setup and differ only in their heading.
            dgvTables.SetGridProperties(0, "Table Name", -100, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, DataGridViewContentAlignment.NotSet, True, False, "")
            dgvColumns.SetGridProperties(0, "Column Name", -100, uctDataGridView.ColumnDataTypes.Text, uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, DataGridViewContentAlignment.NotSet, True, False, "")

            ' Setup the majority of the textbox highlighting
            g_frmMain.SetupTextBoxHighlighting(txtSQL)

            ' Check to see if this Form somehow gets place larger than the viewable area of the screen
            If Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                ' The form is only shrunk when it is larger than the working area; for example, a
                ' 1400-pixel-wide form on a 1280-pixel working area becomes 1270 wide at Left 5,
                ' leaving a 5-pixel margin on each side.
                Me.Width = Screen.PrimaryScreen.WorkingArea.Width - 10
                Me.Left = 5
            End If

            If Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                Me.Height = Screen.PrimaryScreen.WorkingArea.Height - 10
                Me.Top = 5
            End If


        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Try
            ' Return must run first so the main editor holds the edited SQL before the main form's
            ' Go reads it. If the main editor cannot be found, Return shows its message and leaves
            ' this form open, but it is still hidden and the main query still runs.
            btnReturn_Click(btnReturn, Nothing)
            Me.Visible = False

            ' Setting TopMost on and then off again forces the main form in front without leaving
            ' it permanently above other windows.
            g_frmMain.TopMost = True
            g_frmMain.Activate()
            g_frmMain.BringToFront()
            g_frmMain.TopMost = False

            ' The main form's own Go handler is called directly, so it runs the text just copied
            ' back.
            g_frmMain.btnGo_Click(g_frmMain.btnGo, Nothing)
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "btnGo_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        Try
            Dim txtSource As ICSharpCode.TextEditor.TextEditorControl
            Dim tag As clsSQLTextboxTag

            ' Get our main forms current textbox
            txtSource = g_frmMain.GetCurrentTextBox
            If txtSource IsNot Nothing Then
                txtSource.Text = txtSQL.Text
                txtSource.ActiveTextAreaControl.SelectionManager.ClearSelection()
                txtSource.ActiveTextAreaControl.Caret.Position = txtSQL.Document.OffsetToPosition(txtSQL.ActiveTextAreaControl.Caret.Offset)
                ' Only the first selection is carried over; its end is offset + length, so offset
                ' 7 and length 1 reselect the "*".
                If txtSQL.ActiveTextAreaControl.SelectionManager.HasSomethingSelected Then
                    Dim offset, length As Integer
                    offset = txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Offset
                    length = txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Length
                    txtSource.ActiveTextAreaControl.SelectionManager.SetSelection(txtSQL.Document.OffsetToPosition(offset), txtSQL.Document.OffsetToPosition(offset + length))
                End If

                ' The source editor's Tag identifies the tab that is marked modified before the
                ' tab data is saved.
                tag = txtSource.Tag
                g_frmMain.SetDataModified(tag)
                g_frmMain.SaveTabData()
                Me.Close()
            Else
                ' With no main editor the form stays open, so the built SQL is not lost.
                MsgBox("Unable to reference the main form's TextBox.", MsgBoxStyle.Exclamation, g_appTitle)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "btnReturn_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel closes without copying anything back, so edits made here are discarded.
            Me.Close()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "btnCancel_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub frmSqlBuilder_PostOpen() Handles Me.PostOpen
        Dim txtSource As ICSharpCode.TextEditor.TextEditorControl
        Dim offset, length As Integer
        Try
            ' Table names are loaded before the text is copied, so the grids are ready when the
            ' editor takes focus.
            FillTableNames()

            ' Get our main forms current textbox
            txtSource = g_frmMain.GetCurrentTextBox
            If txtSource IsNot Nothing Then
                ' Mirrors the copy in btnReturn_Click in the other direction, with offsets mapped
                ' through the source document.
                txtSQL.Text = txtSource.Text
                txtSQL.ActiveTextAreaControl.SelectionManager.ClearSelection()
                txtSQL.ActiveTextAreaControl.Caret.Position = txtSource.Document.OffsetToPosition(txtSource.ActiveTextAreaControl.Caret.Offset)
                If txtSource.ActiveTextAreaControl.SelectionManager.HasSomethingSelected Then
                    offset = txtSource.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Offset
                    length = txtSource.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Length
                    txtSQL.ActiveTextAreaControl.SelectionManager.SetSelection(txtSource.Document.OffsetToPosition(offset), txtSource.Document.OffsetToPosition(offset + length))
                End If
            End If
            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            ' Runs even when loading fails, so the wait cursor turned on in Load is always
            ' cleared.
            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub

    ' Fill the Table listview
    Private Sub FillTableNames()
        Dim tables() As String
        Dim i As Integer
        Try
            ' An empty collection is created when no schema has been read yet, so the grids simply
            ' start empty.
            If g_tableColumnNames Is Nothing Then g_tableColumnNames = New Collections.Specialized.NameValueCollection

            ' The column grid is cleared too, so columns of a previously selected table never
            ' remain beside a new table list.
            dgvColumns.Clear()
            dgvTables.Clear()
            tables = g_tableColumnNames.AllKeys
            Array.Sort(tables)
            For i = 0 To tables.GetUpperBound(0)
                dgvTables.AddRow(tables(i))
            Next
            ' When the collection has no keys, no row is selected and both grids stay empty.
            If dgvTables.RowCount > 0 Then
                dgvTables.SelectRow(0)
            End If

        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "FillTableNames", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub


    ' Insert the table name into the SQL command
    Private Sub dgvTables_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTables.CellMouseDoubleClick
        Try
            ' With no current table row, nothing is inserted; this also covers calls from
            ' btnSQL_Click when the grid is empty.
            If dgvTables.CurrentRowNumber >= 0 Then
                Dim tblname As String = dgvTables(0)
                ' A name containing a dot, such as dbo.orders, is inserted as "dbo.orders" inside
                ' double quotes, so the whole string is read as one identifier.
                If InStr(1, tblname, ".") > 0 Then
                    tblname = """" & tblname & """"
                End If
                TextBoxInsert(txtSQL, SpacedText(tblname))
                txtSQL.Focus()
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "dgvTables_CellMouseDoubleClick", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ' Display the column names for the selected table
    Private Sub dgvTables_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTables.SelectionChanged
        Dim columns() As String
        Dim i As Integer
        Dim tblname As String
        Try
            tblname = dgvTables(0)
            dgvColumns.Clear()
            ' NameValueCollection.GetValues returns every value added under the table-name key, in
            ' the order added, and each one becomes a row.
            columns = g_tableColumnNames.GetValues(tblname)
            For i = 0 To columns.GetUpperBound(0)
                dgvColumns.AddRow(columns(i))
            Next
            If dgvColumns.RowCount > 0 Then
                dgvColumns.SelectRow(0)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "lstTables_SelectedIndexChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ' Insert the column name into the SQL command
    Private Sub dgvColumns_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvColumns.CellMouseDoubleClick
        Dim tblname As String
        Dim colname As String
        Dim sel As Integer
        Dim len As Integer
        Try
            If dgvColumns.CurrentRowNumber >= 0 Then
                tblname = dgvTables(0)
                ' The table name is quoted the same way as a table double-click, but the column
                ' name is not, so dbo.orders and id give "dbo.orders".id.
                If InStr(1, tblname, ".") > 0 Then tblname = """" & tblname & """"
                colname = dgvColumns(0)
                TextBoxInsert(txtSQL, SpacedText(tblname & "." & colname))

                ' Mid is 1-based, so sel + 1 reads the character just after the insertion point.
                ' After a column is placed inside "COUNT()", the caret hops over the ")" and the
                ' next piece lands after it.
                TextBoxSelStartLen(txtSQL, sel, len)
                If Mid(txtSQL.Text, sel + 1, 1) = ")" Then
                    txtSQL.ActiveTextAreaControl.Caret.Position = txtSQL.Document.OffsetToPosition(txtSQL.ActiveTextAreaControl.Caret.Offset + 1)
                End If

                txtSQL.Focus()
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "dgvColumns_CellMouseDoubleClick", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ' Insert SQL command into the query commnad
    ' COMMA and RETURN are special commands and will insert text/symbols as 
    ' appropriate
    Private Sub btnSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSQL1_1.Click, btnSQL1_2.Click, btnSQL1_3.Click, btnSQL1_4.Click, _
            btnSQL1_5.Click, btnSQL1_6.Click, btnSQL2_1.Click, btnSQL2_2.Click, btnSQL2_3.Click, _
            btnSQL2_4.Click, btnSQL2_5.Click, btnSQL2_6.Click, btnSQL3_1.Click, btnSQL3_2.Click, _
            btnSQL3_3.Click, btnSQL3_4.Click, btnSQL3_5.Click, btnSQL3_6.Click, btnSQL4_1.Click, _
            btnSQL4_2.Click, btnSQL4_3.Click, btnSQL4_4.Click, btnSQL4_5.Click, btnSQL4_6.Click, _
            btnSQL5_1.Click, btnSQL5_2.Click, btnSQL5_3.Click, btnSQL5_4.Click, btnSQL5_5.Click, _
            btnSQL5_6.Click
        Dim fInsertTableName As Boolean = False
        Try
            Dim textToInsert As String

            ' The button caption serves as both the lookup key and the default text; any caption
            ' other than the four special ones is inserted as it stands.
            textToInsert = DirectCast(sender, Button).Text

            Select Case textToInsert
                Case "<RETURN>"
                    textToInsert = vbNewLine

                Case "<COMMA>"
                    textToInsert = ","

                    ' Special insertions to insert and activate to the commands
                Case "SELECT * FROM"
                    ' The text is unchanged, but the flag makes the selected table name follow it.
                    textToInsert = "SELECT * FROM"
                    fInsertTableName = True
                Case "COUNT(*) FROM"
                    textToInsert = "SELECT COUNT(*) FROM"
                    fInsertTableName = True
            End Select

            ' Buttons with a blank caption insert nothing and skip the caret handling below.
            If Trim(textToInsert) = "" Then Exit Sub

            ' The caret adjustments that follow work from the caret offset after the insertion.
            ' For example, a caption ending in "()" leaves the caret between the parentheses, and
            ' a later column double-click fills them and steps past the ")".
            TextBoxInsert(txtSQL, SpacedText(textToInsert))

            ' Automatically move the caret to a more likely location
            If Strings.Right(textToInsert, 2) = "()" Then
                ' If the text ends with () then move the caret to just before the )
                txtSQL.ActiveTextAreaControl.Caret.Position = txtSQL.Document.OffsetToPosition(txtSQL.ActiveTextAreaControl.Caret.Offset - 1)
            ElseIf Mid(txtSQL.Text, txtSQL.ActiveTextAreaControl.Caret.Offset + 1, 1) = ")" Then
                ' If the text ends in another way, and if the following character is a ) then move the caret to just after the ) 
                txtSQL.ActiveTextAreaControl.Caret.Position = txtSQL.Document.OffsetToPosition(txtSQL.ActiveTextAreaControl.Caret.Offset + 1)
            End If

            ' Reuses the table double-click handler, so "COUNT(*) FROM" with orders selected
            ' yields "SELECT COUNT(*) FROM orders"; if no table is selected, only the keyword is
            ' inserted.
            If fInsertTableName Then
                dgvTables_CellMouseDoubleClick(dgvTables, Nothing)
            End If

            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "lblSQL_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub


    ' A piece is set apart by one space from the word before the caret, so "SELECT * FROM" and a
    ' double-clicked table give "SELECT * FROM orders"; nothing is added after "(" or a blank, or
    ' before a comma or a line break.
    Private Function SpacedText(ByVal a_text As String) As String
        Dim sel, len As Integer
        TextBoxSelStartLen(txtSQL, sel, len)
        ' Mid is 1-based, so Mid(txtSQL.Text, sel, 1) is the character just before the insertion
        ' point. At offset 0 nothing is prepended, and empty text is returned as it is.
        If sel > 0 AndAlso a_text <> "" AndAlso InStr(" " & vbTab & vbCr & vbLf & "(", Mid(txtSQL.Text, sel, 1)) = 0 _
                AndAlso InStr(" " & vbTab & vbCr & vbLf & ",", Strings.Left(a_text, 1)) = 0 Then
            Return " " & a_text
        End If
        Return a_text
    End Function

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            ' Without a live connection nothing changes, and the grids keep the cached names.
            If g_database Is Nothing OrElse Not g_database.IsConnected Then Exit Sub
            clsJALDANIX.UseWaitCursor = True
            ' The shared collection is cleared in place and refilled by GetSchema; then this
            ' form's grids and the main form's table list are both reloaded from it.
            If g_tableColumnNames IsNot Nothing Then g_tableColumnNames.Clear()
            g_database.GetSchema(g_tableColumnNames)
            FillTableNames()
            g_frmMain.LoadDatabaseTableNames()
            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "btnRefresh_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub

    Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click
        Try
            ' Commenting is delegated to the main form, so both editors follow the same commenting
            ' rules.
            g_frmMain.TextBoxComment(txtSQL)
            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbComment_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnUncomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncomment.Click
        Try
            g_frmMain.TextBoxUncomment(txtSQL)
            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbUncomment_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' Clearing only affects this editor; the main editor is unchanged until Return or Go
            ' copies the empty text back.
            txtSQL.Text = ""
            txtSQL.Refresh()
            txtSQL.Focus()
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbClear_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Dim pt As Point
        Try
            ' The selection start is remembered because the caret is placed there after the
            ' selected text is copied and removed.
            If txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection.Count > 0 Then
                pt = txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).StartPosition
                Clipboard.SetText(txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).SelectedText)
                txtSQL.ActiveTextAreaControl.SelectionManager.RemoveSelectedText()
                txtSQL.ActiveTextAreaControl.Caret.Position = pt
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "CutToolStripMenuItem_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            If txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection.Count > 0 Then
                Clipboard.SetText(txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).SelectedText)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "CopyToolStripMenuItem_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Dim pt As Point
        Try
            ' Any selection is removed first and the caret moved to its start, so the pasted text
            ' replaces the selection.
            If txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection.Count > 0 Then
                pt = txtSQL.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).StartPosition
                txtSQL.ActiveTextAreaControl.SelectionManager.RemoveSelectedText()
                txtSQL.ActiveTextAreaControl.Caret.Position = pt
            End If
            ' With no selection, the clipboard text is inserted at the current caret offset.
            txtSQL.Document.Insert(txtSQL.ActiveTextAreaControl.Caret.Offset, Clipboard.GetText)
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbPaste_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

End Class
