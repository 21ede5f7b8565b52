Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports System.IO
Imports Npgsql
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Document


Partial Public Class frmMain
    Inherits frmBase

    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents mnuHelpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpEnterCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLogoBackground As System.Windows.Forms.Label

    Private Enum ExportType
        Clipboard = 0
        File = 1
    End Enum

    Private Enum DelimiterType
        TabDelimited = 0
        CommaDelimited = 1
        SQLDelimited = 2
    End Enum

    ''' <summary>
    ''' Verify that all tabs are saved.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CheckSaveTabs() As Boolean

        Try
            ' Asks about every tab whose editor has a file name and unsaved changes. It returns
            ' False when the user cancels or an error occurs.
            For i As Integer = 0 To tabSQL.TabCount - 1
                For Each ctrl As Control In tabSQL.TabPages(i).Controls
                    If TypeOf ctrl Is TextEditorControl Then
                        ' A Tag that is Nothing or not a clsSQLTextboxTag raises an error here,
                        ' which ends in the handler below and returns False.
                        Dim tag As clsSQLTextboxTag = CType(ctrl.Tag, clsSQLTextboxTag)
                        Dim filename As String = tag.FileName
                        ' Untitled tabs have an empty file name and are never prompted. Nothing
                        ' compares equal to "" here, so they are skipped as well.
                        If filename <> "" Then
                            If tag.IsFileModified = True Then
                                tabSQL.SelectedIndex = i
                                Select Case MsgBox("Save Changes to the file [" & filename & "]?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Data Changed")
                                    Case MsgBoxResult.Yes
                                        'YES, Save it.
                                        Call mnuFileSave_Click(mnuFileSave, Nothing)

                                    ' No leaves the file unsaved and moves on to the next tab.
                                    Case MsgBoxResult.No

                                    ' Cancel stops at once, so later tabs are not asked about.
                                    Case MsgBoxResult.Cancel
                                        Return False
                                End Select
                            End If
                        End If
                    End If
                Next
            Next i
            Return True
        Catch exp As Exception
            ErrorHandlerPrivate(exp, "CheckSaveTabs", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            ' A failure returns the same result as a cancel.
            Return False

        End Try

    End Function
    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click

        Try

            Dim frm As New frmOptions()
            ' ShowDialog blocks until the options form closes. A modal form is not disposed on
            ' close, so it is disposed here.
            frm.ShowDialog(Me)
            frm.Dispose()

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuToolsOptions_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' Loads the tables found in the database to the
    ''' combo control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadDatabaseTableNames()

        Try
            'refresh the tables list
            cboTables.SelectedIndex = -1
            cboTables.Items.Clear()
            ' Without a table map the list stays empty after the clear.
            If g_tableColumnNames IsNot Nothing Then
                cboTables.Items.AddRange(g_tableColumnNames.AllKeys)
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "LoadDatabaseTableNames", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub
    Public Sub SetDataModified(ByRef a_tag As clsSQLTextboxTag)      'byref so that contents can be changed in this function ONLY.

        Try
            a_tag.IsDataModified = True
            ' Untitled tabs only get the data flag. The file flag is tracked only for tabs with a
            ' file name.
            If a_tag.FileName <> "" Then
                ' SetFormText runs only when the flag first turns on, not on every later edit.
                If a_tag.IsFileModified = False Then
                    a_tag.IsFileModified = True 'also, set the file modified flag
                    SetFormText()
                End If
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "SetDataModified", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' The edit menu items forward to the toolbar handlers so both use one code path.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call tsbCut_Click(tsbCut, Nothing)
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call tsbCopy_Click(tsbCopy, Nothing)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call tsbPaste_Click(tsbPaste, Nothing)
    End Sub

    Private Sub mnuDatabaseInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' With no database open, nothing is shown.
            If g_database IsNot Nothing Then
                Dim DBInfo As String = g_database.GetDatabaseInformation()
                ' No exception is passed, and InformationMode shows DBInfo under its own title.
                ErrorHandlerPrivate(Nothing, "GetDatabaseInformation", True, DBInfo, clsJALDANIX.ErrorModes.InformationMode, "Database Connection Information")
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuDatabaseInfo_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    Private Sub lnkVelredex_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Try

            clsJALDANIX.OpenURL("http://www.toolmaker.example")

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "lnkVelredex_LinkClicked", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try


    End Sub

    ''' <summary>
    ''' Keeps the logo panel against the right edge but never lets it move left past the Retrieve
    ''' First 100 button. On a narrow form it runs past the right edge instead.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim regLeft As Integer
            Dim minLeft As Integer
            Dim ypos As Integer = 13
            ' With a 4-pixel resize border, padding is 17. An 800-wide form with a 200-wide panel
            ' gives a left of 583, and the minimum is the button's right edge plus 8.
            Dim padding As Integer = ypos + SystemInformation.HorizontalResizeBorderThickness

            'determine where the Registration panel can be left at
            regLeft = Me.Width - pnlLogo.Width - padding

            'determine the minimum location that the registration panel can be left at - right of the Retrieve First 100 button
            minLeft = btnRetrieveFirst100.Left + btnRetrieveFirst100.Width + (padding \ 2)

            'make sure the registration isn't less than the minimum
            If regLeft < minLeft Then regLeft = minLeft

            'set it!
            pnlLogo.Left = regLeft

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "frmMain_Resize", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    Private Sub mnuHelpEnterCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim frm As New frmRegister()
            frm.ShowDialog(Me)
            frm.Dispose()
            frm = Nothing

            ' The flag is read after the dialog closes. If registration did not succeed, the
            ' controls stay visible.
            If g_isAppRegistered Then
                Call HideRegistrationControls()
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuHelpEnterCode_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' Hides the menu entry, its separator, the logo panel and its backing label. Nothing here
    ''' shows them again.
    ''' </summary>
    Public Sub HideRegistrationControls()

        Try
            mnuHelpSeparator1.Visible = False
            mnuHelpEnterCode.Visible = False
            pnlLogo.Visible = False
            lblLogoBackground.Visible = False

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "HideRegistrationControls", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

End Class
