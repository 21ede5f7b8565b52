''' <summary>
''' Run SQL (GO), Select All, grid editing and the exports, on SQLite and on PostgreSQL.
''' </summary>
Public Class RunSqlTests

    ''' <summary>
    ''' Application settings shared with the program; each test that changes a flag restores it in
    ''' Finally.
    ''' </summary>
    Private ReadOnly Settings As Global.QueryTool2008.My.MySettings = Global.QueryTool2008.My.MySettings.Default

    ''' <summary>
    ''' Connects to a new SQLite file or to the PostgreSQL server and gives a table (id, name, price)
    ''' holding 1 apple 1.5, 2 pear 2 and 3 plum 3.
    ''' </summary>
    Private Function Open(ByVal a_type As String) As String
        ' The SQLite connection comes with its items table already filled.
        If a_type = "SQLite" Then
            TestHost.ConnectSQLite()
            Return "items"
        End If
        ' An 8-character random suffix gives each PostgreSQL run its own table on the shared
        ' server.
        Dim l_table As String = "h7_items_" & Guid.NewGuid.ToString("N").Substring(0, 8)
        TestHost.Connect("PostgreSQL", uctConnectionsEditList.ConnectionTabs.ServerDatabase, "127.0.0.1", "postgres")
        TestHost.Run(Sub()
                         ' Creates and fills the table in one ExecuteSQL call.
                         Assert.True(g_database.ExecuteSQL("CREATE TABLE " & l_table & " (id INTEGER PRIMARY KEY, name VARCHAR(50), price NUMERIC); " & _
                                                           "INSERT INTO " & l_table & " VALUES (1, 'apple', 1.5), (2, 'pear', 2), (3, 'plum', 3)"))
                         ' Reloads the schema and the table combo, so the main window knows the
                         ' new table (Select All picks it from the combo).
                         g_database.GetSchema(g_tableColumnNames)
                         g_frmMain.LoadDatabaseTableNames()
                     End Sub)
        Return l_table
    End Function

    ''' <summary>
    ''' Types a_sql into the current tab and clicks GO.
    ''' </summary>
    Private Sub Go(ByVal a_sql As String)
        ' Puts the text into the editor of the current tab.
        TestHost.CurrentSql = a_sql
        TestHost.Run(Sub() g_frmMain.btnGo.PerformClick())
    End Sub

    Private Function Scalar(ByVal a_sql As String) As String
        Dim l_value As String = ""
        ' Reads one value through the current database, bypassing the grid.
        TestHost.Run(Sub() l_value = g_database.GetSingleValueString(a_sql))
        Return l_value
    End Function

    ''' <summary>
    ''' Answers the save dialog of an export with a new file, and its message.
    ''' </summary>
    Private Function AnswerSaveFile(ByVal a_extension As String) As String
        ' Each export gets a new file, so earlier output is never read back.
        Dim l_file As String = IO.Path.Combine(TestHost.DataFolder, Guid.NewGuid.ToString("N") & "." & a_extension)
        TestHost.Answer("DialogForm", Sub(f)
                                          ' The file name box is the editable combo of exactly
                                          ' type ComboBox; the exact type check leaves out derived
                                          ' combo types.
                                          f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = l_file
                                          f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                      End Sub)
        ' Answers the message the export shows when it finishes.
        TestHost.AnswerMessageBox(DialogResult.OK)
        Return l_file
    End Function

    <Theory>
    <InlineData("SQLite")>
    <InlineData("PostgreSQL")>
    Public Sub GoRunsASelectIntoTheGridWithItsOwnColumnsAndTheCountInTheStatus(ByVal a_type As String)
        Dim l_table As String = Open(a_type)

        ' A first query with one column, so the second must replace the grid's columns rather than
        ' reuse them.
        Go("SELECT price FROM " & l_table)
        ' A leading line break, spaces and a lower-case select are still run as a query.
        Go(vbCrLf & "  select id, name AS fruit FROM " & l_table & " WHERE id < 3 ORDER BY id")

        TestHost.Run(Sub()
                         ' WHERE id < 3 leaves ids 1 and 2.
                         Assert.Equal(2, CType(g_frmMain.dgMain.DataSource, DataTable).Rows.Count)
                         ' Row 1, column 1 is the name of id 2, under its alias fruit.
                         Assert.Equal("pear", g_frmMain.dgMain(1, 1).ToString)
                         Assert.StartsWith("2 Records  -  ", g_frmMain.lblStatus.Text)
                         Assert.True(g_frmMain.btnGo.Enabled)
                     End Sub)
    End Sub

    <Fact>
    Public Sub GoRunsOnlyTheSelectedTextWhenThatOptionIsOn()
        Dim l_old As Boolean = Settings.ExecuteSelectedTextOnly
        Dim l_table As String = Open("SQLite")
        Try
            Settings.ExecuteSelectedTextOnly = True
            ' Two statements on two lines; only the second is to be selected.
            TestHost.CurrentSql = "SELECT * FROM " & l_table & vbLf & "SELECT * FROM " & l_table & " WHERE id = 3"
            TestHost.Run(Sub()
                             g_frmMain.GetCurrentTextBox().ActiveTextAreaControl.SelectionManager.SetSelection(New Point(0, 1), New Point(50, 1))
                             g_frmMain.btnGo.PerformClick()
                             ' Only the id 3 row proves that the first line was not run.
                             Assert.Equal(1, CType(g_frmMain.dgMain.DataSource, DataTable).Rows.Count)
                         End Sub)
        Finally
            Settings.ExecuteSelectedTextOnly = l_old
        End Try
    End Sub

    <Theory>
    <InlineData("SQLite")>
    <InlineData("PostgreSQL")>
    Public Sub ABatchIsSplitOnTheSeparatorAndAFailingStatementLeavesNoneOfItApplied(ByVal a_type As String)
        Dim l_old As Boolean = Settings.UseDBTransactions
        Dim l_error As String = ""
        Dim l_table As String = Open(a_type)
        Try
            Settings.UseDBTransactions = True
            TestHost.AnswerError(Sub(t) l_error = t)
            ' The third statement repeats key 1 and fails. With transactions on, the insert of fig
            ' and the price update before it are undone too.
            Go("INSERT INTO " & l_table & " VALUES (4, 'fig', 4);" & vbCrLf & "UPDATE " & l_table & " SET price = 9 WHERE id = 1;" & vbCrLf & "INSERT INTO " & l_table & " VALUES (1, 'dup', 1);")
            Assert.Contains("dup", l_error)
            ' Still 3 rows, and id 1 keeps price 1.5.
            Assert.Equal("3", Scalar("SELECT COUNT(*) FROM " & l_table))
            Assert.Equal("1.5", Scalar("SELECT price FROM " & l_table & " WHERE id = 1"))

            ' The same batch without the failing insert; its last statement has no semicolon and
            ' still runs.
            Go("INSERT INTO " & l_table & " VALUES (4, 'fig', 4);" & vbCrLf & "UPDATE " & l_table & " SET price = 9 WHERE id = 1")
            Assert.Equal("4", Scalar("SELECT COUNT(*) FROM " & l_table))
            Assert.Equal("9", Scalar("SELECT price FROM " & l_table & " WHERE id = 1"))
            TestHost.Run(Sub()
                             ' The status shows the count of the batch's last statement, the one
                             ' row updated.
                             Assert.StartsWith("1 Records Affected  -  ", g_frmMain.lblStatus.Text)
                             ' The emptied grid takes and gives up focus as a user's click would.
                             g_frmMain.dgMain.Select()
                             g_frmMain.GetCurrentTextBox().Select()
                         End Sub)
        Finally
            Settings.UseDBTransactions = l_old
        End Try
        Assert.Empty(TestHost.UnexpectedDialogs)
    End Sub

    <Fact>
    Public Sub CommentsAreStrippedBeforeTheBatchIsSplit()
        Dim l_old1 As Boolean = Settings.StripSQLChars1
        Dim l_old2 As Boolean = Settings.StripSQLChars2
        Dim l_table As String = Open("SQLite")
        Try
            Settings.StripSQLChars1 = True
            Settings.StripSQLChars2 = True
            Go("UPDATE " & l_table & " SET price = 5 WHERE id = 1; -- first; note" & vbCrLf & "UPDATE " & l_table & " SET price = 6 WHERE id = 2 /* second; note")
            Assert.Equal("5", Scalar("SELECT price FROM " & l_table & " WHERE id = 1"))
            Assert.Equal("6", Scalar("SELECT price FROM " & l_table & " WHERE id = 2"))
        Finally
            Settings.StripSQLChars1 = l_old1
            Settings.StripSQLChars2 = l_old2
        End Try
        Assert.Empty(TestHost.UnexpectedDialogs)
    End Sub

    <Theory>
    <InlineData("SQLite")>
    <InlineData("PostgreSQL")>
    Public Sub SelectAllFillsTheGridWithTheTablePickedInTheCombo(ByVal a_type As String)
        Dim l_table As String = Open(a_type)

        TestHost.Run(Sub()
                         ' Select All uses the table name typed into the combo.
                         g_frmMain.cboTables.Text = l_table
                         g_frmMain.btnRetrieveAll.PerformClick()
                         Assert.Equal(3, CType(g_frmMain.dgMain.DataSource, DataTable).Rows.Count)
                         Assert.StartsWith("3 Records  -  ", g_frmMain.lblStatus.Text)
                     End Sub)
    End Sub

    <Theory>
    <InlineData("SQLite")>
    <InlineData("PostgreSQL")>
    Public Sub AnEditedCellIsWrittenBackWhenTheCurrentRowChanges(ByVal a_type As String)
        Dim l_old As Boolean = Settings.GridCellEditingEnabled
        Dim l_table As String = Open(a_type)
        Try
            Settings.GridCellEditingEnabled = True
            Go("SELECT * FROM " & l_table & " ORDER BY id")
            TestHost.Run(Sub()
                             Assert.False(g_frmMain.dgMain.ReadOnly)
                             ' Row 1 is id 2 (pear), because the query orders by id.
                             g_frmMain.dgMain.CurrentCell = New DataGridCell(1, 1)
                             g_frmMain.dgMain(1, 1) = "peach"
                         End Sub)
            ' While the row is still current, the edit is not yet written.
            Assert.Equal("pear", Scalar("SELECT name FROM " & l_table & " WHERE id = 2"))

            ' Leaving the row writes the edit back.
            TestHost.Run(Sub() g_frmMain.dgMain.CurrentCell = New DataGridCell(2, 1))
            Assert.Equal("peach", Scalar("SELECT name FROM " & l_table & " WHERE id = 2"))
        Finally
            Settings.GridCellEditingEnabled = l_old
        End Try
    End Sub

    <Theory>
    <InlineData("SQLite")>
    <InlineData("PostgreSQL")>
    Public Sub EachExportWritesTheRowsInItsFormatAndTheSqlRunsBackAsABatch(ByVal a_type As String)
        Dim l_old As Boolean = Settings.ExportColumnNames
        Dim l_table As String = Open(a_type)
        Dim l_comma, l_tab, l_sql As String
        Try
            Settings.ExportColumnNames = True
            ' A name holding a double quote and a backslash tests each format's escaping.
            Go("UPDATE " & l_table & " SET name = 'p""e\ar' WHERE id = 2")
            ' On two lines, as the editor gives them (LF).
            Go("SELECT *" & vbLf & "FROM " & l_table & " WHERE id < 3 ORDER BY id")
            ' Each AnswerSaveFile call queues the answers for the export that follows it.
            l_comma = AnswerSaveFile("txt")
            TestHost.Run(Sub() g_frmMain.mnuExportCommaFile.PerformClick())
            l_tab = AnswerSaveFile("txt")
            TestHost.Run(Sub() g_frmMain.mnuExportTabFile.PerformClick())
            l_sql = AnswerSaveFile("sql")
            TestHost.Run(Sub() g_frmMain.mnuExportSqlFile.PerformClick())
        Finally
            Settings.ExportColumnNames = l_old
        End Try

        ' The comma file quotes every field, doubles the embedded quote, puts the column names
        ' first and has no line break after the last row.
        Assert.Equal("""id"",""name"",""price""" & vbCrLf & """1"",""apple"",""1.5""" & vbCrLf & """2"",""p""""e\ar"",""2""", IO.File.ReadAllText(l_comma))
        ' The tab file writes fields without quotes, and the quote and backslash stay as they are.
        Assert.Equal("id" & vbTab & "name" & vbTab & "price" & vbCrLf & "1" & vbTab & "apple" & vbTab & "1.5" & vbCrLf & "2" & vbTab & "p""e\ar" & vbTab & "2", IO.File.ReadAllText(l_tab))
        ' The SQL file writes numbers bare and text in single quotes.
        Assert.StartsWith("INSERT INTO " & l_table & " (id, name, price)" & vbCrLf & "VALUES (1,'apple',1.5);", IO.File.ReadAllText(l_sql))

        Go("DELETE FROM " & l_table)
        ' The SQL file, run back through GO as a batch, gives back both rows and the name exactly.
        Go(IO.File.ReadAllText(l_sql))
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM " & l_table))
        Assert.Equal("p""e\ar", Scalar("SELECT name FROM " & l_table & " WHERE id = 2"))

        If a_type = "PostgreSQL" Then
            ' A uniqueidentifier (uuid) and a single character ("char") are quoted like text.
            Go("SELECT CAST('a0eebc99-9c0b-4ef8-bb6d-6bb9bd380a11' AS uuid) AS code, CAST('x' AS ""char"") AS mark FROM " & l_table & " WHERE id = 1")
            l_sql = AnswerSaveFile("sql")
            TestHost.Run(Sub() g_frmMain.mnuExportSqlFile.PerformClick())
            ' Both values are quoted as text, and the trailing line break is trimmed before the
            ' check.
            Assert.EndsWith("VALUES ('a0eebc99-9c0b-4ef8-bb6d-6bb9bd380a11','x');", IO.File.ReadAllText(l_sql).TrimEnd())
        End If
        ' No export or GO raised a dialog that no handler answered.
        Assert.Empty(TestHost.UnexpectedDialogs)
    End Sub

End Class
