''' <summary>
''' SQL tabs, SQL files, editing and Exit in the main window, on a SQLite connection.
''' </summary>
Public Class TabTests

    ''' <summary>
    ''' The SQL of the connection's rows in the tabs table, in tab_order.
    ''' </summary>
    Private Shared Function SavedTabs() As String
        ' Reads what was saved in the settings database rather than what the window shows, so each
        ' assert checks what persists. Rows are joined with commas in tab_order, and an empty tab
        ' adds an empty item; tabs A, C and a new blank tab give "A,C,".
        Dim l_table As New DataTable()
        ' The values after the SQL bind to @p0, @p1 and so on in order. Filtering on the current
        ' connection's id leaves out the tabs of connections made by other tests.
        Using l_command = g_connectionDb.CreateCommand("SELECT sql_text FROM tabs WHERE connection_id = @p0 ORDER BY tab_order", g_database.ConnectionId)
            l_table.Load(l_command.ExecuteReader())
        End Using
        Return String.Join(",", From l_row As DataRow In l_table.Rows Select l_text = l_row(0).ToString)
    End Function

    ''' <summary>
    ''' Answers the next open or save dialog (a DialogForm under Mono) as a user does: types the
    ''' file name and clicks Open or Save.
    ''' </summary>
    Private Shared Sub AnswerFileDialog(ByVal a_fileName As String)
        ' The handler runs later, on the UI thread, when the timer finds a modal DialogForm on
        ' top. So it must be registered before the click that opens the dialog, because that click
        ' does not return until the dialog closes.
        TestHost.Answer("DialogForm", Sub(f)
                                          Dim l_controls As New List(Of Control)
                                          ' The lambda is declared before it is assigned, so it
                                          ' can call itself. It collects the form and every nested
                                          ' control, depth first.
                                          Dim l_add As Action(Of Control) = Sub(c)
                                                                                l_controls.Add(c)
                                                                                For Each l_child As Control In c.Controls
                                                                                    l_add(l_child)
                                                                                Next
                                                                            End Sub
                                          l_add(f)
                                          ' The editable combo box is the file name field. First
                                          ' throws if there is none, and Run rethrows that, so the
                                          ' test fails instead of hanging.
                                          l_controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = a_fileName
                                          ' Matching on the caption covers both the open and the
                                          ' save dialog with one helper.
                                          l_controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                      End Sub)
    End Sub

    <Fact>
    Public Sub TabsAreMadeMovedClosedAndComeBackOnReconnect()
        ' ConnectSQLite makes a fresh database file and connection id, so only this test's tabs
        ' are counted.
        TestHost.MainForm()
        TestHost.ConnectSQLite()
        TestHost.Run(Sub()
                         Dim l_main As frmMain = g_frmMain
                         Dim l_message As String = ""
                         l_main.GetCurrentTextBox().Text = "A"
                         l_main.tsbNew.PerformClick()
                         l_main.GetCurrentTextBox().Text = "B"
                         l_main.tsbNew.PerformClick()
                         l_main.GetCurrentTextBox().Text = "C"
                         ' After typing, the tabs are A, B, C. Moving the current tab C one place
                         ' left gives A, C, B.
                         l_main.tsbLeft.PerformClick()
                         ' The order is saved at once, with no reconnect or exit needed.
                         Assert.Equal("A,C,B", SavedTabs())
                         Assert.Equal("C", l_main.GetCurrentTextBox().Text)
                         Assert.True(l_main.GetCurrentTextBox().Visible)
                         l_main.tsbRight.PerformClick()
                         ' The first click moves C from index 1 to the end (A, B, C). The second,
                         ' with C already last, leaves the order as it is.
                         l_main.tsbRight.PerformClick()
                         Assert.Equal("A,B,C", SavedTabs())
                         l_main.tabSQL.SelectedIndex = 1
                         ' Closing the selected tab B leaves A, C, and another tab's editor
                         ' becomes current and visible.
                         l_main.tsbClose.PerformClick()
                         Assert.Equal("A,C", SavedTabs())
                         Assert.True(l_main.GetCurrentTextBox().Visible)

                         ' Connecting again to the same id rebuilds the tabs from the saved rows.
                         ' Each page's first control is its editor.
                         Assert.True(l_main.ConnectToDatabase(g_database.ConnectionId.ToString, l_message), l_message)
                         Assert.Equal("A,C", String.Join(",", From l_page As TabPage In l_main.tabSQL.TabPages Select l_text = l_page.Controls(0).Text))
                         ' A restored tab takes the focus with nothing selected, so typing does not replace its SQL.
                         l_main.GetCurrentTextBox().Focus()
                         ' Lets the focus messages run before the selection is checked.
                         Application.DoEvents()
                         Assert.False(l_main.GetCurrentTextBox().ActiveTextAreaControl.SelectionManager.HasSomethingSelected)
                         l_main.tsbNew.PerformClick()
                         ' A new blank tab is saved at once, hence the trailing empty item.
                         Assert.Equal("A,C,", SavedTabs())
                     End Sub)
    End Sub

    <Fact>
    Public Sub FilesAreSavedAsChangedSavedAndOpenedIntoANewTab()
        TestHost.MainForm()
        TestHost.ConnectSQLite()
        ' DataFolder is set by the first Run, so it is read only after MainForm.
        Dim l_file As String = IO.Path.Combine(TestHost.DataFolder, "tabtests.sql")
        TestHost.Run(Sub()
                         Dim l_main As frmMain = g_frmMain
                         l_main.GetCurrentTextBox().Text = "SELECT 1"
                         AnswerFileDialog(l_file)
                         l_main.mnuFileSaveAs.PerformClick()
                         Assert.Equal("SELECT 1", IO.File.ReadAllText(l_file))
                         Assert.Equal("tabtests.sql", l_main.tabSQL.SelectedTab.Text)
                         ' The window title ends with " - " and the file's path.
                         Assert.EndsWith(" - " & l_file, l_main.Text)

                         l_main.GetCurrentTextBox().Text = "SELECT 2"
                         ' Changing the text marks the file unsaved with " *", and Save removes
                         ' the mark.
                         Assert.EndsWith(" - " & l_file & " *", l_main.Text)
                         l_main.tsbFileSave.PerformClick()
                         Assert.EndsWith(" - " & l_file, l_main.Text)

                         AnswerFileDialog(l_file)
                         ' Opening a file puts it in a new tab, so both tabs hold "SELECT 2" and
                         ' both are saved.
                         l_main.tsbFileOpen.PerformClick()
                         Assert.Equal(2, l_main.tabSQL.TabCount)
                         Assert.Equal("SELECT 2", l_main.GetCurrentTextBox().Text)
                         Assert.Equal("SELECT 2,SELECT 2", SavedTabs())
                     End Sub)
    End Sub

    <Fact>
    Public Sub ExitAsksAboutAnUnsavedFileAndCancelKeepsTheWindow()
        TestHost.MainForm()
        TestHost.ConnectSQLite()
        Dim l_file As String = IO.Path.Combine(TestHost.DataFolder, "tabtests-exit.sql")
        Dim l_question As String = ""
        TestHost.Run(Sub()
                         Dim l_main As frmMain = g_frmMain
                         AnswerFileDialog(l_file)
                         ' The tab is empty here, so the file is written empty.
                         l_main.mnuFileSaveAs.PerformClick()
                         l_main.GetCurrentTextBox().Text = "SELECT 3"
                         ' Cancel stops the exit; the question's text is kept to check that it
                         ' names the file.
                         TestHost.AnswerMessageBox(DialogResult.Cancel, Sub(text) l_question = text)
                         l_main.ExitToolStripMenuItem.PerformClick()
                         Assert.Contains(l_file, l_question)
                         Assert.True(l_main.Visible)
                         ' Still empty, because Cancel neither saved nor closed anything.
                         Assert.Equal("", IO.File.ReadAllText(l_file))
                         l_main.tsbFileSave.PerformClick()
                         Assert.Equal("SELECT 3", IO.File.ReadAllText(l_file))
                     End Sub)
    End Sub

    <Fact>
    Public Sub EditCopiesPastesAndCommentsTheSelectedLines()
        TestHost.MainForm()
        TestHost.ConnectSQLite()
        TestHost.Run(Sub()
                         Dim l_main As frmMain = g_frmMain
                         Dim l_editor As ICSharpCode.TextEditor.TextEditorControl = l_main.GetCurrentTextBox()
                         l_editor.Text = "SELECT 1" & vbCrLf & "SELECT 2" & vbCrLf & "SELECT 3"
                         l_editor.ActiveTextAreaControl.SelectionManager.SetSelection(New Point(0, 0), New Point(8, 0))
                         l_main.tsbCopy.PerformClick()
                         l_editor.ActiveTextAreaControl.Caret.Position = New Point(8, 2)
                         l_main.PasteToolStripMenuItem.PerformClick()
                         Assert.Equal("SELECT 1" & vbCrLf & "SELECT 2" & vbCrLf & "SELECT 3SELECT 1", l_editor.Text)

                         ' Two whole lines selected, with the caret at the start of the third.
                         l_editor.ActiveTextAreaControl.SelectionManager.SetSelection(New Point(0, 0), New Point(0, 2))
                         l_main.tsbComment.PerformClick()
                         Assert.Equal("--SELECT 1" & vbCrLf & "--SELECT 2" & vbCrLf & "SELECT 3SELECT 1", l_editor.Text)
                         ' Uncomment removes exactly the "--" that Comment added, restoring the
                         ' text.
                         l_main.tsbUncomment.PerformClick()
                         Assert.Equal("SELECT 1" & vbCrLf & "SELECT 2" & vbCrLf & "SELECT 3SELECT 1", l_editor.Text)
                     End Sub)
    End Sub

End Class
