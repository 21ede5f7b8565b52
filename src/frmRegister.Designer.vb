<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRegCode = New System.Windows.Forms.TextBox
        Me.btnRegister = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblRegisterText = New System.Windows.Forms.Label
        Me.lblTrialDays = New System.Windows.Forms.Label
        Me.lnkVelredex = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Registration Code:"
        '
        'txtRegCode
        '
        Me.txtRegCode.Location = New System.Drawing.Point(112, 66)
        Me.txtRegCode.Name = "txtRegCode"
        Me.txtRegCode.Size = New System.Drawing.Size(218, 20)
        Me.txtRegCode.TabIndex = 0
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(348, 15)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(105, 44)
        Me.btnRegister.TabIndex = 1
        Me.btnRegister.Text = "Register"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(348, 65)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 44)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Continue Trial"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblRegisterText
        '
        Me.lblRegisterText.Location = New System.Drawing.Point(12, 9)
        Me.lblRegisterText.Name = "lblRegisterText"
        Me.lblRegisterText.Size = New System.Drawing.Size(328, 35)
        Me.lblRegisterText.TabIndex = 3
        Me.lblRegisterText.Text = "Please enter your Registration Code below.  Visit the following website for deta" & _
            "ils on how to register."
        '
        'lblTrialDays
        '
        Me.lblTrialDays.AutoSize = True
        Me.lblTrialDays.Location = New System.Drawing.Point(12, 99)
        Me.lblTrialDays.Name = "lblTrialDays"
        Me.lblTrialDays.Size = New System.Drawing.Size(133, 13)
        Me.lblTrialDays.TabIndex = 4
        Me.lblTrialDays.Text = "You have xx trial day(s) left"
        '
        'lnkVelredex
        '
        Me.lnkVelredex.AutoSize = True
        Me.lnkVelredex.Location = New System.Drawing.Point(12, 43)
        Me.lnkVelredex.Name = "lnkVelredex"
        Me.lnkVelredex.Size = New System.Drawing.Size(249, 13)
        Me.lnkVelredex.TabIndex = 7
        Me.lnkVelredex.TabStop = True
        Me.lnkVelredex.Text = "http://www.software.example/query_tool/query_tool.htm"
        '
        'frmRegister
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(465, 127)
        Me.ControlBox = False
        Me.Controls.Add(Me.lnkVelredex)
        Me.Controls.Add(Me.lblTrialDays)
        Me.Controls.Add(Me.lblRegisterText)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.txtRegCode)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register Query Tool 2008"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRegCode As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblRegisterText As System.Windows.Forms.Label
    Friend WithEvents lblTrialDays As System.Windows.Forms.Label
    Friend WithEvents lnkVelredex As System.Windows.Forms.LinkLabel
End Class
