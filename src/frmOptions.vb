' Shows the stored application settings for editing and writes them back on confirmation. When the
' form opens, each setting is copied into its checkbox or the separator text box. OK copies the
' controls back into My.Settings, saves, and closes. Cancel closes without touching the settings.
' Any exception goes to ErrorHandlerPrivate with the handler's name.
Imports System.Drawing.Printing

Public Class frmOptions

    ''' <summary>
    ''' Each setting loaded here has a matching assignment in btnOK_Click, so a new option needs a
    ''' line in both places.
    ''' </summary>
    Private Sub frmOptions_PostOpen() Handles Me.PostOpen

        Try
            chkUseDBTransactions.Checked = My.Settings.UseDBTransactions
            chkAutoDBConnect.Checked = My.Settings.AutoDatabaseConnect
            chkCharacterStrip1.Checked = My.Settings.StripSQLChars1
            chkCharacterStrip2.Checked = My.Settings.StripSQLChars2
            chkGridCellEditing.Checked = My.Settings.GridCellEditingEnabled
            chkExecuteSelectedTextOnly.Checked = My.Settings.ExecuteSelectedTextOnly
            txtSQLSeparator.Text = My.Settings.SQLSeparatorText
            chkExportColumnNames.Checked = My.Settings.ExportColumnNames
            chkFormatDateTimeColumns.Checked = My.Settings.FormatDateTimeFields

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "_PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Try
            ' The settings are left unchanged, so any edits made on the form's controls are
            ' discarded.
            Me.Close()

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "btnCancel_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try

            My.Settings.UseDBTransactions = chkUseDBTransactions.Checked
            My.Settings.AutoDatabaseConnect = chkAutoDBConnect.Checked
            My.Settings.StripSQLChars1 = chkCharacterStrip1.Checked
            My.Settings.StripSQLChars2 = chkCharacterStrip2.Checked
            My.Settings.GridCellEditingEnabled = chkGridCellEditing.Checked
            My.Settings.SQLSeparatorText = txtSQLSeparator.Text
            My.Settings.ExportColumnNames = chkExportColumnNames.Checked
            My.Settings.ExecuteSelectedTextOnly = chkExecuteSelectedTextOnly.Checked
            My.Settings.FormatDateTimeFields = chkFormatDateTimeColumns.Checked
            ' Save stores the values just assigned before the form closes.
            My.Settings.Save()

            'close the form
            Me.Close()

        Catch exp As Exception
            ' If an assignment or Save throws, Close is skipped and the form stays open.
            ErrorHandlerPrivate(exp, "btnOK_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

End Class
