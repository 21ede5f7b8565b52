''' <summary>
''' Runs a file of SQL statements against the connected database, with the batch rules of the main
''' form's GO button.
''' </summary>
Public Class frmBulkSqlExecute

    Private Sub frmBulkSqlExecute_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' g_frmMain must already be set when this form loads, since its icon is copied from the
        ' main form.
        Me.Icon = g_frmMain.Icon
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim l_fileName As String

        Try
            l_fileName = clsFile.GetOpenFileName(My.Settings.LastPath, "", "sql", "SQL Files (*.sql)|*.sql|All files (*.*)|*.*", Me)
            ' An empty name from the dialog leaves the previously chosen file in place.
            If l_fileName <> "" Then txtFileName.Text = l_fileName

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnBrowse_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        Dim l_sql As String
        Dim l_recordCount As Long

        Try
            ' A missing connection or file only shows a hint in the label, without raising an
            ' error.
            If g_database Is Nothing OrElse Not clsFile.FileExists(txtFileName.Text) Then
                lblResult.Text = "Please connect to a database and choose a SQL file."
                Exit Sub
            End If

            l_sql = clsFile.ReadFile(txtFileName.Text)
            lblResult.Text = "Executing..."
            ' This lets the label repaint before the batch runs.
            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True
            ' Only success or failure is reported; the record count filled in here is not shown.
            If g_frmMain.bExecuteBatchSQL(l_sql, l_recordCount) Then
                lblResult.Text = "The SQL file was executed."
            Else
                lblResult.Text = "The SQL file was not executed."
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnExecute_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            ' Finally also runs after the early Exit Sub and after an exception, so the wait
            ' cursor is always cleared.
            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
