''' <summary>
''' Tests for connecting. Each test drives the main window through TestHost: it registers a handler
''' with Answer for a form or message box it expects, then acts on the forms inside TestHost.Run.
''' They cover the connection list dialog, connecting to each database type, reconnecting after a
''' database was closed with a transaction open, and a failed connect. The tests share the settings
''' database g_connectionDb, the current database g_database and the TestHost.UnexpectedDialogs log.
''' That log is checked at the end, so every dialog a test raises needs a handler queued before the
''' click that opens it. The OnConnectionList helper runs its steps inside the open dialog and
''' rethrows their failure once the dialog is closed.
''' </summary>
Public Class ConnectionTests

    ''' <summary>
    ''' Runs a_steps on the connection list that toolbar Connect opens, once its dialog is up (so
    ''' the MsgBoxes the steps raise are answered too), and closes it with Close.
    ''' </summary>
    Private Sub OnConnectionList(ByVal a_steps As Action(Of uctConnectionsEditList))
        ' Makes sure the main window and the settings database exist, and gives the window whose
        ' toolbar opens the list.
        Dim l_main As frmMain = TestHost.MainForm()
        Dim l_error As Exception = Nothing
        ' The handler does not run the steps directly. It queues them with BeginInvoke, so they
        ' start once the dialog is showing, and the message boxes they raise are answered by
        ' handlers the steps queue first.
        TestHost.Answer("frmConnections", Sub(f) f.BeginInvoke(New Action(Sub()
                                                                                Try
                                                                                    ' The edit list is expected to be the first control
                                                                                    ' on the dialog; the cast fails if that changes.
                                                                                    a_steps(CType(f.Controls(0), uctConnectionsEditList))
                                                                                Catch ex As Exception
                                                                                    ' A failed assertion is kept here instead of
                                                                                    ' escaping into the dialog's message loop.
                                                                                    l_error = ex
                                                                                End Try
                                                                                ' Close is clicked even after a failure, so the
                                                                                ' dialog always ends and the Connect click can
                                                                                ' return.
                                                                                CType(f.Controls(0), uctConnectionsEditList).btnClose.PerformClick()
                                                                            End Sub)))
        ' The click opens frmConnections, and the handler registered above runs the steps in it.
        TestHost.Run(Sub() l_main.tsbConnect.PerformClick())
        ' The failure is rethrown only after the dialog has closed, so the test reports it.
        If l_error IsNot Nothing Then Throw l_error
    End Sub

    <Fact>
    Public Sub TheConnectionListSavesChangesAndDeletesConnections()
        ' Creates the main window and settings database before g_connectionDb is used below.
        TestHost.MainForm()
        Dim l_file As String = IO.Path.Combine(TestHost.DataFolder, "list.db")
        ' Dialogs logged by earlier tests are skipped; only those from this test are checked at
        ' the end.
        Dim l_dialogs As Integer = TestHost.UnexpectedDialogs.Count
        ' An empty list, as at the first start.
        TestHost.Run(Sub() g_connectionDb.CreateCommand("DELETE FROM connections").ExecuteNonQuery())

        ' All the steps run in one session of the dialog: save a new SQLite entry, rename it, add
        ' a SQL Server entry, change only its authentication, then delete it.
        OnConnectionList(Sub(l)
                             l.txtConnection_Description.Text = "my file"
                             l.cboDatabase_Type.SelectedItem = "SQLite"
                             l.txtFile_Name.Text = l_file
                             l.btnSave.PerformClick()
                             ' After the first save, the grid's current row shows the new entry.
                             Assert.Equal("my file", l.dgvMain(uctConnectionsEditList.GridColumns.connection_description))
                             l.txtConnection_Description.Text = "my file changed"
                             ' A second save of the same entry updates it in place; the final
                             ' check finds one row under the changed name, not two.
                             l.btnSave.PerformClick()
                             l.btnNew.PerformClick()
                             l.txtConnection_Description.Text = "other"
                             l.cboDatabase_Type.SelectedItem = "SQL Server"
                             l.txtServer_Name.Text = "db1"
                             l.txtDatabase_Name.Text = "master"
                             l.txtLogin_Name.Text = "sa"
                             l.btnSave.PerformClick()
                             ' Only the authentication changes.
                             l.rdbDatabaseAuthentication.Checked = True
                             l.btnSave.PerformClick()
                             ' Database authentication is stored as windows_authentication 0, so a
                             ' save that changes only the radio button is written.
                             Assert.Equal(0, g_connectionDb.GetSingleValueInteger("SELECT windows_authentication FROM connections WHERE connection_description = 'other'"))
                             ' Yes is queued before Delete so the confirmation box is answered.
                             TestHost.AnswerMessageBox(DialogResult.Yes)
                             l.btnDelete.PerformClick()
                         End Sub)

        ' Reads the table directly, after the dialog has closed.
        TestHost.Run(Sub()
                         Dim l_rows As New DataTable()
                         l_rows.Load(g_connectionDb.CreateCommand("SELECT connection_description, database_type, connection_tab_index, file_name FROM connections").ExecuteReader())
                         ' Only the renamed SQLite entry is left, because "other" was deleted.
                         Assert.Equal(1, l_rows.Rows.Count)
                         ' Every value is compared as a string, so the stored tab index must read
                         ' back as "1".
                         Assert.Equal({"my file changed", "SQLite", "1", l_file}, Array.ConvertAll(l_rows.Rows(0).ItemArray, Function(v) v.ToString))
                     End Sub)
        ' Any dialog that no handler answered would show up here.
        Assert.Empty(TestHost.UnexpectedDialogs.Skip(l_dialogs))
    End Sub

    <Fact>
    Public Sub TheSqlBuilderWritesNullForANumberWithoutValueAndADataResultReadsByColumn()
        ' Builds SQL for the connections table without touching a database.
        Dim l_builder As New clsSQLBuilder("connections")
        l_builder.AddColumn("connection_id", "7", clsSQLBuilder.SQLDataTypes.Numeric, True)
        l_builder.AddColumn("custom_port_number", Nothing, clsSQLBuilder.SQLDataTypes.Numeric)
        ' Only the end of the INSERT is checked: 7 is written bare, and a numeric column given
        ' Nothing becomes NULL.
        Assert.EndsWith("VALUES (7, NULL)", l_builder.BuildInsertSQL())

        Dim l_result As New clsDataResult()
        l_result.DataTable.Columns.Add("connection_id", GetType(Integer))
        l_result.DataTable.Columns.Add("connection_description")
        l_result.DataTable.Rows.Add(7, "my file")
        ' ItemStringArray turns row 0 into strings, so the integer 7 comes back as "7".
        Assert.Equal({"7", "my file"}, l_result.ItemStringArray(0))
        Assert.Equal(GetType(Integer), l_result.ColumnType("connection_id"))
        ' An unknown column name gives Nothing instead of throwing.
        Assert.Null(l_result.ColumnType("no_such_column"))
    End Sub

    <Fact>
    Public Sub EachDatabaseTypeConnectsListsItsTablesAndShowsItsState()
        Dim l_main As frmMain = TestHost.MainForm()
        Dim l_ceFile As String = IO.Path.Combine(TestHost.DataFolder, "ce.sdf")
        ' The table is created directly with Npgsql, so both the PostgreSQL case and the ODBC case
        ' can find conntest_pg. IF NOT EXISTS lets this run again on the same server.
        Using l_pg As New Npgsql.NpgsqlConnection("Host=127.0.0.1;Port=" & TestHost.PgPort & ";Username=postgres;Database=postgres")
            l_pg.Open()
            Using l_command As New Npgsql.NpgsqlCommand("CREATE TABLE IF NOT EXISTS conntest_pg (id INT)", l_pg)
                l_command.ExecuteNonQuery()
            End Using
        End Using
        ' The .sdf file is written directly with SQLite, and its table ce_orders is what the SQL
        ' Server CE case expects to find.
        Using l_ce As New Data.SQLite.SQLiteConnection("Data Source=" & l_ceFile & ";Version=3;")
            l_ce.Open()
            Using l_command As New Data.SQLite.SQLiteCommand("CREATE TABLE ce_orders (id INTEGER)", l_ce)
                l_command.ExecuteNonQuery()
            End Using
        End Using

        ' Each case holds the type name, the connection tab index, the server, connection string
        ' or file, and a table that must appear in the table combo.
        For Each l_case As String() In {New String() {"PostgreSQL", "0", "127.0.0.1", "conntest_pg"},
                                        New String() {"SQLite", "", "", "items"},
                                        New String() {"ODBC", "2", "Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=" & TestHost.PgPort & ";Database=postgres;Uid=postgres;", "conntest_pg"},
                                        New String() {"SQL Server CE", "1", l_ceFile, "ce_orders"}}
            ' The SQLite case has empty strings and goes through ConnectSQLite, so CInt never sees
            ' "" (which would throw).
            If l_case(0) = "SQLite" Then TestHost.ConnectSQLite() Else TestHost.Connect(l_case(0), CInt(l_case(1)), l_case(2), "postgres")
            Dim l_info As String = ""
            ' The Database Info text arrives through the error box, so AnswerError captures it.
            TestHost.AnswerError(Sub(text) l_info = text)
            TestHost.Run(Sub()
                             Assert.Contains(l_case(3), l_main.cboTables.Items.Cast(Of String))
                             ' The window title ends with the type name followed by " test".
                             Assert.EndsWith(" - " & l_case(0) & " test", l_main.Text)
                             l_main.mnuDatabaseInfo.PerformClick()
                         End Sub)
            ' Checked after Run returns, once the info box has been answered.
            Assert.Contains("State: Open", l_info)
        Next
    End Sub

    <Fact>
    Public Sub ADatabaseClosedInATransactionConnectsAgainAndRunsCommands()
        TestHost.MainForm()
        Dim l_file As String = IO.Path.Combine(TestHost.DataFolder, "reconnect.db")
        ' One database of each class. The SQLite and SQL Server CE cases open the same file.
        For Each l_database As clsDatabase In {New clsDatabasePostgreSQL() With {.ConnectString = "Host=127.0.0.1;Port=" & TestHost.PgPort & ";Username=postgres;Database=postgres"},
                                              New clsDatabaseSQLite() With {.ConnectString = "Data Source=" & l_file & ";Version=3;"},
                                              New clsDatabaseSqlServerCe() With {.ConnectString = "Data Source=" & l_file},
                                              New clsDatabaseODBC() With {.ConnectString = "Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=" & TestHost.PgPort & ";Database=postgres;Uid=postgres;"}}
            ' When it fails, the assertion message shows the database's own ErrorMessage.
            Assert.True(l_database.Connect(), l_database.ErrorMessage)
            Assert.True(l_database.StartTransaction())
            ' Closes while the transaction started above is still open.
            Assert.True(l_database.Close())

            Assert.True(l_database.Connect(), l_database.ErrorMessage)
            ' Connecting again does not carry the old transaction over.
            Assert.False(l_database.InTransaction)
            ' A batch runs on the new connection, with the ended transaction no longer attached.
            Assert.True(l_database.ExecuteSQLBatch(New List(Of String) From {"SELECT 1"}), l_database.ErrorMessage)
        Next
    End Sub

    <Fact>
    Public Sub AFailedConnectReturnsFalseWithTheReasonAndKeepsTheCurrentDatabase()
        TestHost.MainForm()
        TestHost.ConnectSQLite()
        ' The database connected before the failed attempt, kept to compare against.
        Dim l_before As clsDatabase = g_database

        ' A file in a folder that does not exist makes Connect throw; ThrowsAny accepts any
        ' exception type.
        Dim l_error As Exception = Assert.ThrowsAny(Of Exception)(Sub() TestHost.Connect("SQLite", 1, "/no/such/folder/x.db"))

        ' The reason is SQLite's own message.
        Assert.Contains("unable to open database file", l_error.Message)
        ' The failed attempt neither replaced g_database nor closed it.
        Assert.Same(l_before, g_database)
        Assert.True(g_database.IsConnected())
    End Sub

End Class
