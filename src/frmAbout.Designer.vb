<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits QueryTool2008.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.line2 = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.line1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnkMailTo = New System.Windows.Forms.LinkLabel
        Me.lnkWebsite = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRegistered = New System.Windows.Forms.Label
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'line2
        '
        Me.line2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.line2.Location = New System.Drawing.Point(-3, 187)
        Me.line2.Name = "line2"
        Me.line2.Size = New System.Drawing.Size(469, 1)
        Me.line2.TabIndex = 20
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(53, 229)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(371, 23)
        Me.lblVersion.TabIndex = 19
        Me.lblVersion.Text = "Version x.x.x"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(46, 339)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(378, 3)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(346, 354)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(93, 45)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "&Close"
        '
        'line1
        '
        Me.line1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.line1.Location = New System.Drawing.Point(-3, 186)
        Me.line1.Name = "line1"
        Me.line1.Size = New System.Drawing.Size(469, 1)
        Me.line1.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lnkMailTo)
        Me.Panel1.Controls.Add(Me.lnkWebsite)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(-1, -1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(466, 189)
        Me.Panel1.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(450, 25)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Custom Software.  Dynamic Solutions."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(50, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(369, 42)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = resources.GetString("Label4.Text")
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lnkMailTo
        '
        Me.lnkMailTo.AutoSize = True
        Me.lnkMailTo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkMailTo.Location = New System.Drawing.Point(127, 166)
        Me.lnkMailTo.Name = "lnkMailTo"
        Me.lnkMailTo.Size = New System.Drawing.Size(190, 16)
        Me.lnkMailTo.TabIndex = 22
        Me.lnkMailTo.TabStop = True
        Me.lnkMailTo.Text = "MailTo: querytool@bluefield.example"
        '
        'lnkWebsite
        '
        Me.lnkWebsite.AutoSize = True
        Me.lnkWebsite.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkWebsite.Location = New System.Drawing.Point(148, 146)
        Me.lnkWebsite.Name = "lnkWebsite"
        Me.lnkWebsite.Size = New System.Drawing.Size(143, 16)
        Me.lnkWebsite.TabIndex = 21
        Me.lnkWebsite.TabStop = True
        Me.lnkWebsite.Text = "http://www.bluefield.example"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.jaldanix_logo_and_name_450x73
        Me.PictureBox1.Location = New System.Drawing.Point(8, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(450, 74)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(49, 189)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(375, 41)
        Me.lblTitle.TabIndex = 15
        Me.lblTitle.Text = "<Product Name>"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(53, 252)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(371, 21)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "© Bluefield Software Ltd."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRegistered
        '
        Me.lblRegistered.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRegistered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistered.Location = New System.Drawing.Point(46, 282)
        Me.lblRegistered.Name = "lblRegistered"
        Me.lblRegistered.Size = New System.Drawing.Size(378, 49)
        Me.lblRegistered.TabIndex = 24
        Me.lblRegistered.Text = "Unregistered Version"
        Me.lblRegistered.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(336, 249)
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicense.Size = New System.Drawing.Size(109, 49)
        Me.txtLicense.TabIndex = 25
        Me.txtLicense.Text = resources.GetString("txtLicense.Text")
        Me.txtLicense.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(26, 349)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(309, 61)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'frmAbout
        '
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(463, 415)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtLicense)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblRegistered)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.line2)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.line1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About the Application..."
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents line2 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents line1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRegistered As System.Windows.Forms.Label
    Friend WithEvents lnkMailTo As System.Windows.Forms.LinkLabel
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
