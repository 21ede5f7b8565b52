''' <summary>
''' Checks what the first start, made by TestHost.MainForm, leaves behind. The settings database
''' file exists in the data folder with schema version 2, its two indexes and a working sequence.
''' The install date is today, the application is unregistered, and the main window is visible, has
''' the application title and offers Enter Code.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesTheSettingsDatabaseAndShowsTheMainWindow()
        Dim l_main As frmMain = TestHost.MainForm()

        TestHost.Run(Sub()
                         Assert.True(IO.File.Exists(IO.Path.Combine(TestHost.DataFolder, "QueryTool2008", "QueryTool2008.db")))
                         Assert.Equal(2, g_connectionDb.GetSingleValueInteger("SELECT setting_value FROM application_settings WHERE setting_name = 'database_version'", -1, False))
                         Assert.Equal(2, g_connectionDb.GetSingleValueInteger("SELECT COUNT(*) FROM sqlite_master WHERE type = 'index' AND name IN ('IDX_CONNECTIONS_ID', 'IDX_TABS_ID')", -1, False))
                         Assert.True(g_connectionDb.GetNextSequence("connection_id") > 0)
                         Assert.Equal(Today, g_installDate.Date)
                         Assert.False(g_isAppRegistered)
                         Assert.True(l_main.Visible)
                         Assert.StartsWith(clsJALDANIX.GetAppTitle(), l_main.Text)
                         Assert.True(l_main.mnuHelpEnterCode.Available)
                     End Sub)
    End Sub

End Class
