''' <summary>
''' The Tools menu and the SQL builder: Record Count, SQL [F2], Options and Bulk SQL Execute, each
''' opened from frmMain as a user opens it.
''' </summary>
Public Class ToolsTests

    ''' <summary>
    ''' Answers the record count once it has ended (the count pumps messages, so the answer can come
    ''' while it still runs).
    ''' </summary>
    Private Sub AnswerCounted(ByVal a_check As Action(Of frmRecordCount))
        ' A matched answer is removed when it runs. While the count still runs, the answer
        ' registers itself again, so the next 50 ms tick tries again. It finishes only once
        ' btnStop reads "Refresh".
        TestHost.Answer("frmRecordCount", Sub(f)
                                              Dim l_form As frmRecordCount = CType(f, frmRecordCount)
                                              If l_form.btnStop.Text <> "Refresh" Then
                                                  AnswerCounted(a_check)
                                              Else
                                                  a_check(l_form)
                                                  l_form.btnClose.PerformClick()
                                              End If
                                          End Sub)
    End Sub

    ''' <summary>
    ''' Rows are given as "name=count" using the formatted cell values, so a count shows as the user
    ''' sees it.
    ''' </summary>
    Private Function GridRows(ByVal a_grid As DataGridView) As List(Of String)
        Dim l_rows As New List(Of String)
        For Each l_row As DataGridViewRow In a_grid.Rows
            l_rows.Add(l_row.Cells(0).FormattedValue.ToString & "=" & l_row.Cells(1).FormattedValue.ToString)
        Next
        Return l_rows
    End Function

    <Fact>
    Public Sub RecordCountListsEveryTableWithItsCountAndTheTotal()
        Dim l_rows As List(Of String) = Nothing
        TestHost.ConnectSQLite()

        TestHost.Run(Sub()
                         ' other gets one row, so the expected rows are items=3, other=1 and a
                         ' total of 4.
                         g_database.ExecuteSQL("INSERT INTO other VALUES (1)")
                         AnswerCounted(Sub(f) l_rows = GridRows(f.dgvMain))
                         ' The click blocks until the dialog closes, and the answer runs inside
                         ' it.
                         g_frmMain.mnuToolsRecordCount.PerformClick()
                     End Sub)

        ' The total row comes last.
        Assert.Equal(New String() {"items=3", "other=1", "** Total Records **=4"}, l_rows.ToArray)
    End Sub

    <Fact>
    Public Sub RecordCountStopLeavesTheRestUncountedAndNoTotal()
        Dim l_rows As List(Of String) = Nothing
        TestHost.ConnectSQLite()

        TestHost.Run(Sub()
                         ' 300 tables make the count last long enough for Stop to land before it
                         ' ends.
                         For i As Integer = 1 To 300
                             g_database.ExecuteSQL("CREATE TABLE t" & i & " (x INTEGER)")
                         Next
                         g_tableColumnNames.Clear()
                         ' Refills the program's schema list from the database, so it holds the
                         ' new tables.
                         g_database.GetSchema(g_tableColumnNames)
                         TestHost.Answer("frmRecordCount", Sub(f)
                                                               ' Stop is clicked as soon as the dialog shows; then
                                                               ' the helper waits for the count to end.
                                                               CType(f, frmRecordCount).btnStop.PerformClick()
                                                               AnswerCounted(Sub(l_form) l_rows = GridRows(l_form.dgvMain))
                                                           End Sub)
                         g_frmMain.mnuToolsRecordCount.PerformClick()
                     End Sub)

        ' 302 rows are items, other and t1 to t300, with no total row; the last table is listed as
        ' "-", not counted.
        Assert.Equal(302, l_rows.Count)
        Assert.Equal("t300=-", l_rows(301))
        Assert.DoesNotContain("** Total Records **", String.Join(" ", l_rows))
    End Sub

    ''' <summary>
    ''' Selects a row and double-clicks it, as the grid raises it for a mouse double-click.
    ''' </summary>
    Private Sub DoubleClickRow(ByVal a_grid As uctDataGridView, ByVal a_row As Integer)
        a_grid.SelectRow(a_row)
        ' OnCellMouseDoubleClick is protected, so reflection calls it with column 0, row a_row and
        ' a two-click left button.
        GetType(DataGridView).GetMethod("OnCellMouseDoubleClick", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance) _
            .Invoke(a_grid, New Object() {New DataGridViewCellMouseEventArgs(0, a_row, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))})
    End Sub

    <Fact>
    Public Sub SqlBuilderInsertsTablesColumnsAndKeywordsAtTheCaretAndSaveAndCloseReturnsTheText()
        Dim l_opened As String = ""
        ' Takes a baseline, so the test fails if the builder shows any dialog no answer expected.
        Dim l_dialogs As Integer = TestHost.UnexpectedDialogs.Count
        TestHost.ConnectSQLite()
        TestHost.CurrentSql = "SELECT " & vbCrLf & "ORDER BY 1"

        TestHost.Run(Sub()
                         Dim l_textBox = g_frmMain.GetCurrentTextBox()
                         ' Offset 7 is just after "SELECT " on the first line, where inserts must
                         ' land.
                         l_textBox.ActiveTextAreaControl.Caret.Position = l_textBox.Document.OffsetToPosition(7)
                         TestHost.Answer("frmSqlBuilder", Sub(f)
                                                              Dim l_form As frmSqlBuilder = CType(f, frmSqlBuilder)
                                                              l_opened = l_form.txtSQL.Text
                                                              l_form.btnSQL3_2.PerformClick()
                                                              ' Row 1 of dgvTables is other, so dgvColumns then
                                                              ' lists its column x.
                                                              l_form.dgvTables.SelectRow(1)
                                                              DoubleClickRow(l_form.dgvColumns, 0)
                                                              l_form.btnSQL1_3.PerformClick()
                                                              DoubleClickRow(l_form.dgvTables, 1)
                                                              l_form.btnReturn.PerformClick()
                                                          End Sub)
                         g_frmMain.btnSql.PerformClick()
                     End Sub)

        Assert.Equal("SELECT " & vbCrLf & "ORDER BY 1", l_opened)
        ' The final text shows the pieces were inserted at the caret in click order, with the
        ' second line untouched.
        Assert.Equal("SELECT MIN(other.x) FROM other" & vbCrLf & "ORDER BY 1", TestHost.CurrentSql)
        Assert.Equal(l_dialogs, TestHost.UnexpectedDialogs.Count)
    End Sub

    <Fact>
    Public Sub OptionsSaveTheSeparatorThatTheNextBatchSplitsOn()
        ' My.Settings is saved under DataFolder and shared by every later test, so the old
        ' separator is restored in Finally.
        Dim l_old As String = QueryTool2008.My.MySettings.Default.SQLSeparatorText
        TestHost.ConnectSQLite()
        Try
            TestHost.Run(Sub()
                             TestHost.Answer("frmOptions", Sub(f)
                                                               CType(f, frmOptions).txtSQLSeparator.Text = "#"
                                                               ' Cancel must discard "#".
                                                               CType(f, frmOptions).btnCancel.PerformClick()
                                                           End Sub)
                             g_frmMain.mnuToolsOptions.PerformClick()
                             Assert.Equal(l_old, QueryTool2008.My.MySettings.Default.SQLSeparatorText)

                             TestHost.Answer("frmOptions", Sub(f)
                                                               CType(f, frmOptions).txtSQLSeparator.Text = "|"
                                                               CType(f, frmOptions).btnOK.PerformClick()
                                                           End Sub)
                             g_frmMain.mnuToolsOptions.PerformClick()
                             ' Reloading from the stored settings shows that OK saved the value,
                             ' not just set it in memory.
                             QueryTool2008.My.MySettings.Default.Reload()
                             Assert.Equal("|", QueryTool2008.My.MySettings.Default.SQLSeparatorText)
                         End Sub)
            ' The other table starts empty, so a count of 2 shows the batch was split on "|" into
            ' two statements.
            TestHost.CurrentSql = "INSERT INTO other VALUES (1)|INSERT INTO other VALUES (2)"
            TestHost.Run(Sub()
                             g_frmMain.btnGo.PerformClick()
                             Assert.Equal(2, g_database.GetSingleValueInteger("SELECT COUNT(*) FROM other", -1, False))
                         End Sub)
        Finally
            TestHost.Run(Sub()
                             QueryTool2008.My.MySettings.Default.SQLSeparatorText = l_old
                             QueryTool2008.My.MySettings.Default.Save()
                         End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a_file through Tools > Bulk SQL Execute and returns the outcome the dialog shows.
    ''' </summary>
    Private Function BulkExecute(ByVal a_file As String) As String
        Dim l_result As String = ""
        TestHost.Run(Sub()
                         TestHost.Answer("frmBulkSqlExecute", Sub(f)
                                                                  Dim l_form As frmBulkSqlExecute = CType(f, frmBulkSqlExecute)
                                                                  l_form.txtFileName.Text = a_file
                                                                  ' Clicked once this answer has returned, so an error dialog it shows is answered too.
                                                                  l_form.BeginInvoke(New MethodInvoker(Sub()
                                                                                                           l_form.btnExecute.PerformClick()
                                                                                                           ' The outcome is read before Close disposes the
                                                                                                           ' label.
                                                                                                           l_result = l_form.lblResult.Text
                                                                                                           l_form.btnClose.PerformClick()
                                                                                                       End Sub))
                                                              End Sub)
                         g_frmMain.mnuToolsBulkExecute.PerformClick()
                     End Sub)
        Return l_result
    End Function

    <Fact>
    Public Sub BulkSqlExecuteAppliesAFileOfInsertsOrNoneOfItWhenAStatementFails()
        ' Transactions make a failing file roll back as a whole.
        Dim l_old As Boolean = QueryTool2008.My.MySettings.Default.UseDBTransactions
        ' Each test gets its own database path, so the .sql file name is unique too.
        Dim l_file As String = TestHost.ConnectSQLite() & ".sql"
        Dim l_error As String = ""
        Try
            ' Set only in memory and never saved, so restoring it in Finally is enough.
            QueryTool2008.My.MySettings.Default.UseDBTransactions = True
            ' Written as an SQL export writes under Mono: UTF-8 with a byte order mark.
            IO.File.WriteAllText(l_file, "INSERT INTO other (x)" & vbCrLf & "VALUES (1);" & vbCrLf & "INSERT INTO other (x)" & vbCrLf & "VALUES (2);", New Text.UTF8Encoding(True))
            ' Statements spanning two lines with a byte order mark still run: 1 and 2 are
            ' inserted.
            Assert.Equal("The SQL file was executed.", BulkExecute(l_file))

            ' The second insert names a table that does not exist, so the whole file fails.
            IO.File.WriteAllText(l_file, "INSERT INTO other VALUES (3);" & vbCrLf & "INSERT INTO missing VALUES (4);")
            TestHost.AnswerError(Sub(text) l_error = text)
            Assert.Equal("The SQL file was not executed.", BulkExecute(l_file))
            Assert.Contains("missing", l_error)

            ' A sum of 3 (1 + 2) shows that the 3 from the failed file was rolled back; otherwise
            ' it would be 6.
            TestHost.Run(Sub() Assert.Equal(3, g_database.GetSingleValueInteger("SELECT SUM(x) FROM other", -1, False)))
        Finally
            QueryTool2008.My.MySettings.Default.UseDBTransactions = l_old
        End Try
    End Sub

End Class
