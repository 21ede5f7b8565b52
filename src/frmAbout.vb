' Fills an about dialog on load with the application title, a version line and, when the app is
' registered, a thank-you message, then closes it on OK. The two link labels hand their targets to
' clsJALDANIX.OpenURL. The Load and OK handlers pass any exception to ErrorHandlerPrivate along
' with their own routine name.
#Region "Imports Statements"

Imports Npgsql
Imports System.Data.SqlServerCe

#End Region

Partial Public Class frmAbout

#Region "Events"

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            Me.Close()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnOK_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            lblTitle.Text = g_appTitle
            lblVersion.Text = "Version " & clsJALDANIX.GetAppVersion(True)

            ' Unregistered runs keep the label's designer text and font, so only registration
            ' replaces both.
            If g_isAppRegistered = True Then
                lblRegistered.Text = "You have registered the Query Tool 2008.  Thank You!"
                ' Building a Font from the existing one keeps its family and size and changes only
                ' the style to Regular.
                lblRegistered.Font = New Font(lblRegistered.Font, FontStyle.Regular)
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "frmAbout_Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Private Sub lnkWebsite_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                                       Handles lnkWebsite.LinkClicked

        clsJALDANIX.OpenURL("http://www.bluefield.example")

    End Sub

    Private Sub lnkMailTo_LinkClicked(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                                      Handles lnkMailTo.LinkClicked

        clsJALDANIX.OpenURL("mailto:querytool@bluefield.example")

    End Sub

#End Region

End Class
