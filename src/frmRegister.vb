''' <summary>
''' Registration dialog that works out the trial days left from the stored install date and lets the
''' user enter a registration code. When the trial has run out, it records that in the connection
''' database settings. The form refuses every close until a button handler sets m_okToClose. Cancel
''' then closes the dialog or, after expiry, ends the whole application. A valid code is saved
''' encrypted in user settings and, as entered, in the database setting. The handler then sets the
''' registered flag and hides the main form's registration controls.
''' </summary>
Public Class frmRegister
    Inherits frmBase

#Region "Declarations"
    ''' <summary>
    ''' Set by Load. It decides whether Cancel closes only this form or exits the application.
    ''' </summary>
    Private m_trialPeriodExpired As Boolean = False
    ''' <summary>
    ''' FormClosing cancels every close until a button sets this flag, so closing through the window
    ''' frame is refused.
    ''' </summary>
    Private m_okToClose As Boolean = False
#End Region

#Region "Form Control Events"
    Private Sub frmRegister_FormClosing( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        Try

            If m_okToClose = False Then
                e.Cancel = True
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormClosing", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub frmRegister_Load( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles Me.Load
        Try

            Dim iDaysLeft As Integer

            Icon = modApplication.g_frmMain.Icon
            ' Mono makes a form without a ControlBox shorter than its designer's ClientSize.
            ClientSize = New Size(465, 127)

            'For now the trial period is 30 days
            iDaysLeft = 30 - DateDiff(DateInterval.Day, modApplication.g_installDate, Now)

            ' Example: installed 10 days ago gives 20 days left. Installed 31 days ago gives -1,
            ' which counts as expired. An install date 2 days in the future gives 32, which also
            ' counts as expired. Day 30 gives 0, which still passes. The stored flag is OR'd in,
            ' so once it is set the trial stays expired whatever the dates say.
            If iDaysLeft > 30 OrElse iDaysLeft < 0 OrElse modApplication.g_connectionDb.ApplicationSettingBoolean(clsDatabase.AppSettings.IsTrialExpired) Then
                ' Saves the expiry so that the check above keeps failing on later runs.
                modApplication.g_connectionDb.ApplicationSettingBoolean(clsDatabase.AppSettings.IsTrialExpired) = True
                m_trialPeriodExpired = True
                btnCancel.Text = "Exit Application"
                lblTrialDays.Text = "Your trial period expired."
                ' Leaves the expiry text in place and skips the days-left message below.
                Exit Sub
            End If

            m_trialPeriodExpired = False
            If iDaysLeft = 1 Then
                lblTrialDays.Text = "You have 1 trial day left"
            Else
                lblTrialDays.Text = "You have " & iDaysLeft.ToString & " trial days left"
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
#End Region

#Region "Button Click Events"
    Private Sub btnCancel_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles btnCancel.Click
        Try
            ' Set before closing so that FormClosing does not cancel the close.
            m_okToClose = True
            If m_trialPeriodExpired Then
                ' Application.Exit asks every form to close; End then stops the process at once.
                Application.Exit()
                End
            End If
            Me.Close()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnCancel_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    Private Sub btnRegister_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles btnRegister.Click
        Try
            Dim strKey As String
            Dim serialGen As clsSerialNumberGenerator

            ' Surrounding spaces are removed. A blank entry only shows a message and leaves the
            ' dialog open.
            strKey = txtRegCode.Text.Trim()

            If strKey.Length = 0 Then
                MsgBox("Please enter a Registration Code.", MsgBoxStyle.Information, clsJALDANIX.GetAppTitle)
                Exit Sub
            End If

            serialGen = New clsSerialNumberGenerator()
            ' Whether a code is valid is decided entirely by clsSerialNumberGenerator.
            If serialGen.IsSerialNumberValid(strKey) Then
                My.Settings.RegKey = clsCrypto.EncryptDecrypt(strKey)
                My.Settings.Save()
                g_connectionDb(clsDatabase.AppSettings.RegKey) = strKey
                g_isAppRegistered = True
                g_frmMain.HideRegistrationControls()
                MsgBox("Application successfully registered.  Thank you for purchasing the Query Tool.", MsgBoxStyle.Information, clsJALDANIX.GetAppTitle)
                ' Set before Close so that FormClosing lets the form shut.
                m_okToClose = True
                Me.Close()
            Else
                ' The form stays open and m_okToClose stays unchanged, so the user can retry or
                ' cancel.
                MsgBox("Invalid Registration Code.", MsgBoxStyle.Information, clsJALDANIX.GetAppTitle)
                txtRegCode.Focus()
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnRegister_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    Private Sub lnkVelredex_LinkClicked( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
            Handles lnkVelredex.LinkClicked
        Try
            ' Opens the product web page through the shared helper. Any error goes to the common
            ' handler.
            clsJALDANIX.OpenURL("http://www.software.example/query_tool/query_tool.htm")
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "lnkVelredex_LinkClicked", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
#End Region

End Class
