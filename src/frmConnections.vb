''' <summary>
''' The dialog that hosts the saved connections list (File > Connect to another database).
''' </summary>
Public Class frmConnections
    Inherits frmBase

    Private WithEvents m_connections As uctConnectionsEditList

    Public Sub New()
        m_connections = New uctConnectionsEditList()
        Me.ClientSize = m_connections.Size
        m_connections.Dock = DockStyle.Fill
        Me.Controls.Add(m_connections)
        Me.Name = "frmConnections"
        Me.Text = "Connect to a Database"
        Me.Icon = g_frmMain.Icon
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmConnections_PostOpen() Handles Me.PostOpen
        m_connections.RaisePostOpen()
        m_connections.RaiseFormDisplayed()
    End Sub

    ' The list refuses to close while it holds changes the user did not save or discard.
    Private Sub frmConnections_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not m_connections.CanClose Then e.Cancel = True
    End Sub

End Class
