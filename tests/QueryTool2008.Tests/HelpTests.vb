''' <summary>
''' Tests of the Help menu: the registration dialog with bad codes and with an expired trial, the
''' About box from the menu and the toolbar, and how the logo panel stays in place when the window
''' is resized. The tests change the shared globals g_installDate, g_connectionDb and g_frmMain and
''' the stored settings, then restore them in Finally blocks so later tests start from the same
''' state. Message boxes and dialogs are answered by handlers registered with TestHost before the
''' click that opens them, one handler for each box expected.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub EnterRegistrationCodeRefusesWrongAndEmptyCodesAndShowsTheTrial()
        Dim l_main As frmMain = TestHost.MainForm()
        Dim l_days As String = "", l_messages As New List(Of String)
        ' One handler is queued for each of the two message boxes; they collect the texts in the
        ' order the boxes appear.
        TestHost.AnswerMessageBox(DialogResult.OK, Sub(t) l_messages.Add(t))
        TestHost.AnswerMessageBox(DialogResult.OK, Sub(t) l_messages.Add(t))
        TestHost.Answer("frmRegister", Sub(f)
                                           Dim l_form As frmRegister = CType(f, frmRegister)
                                           ' Read as soon as the dialog opens, before any code is
                                           ' tried.
                                           l_days = l_form.lblTrialDays.Text
                                           ' Queued, so the message boxes are answered in the dialog's own loop.
                                           l_form.BeginInvoke(Sub()
                                                                  l_form.txtRegCode.Text = "ABCD-EFGH-1234"
                                                                  l_form.btnRegister.PerformClick()
                                                                  ' Only spaces are counted as no code at all.
                                                                  l_form.txtRegCode.Text = "   "
                                                                  l_form.btnRegister.PerformClick()
                                                                  ' Cancel closes the dialog, so the menu click can
                                                                  ' return.
                                                                  l_form.btnCancel.PerformClick()
                                                              End Sub)
                                       End Sub)
        TestHost.Run(Sub() l_main.mnuHelpEnterCode.PerformClick())

        ' With the install date set at this test run's first start, all 30 trial days are left.
        Assert.Equal("You have 30 trial days left", l_days)
        Assert.Equal({"Invalid Registration Code.", "Please enter a Registration Code."}, l_messages.ToArray())
        TestHost.Run(Sub()
                         ' Neither bad code registered the application, so the menu item and the
                         ' logo stay in place.
                         Assert.False(g_isAppRegistered)
                         Assert.True(l_main.mnuHelpEnterCode.Available)
                         Assert.True(l_main.pnlLogo.Visible)
                         ' Nothing was stored under the registration key.
                         Assert.Equal("", g_connectionDb(clsDatabase.AppSettings.RegKey))
                     End Sub)
    End Sub

    <Fact>
    Public Sub AnInstallDate40DaysBackOrUnreadableAtStartShowsTheTrialExpired()
        Dim l_main As frmMain = TestHost.MainForm()
        Dim l_seen As New List(Of String), l_stored As Boolean
        ' Saved so the Finally block can restore them after the second start.
        Dim l_installDate As Date = g_installDate, l_settings As clsDatabase = g_connectionDb
        ' Two handlers, one for the dialog opened from the menu and one for the dialog shown when
        ' the new main window starts.
        For i As Integer = 1 To 2
            TestHost.Answer("frmRegister", Sub(f)
                                               Dim l_form As frmRegister = CType(f, frmRegister)
                                               ' Each entry records the label text, the Cancel
                                               ' button's caption, and whether the label fits
                                               ' inside the dialog.
                                               l_seen.Add(l_form.lblTrialDays.Text & "|" & l_form.btnCancel.Text & "|" & (l_form.lblTrialDays.Bottom <= l_form.ClientSize.Height).ToString)
                                               ' Exit Application would end the process and every other close is refused, so it is hidden.
                                               f.Hide()
                                           End Sub)
        Next
        Try
            TestHost.Run(Sub()
                             ' 40 days back is past the 30-day trial.
                             g_installDate = Now.AddDays(-40)
                             l_main.mnuHelpEnterCode.PerformClick()
                             ' The expired flag is read after the dialog, then cleared, so the
                             ' second case can only come from the unreadable date.
                             l_stored = g_connectionDb.ApplicationSettingBoolean(clsDatabase.AppSettings.IsTrialExpired)
                             g_connectionDb.ApplicationSettingBoolean(clsDatabase.AppSettings.IsTrialExpired) = False
                             ' A start with an InstallDate that is not a date.
                             g_connectionDb(clsDatabase.AppSettings.InstallDate) = "not a date"
                             ' The new main window opens the connection dialog at start; it is
                             ' closed at once.
                             TestHost.Answer("frmConnections", Sub(f) f.Close())
                             ' A second main window is started and disposed; Show runs its start
                             ' code and DoEvents lets the queued dialogs run.
                             Using l_start As New frmMain()
                                 l_start.Show()
                                 Application.DoEvents()
                             End Using
                         End Sub)
        Finally
            TestHost.Run(Sub()
                             ' Restores the globals in case the second start replaced them.
                             g_frmMain = l_main
                             g_connectionDb = l_settings
                             g_installDate = l_installDate
                             ' The date is written back in the sortable "s" form with the
                             ' invariant culture.
                             g_connectionDb(clsDatabase.AppSettings.InstallDate) = l_installDate.ToString("s", Globalization.CultureInfo.InvariantCulture)
                             ' Mono enables the owner again only when a dialog closes itself.
                             l_main.Enabled = True
                             g_connectionDb.ApplicationSettingBoolean(clsDatabase.AppSettings.IsTrialExpired) = False
                         End Sub)
        End Try

        ' Both the menu path and the start with a bad date show the expired text, with Cancel
        ' captioned Exit Application.
        Assert.Equal({"Your trial period expired.|Exit Application|True", "Your trial period expired.|Exit Application|True"}, l_seen.ToArray())
        Assert.True(l_stored)
    End Sub

    <Fact>
    Public Sub AboutOpensFromTheMenuAndTheToolbarWithTitleAndVersion()
        Dim l_main As frmMain = TestHost.MainForm()
        Dim l_seen As New List(Of String)
        ' One handler for each of the two openings.
        For i As Integer = 1 To 2
            TestHost.Answer("frmAbout", Sub(f)
                                            l_seen.Add(CType(f, frmAbout).lblTitle.Text & " " & CType(f, frmAbout).lblVersion.Text)
                                            ' OK closes the box, so the next click can open it
                                            ' again.
                                            CType(f, frmAbout).btnOK.PerformClick()
                                        End Sub)
        Next
        TestHost.Run(Sub()
                         l_main.mnuHelpAbout.PerformClick()
                         l_main.tsbAbout.PerformClick()
                     End Sub)

        ' The title and version labels are joined by a space, as in the recorded entries.
        Dim l_expected As String = "Query Tool 2008 Version " & clsJALDANIX.GetAppVersion(True)
        Assert.Equal({l_expected, l_expected}, l_seen.ToArray())
        ' Also checks the version string itself: two numbers and a three-digit part.
        Assert.Matches("^Query Tool 2008 Version \d+\.\d+\.\d{3}$", l_expected)
    End Sub

    <Fact>
    Public Sub TheLogoPanelKeepsToTheRightEdgeWhenTheWindowIsResized()
        Dim l_main As frmMain = TestHost.MainForm()
        TestHost.Run(Sub()
                         Dim l_width As Integer = l_main.Width
                         ' The gap between the panel's right edge and the window's width.
                         Dim l_gap As Integer = l_width - l_main.pnlLogo.Right
                         Try
                             ' After widening by 200 the gap is unchanged, so the panel moved with
                             ' the right edge.
                             l_main.Width = l_width + 200
                             Assert.Equal(l_gap, l_main.Width - l_main.pnlLogo.Right)
                         Finally
                             ' The width is put back even when the assertion fails.
                             l_main.Width = l_width
                         End Try
                     End Sub)
    End Sub

End Class
