<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uctConnectionsEditList
    Inherits QueryTool2008.uctBaseFormGridViewEditList

    'UserControl overrides dispose to clean up the component list.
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
        Me.grpEdit = New System.Windows.Forms.GroupBox()
        Me.txtConnection_ID = New System.Windows.Forms.TextBox()
        Me.tabConnectionType = New System.Windows.Forms.TabControl()
        Me.ServerDatabase = New System.Windows.Forms.TabPage()
        Me.nudCustomPort = New System.Windows.Forms.NumericUpDown()
        Me.chkCustomPort = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLogin_Password = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLogin_Name = New System.Windows.Forms.TextBox()
        Me.rdbDatabaseAuthentication = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rdbWindowsAuthentication = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDatabase_Name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServer_Name = New System.Windows.Forms.TextBox()
        Me.FileName = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFile_Password = New System.Windows.Forms.TextBox()
        Me.btnChooseFileName = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFile_Name = New System.Windows.Forms.TextBox()
        Me.ConnectionString = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lnkConnectionStrings = New System.Windows.Forms.LinkLabel()
        Me.txtConnection_String = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDatabase_Type = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtConnection_Description = New System.Windows.Forms.TextBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.grpEdit.SuspendLayout()
        Me.tabConnectionType.SuspendLayout()
        Me.ServerDatabase.SuspendLayout()
        CType(Me.nudCustomPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FileName.SuspendLayout()
        Me.ConnectionString.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNew
        '
        Me.btnNew.TabIndex = 21
        '
        'btnDelete
        '
        Me.btnDelete.TabIndex = 22
        '
        'btnClose
        '
        Me.btnClose.TabIndex = 24
        '
        'btnSave
        '
        Me.btnSave.TabIndex = 23
        '
        'dgvMain
        '
        Me.dgvMain.Size = New System.Drawing.Size(664, 379)
        '
        'grpEdit
        '
        Me.grpEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEdit.Controls.Add(Me.txtConnection_ID)
        Me.grpEdit.Controls.Add(Me.tabConnectionType)
        Me.grpEdit.Controls.Add(Me.cboDatabase_Type)
        Me.grpEdit.Controls.Add(Me.Label3)
        Me.grpEdit.Controls.Add(Me.Label5)
        Me.grpEdit.Controls.Add(Me.txtConnection_Description)
        Me.grpEdit.Location = New System.Drawing.Point(4, 382)
        Me.grpEdit.Name = "grpEdit"
        Me.grpEdit.Size = New System.Drawing.Size(664, 284)
        Me.grpEdit.TabIndex = 1
        Me.grpEdit.TabStop = False
        '
        'txtConnection_ID
        '
        Me.txtConnection_ID.Location = New System.Drawing.Point(479, 43)
        Me.txtConnection_ID.Name = "txtConnection_ID"
        Me.txtConnection_ID.ReadOnly = True
        Me.txtConnection_ID.Size = New System.Drawing.Size(58, 22)
        Me.txtConnection_ID.TabIndex = 35
        Me.txtConnection_ID.Visible = False
        '
        'tabConnectionType
        '
        Me.tabConnectionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabConnectionType.Controls.Add(Me.ServerDatabase)
        Me.tabConnectionType.Controls.Add(Me.FileName)
        Me.tabConnectionType.Controls.Add(Me.ConnectionString)
        Me.tabConnectionType.Location = New System.Drawing.Point(6, 73)
        Me.tabConnectionType.Name = "tabConnectionType"
        Me.tabConnectionType.SelectedIndex = 0
        Me.tabConnectionType.Size = New System.Drawing.Size(652, 206)
        Me.tabConnectionType.TabIndex = 4
        '
        'ServerDatabase
        '
        Me.ServerDatabase.Controls.Add(Me.nudCustomPort)
        Me.ServerDatabase.Controls.Add(Me.chkCustomPort)
        Me.ServerDatabase.Controls.Add(Me.Label7)
        Me.ServerDatabase.Controls.Add(Me.txtLogin_Password)
        Me.ServerDatabase.Controls.Add(Me.Label8)
        Me.ServerDatabase.Controls.Add(Me.txtLogin_Name)
        Me.ServerDatabase.Controls.Add(Me.rdbDatabaseAuthentication)
        Me.ServerDatabase.Controls.Add(Me.Label6)
        Me.ServerDatabase.Controls.Add(Me.rdbWindowsAuthentication)
        Me.ServerDatabase.Controls.Add(Me.Label4)
        Me.ServerDatabase.Controls.Add(Me.txtDatabase_Name)
        Me.ServerDatabase.Controls.Add(Me.Label1)
        Me.ServerDatabase.Controls.Add(Me.txtServer_Name)
        Me.ServerDatabase.Location = New System.Drawing.Point(4, 25)
        Me.ServerDatabase.Name = "ServerDatabase"
        Me.ServerDatabase.Padding = New System.Windows.Forms.Padding(3)
        Me.ServerDatabase.Size = New System.Drawing.Size(644, 177)
        Me.ServerDatabase.TabIndex = 0
        Me.ServerDatabase.Text = "Database Settings"
        Me.ServerDatabase.UseVisualStyleBackColor = True
        '
        'nudCustomPort
        '
        Me.nudCustomPort.Enabled = False
        Me.nudCustomPort.Location = New System.Drawing.Point(145, 62)
        Me.nudCustomPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudCustomPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCustomPort.Name = "nudCustomPort"
        Me.nudCustomPort.Size = New System.Drawing.Size(87, 22)
        Me.nudCustomPort.TabIndex = 8
        Me.nudCustomPort.Value = New Decimal(New Integer() {1432, 0, 0, 0})
        '
        'chkCustomPort
        '
        Me.chkCustomPort.AutoSize = True
        Me.chkCustomPort.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCustomPort.Location = New System.Drawing.Point(27, 63)
        Me.chkCustomPort.Name = "chkCustomPort"
        Me.chkCustomPort.Size = New System.Drawing.Size(99, 20)
        Me.chkCustomPort.TabIndex = 7
        Me.chkCustomPort.Text = "Custom Port"
        Me.chkCustomPort.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(5, 146)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 23)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Password"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLogin_Password
        '
        Me.txtLogin_Password.Enabled = False
        Me.txtLogin_Password.Location = New System.Drawing.Point(113, 146)
        Me.txtLogin_Password.MaxLength = 255
        Me.txtLogin_Password.Name = "txtLogin_Password"
        Me.txtLogin_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLogin_Password.Size = New System.Drawing.Size(340, 22)
        Me.txtLogin_Password.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(5, 118)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 23)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Login name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLogin_Name
        '
        Me.txtLogin_Name.Enabled = False
        Me.txtLogin_Name.Location = New System.Drawing.Point(113, 118)
        Me.txtLogin_Name.MaxLength = 255
        Me.txtLogin_Name.Name = "txtLogin_Name"
        Me.txtLogin_Name.Size = New System.Drawing.Size(340, 22)
        Me.txtLogin_Name.TabIndex = 11
        '
        'rdbDatabaseAuthentication
        '
        Me.rdbDatabaseAuthentication.AutoSize = True
        Me.rdbDatabaseAuthentication.Location = New System.Drawing.Point(286, 90)
        Me.rdbDatabaseAuthentication.Name = "rdbDatabaseAuthentication"
        Me.rdbDatabaseAuthentication.Size = New System.Drawing.Size(139, 20)
        Me.rdbDatabaseAuthentication.TabIndex = 10
        Me.rdbDatabaseAuthentication.Text = "[DB] Authentication"
        Me.rdbDatabaseAuthentication.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 16)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Connect using:"
        '
        'rdbWindowsAuthentication
        '
        Me.rdbWindowsAuthentication.AutoSize = True
        Me.rdbWindowsAuthentication.Checked = True
        Me.rdbWindowsAuthentication.Location = New System.Drawing.Point(113, 90)
        Me.rdbWindowsAuthentication.Name = "rdbWindowsAuthentication"
        Me.rdbWindowsAuthentication.Size = New System.Drawing.Size(167, 20)
        Me.rdbWindowsAuthentication.TabIndex = 9
        Me.rdbWindowsAuthentication.TabStop = True
        Me.rdbWindowsAuthentication.Text = "Windows Authentication"
        Me.rdbWindowsAuthentication.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 23)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Database"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDatabase_Name
        '
        Me.txtDatabase_Name.Location = New System.Drawing.Point(113, 34)
        Me.txtDatabase_Name.MaxLength = 255
        Me.txtDatabase_Name.Name = "txtDatabase_Name"
        Me.txtDatabase_Name.Size = New System.Drawing.Size(340, 22)
        Me.txtDatabase_Name.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(5, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 23)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Server"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtServer_Name
        '
        Me.txtServer_Name.Location = New System.Drawing.Point(113, 6)
        Me.txtServer_Name.MaxLength = 255
        Me.txtServer_Name.Name = "txtServer_Name"
        Me.txtServer_Name.Size = New System.Drawing.Size(340, 22)
        Me.txtServer_Name.TabIndex = 5
        '
        'FileName
        '
        Me.FileName.Controls.Add(Me.Label10)
        Me.FileName.Controls.Add(Me.txtFile_Password)
        Me.FileName.Controls.Add(Me.btnChooseFileName)
        Me.FileName.Controls.Add(Me.Label9)
        Me.FileName.Controls.Add(Me.txtFile_Name)
        Me.FileName.Location = New System.Drawing.Point(4, 25)
        Me.FileName.Name = "FileName"
        Me.FileName.Size = New System.Drawing.Size(644, 177)
        Me.FileName.TabIndex = 2
        Me.FileName.Text = "File Name"
        Me.FileName.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(5, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 23)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Password"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFile_Password
        '
        Me.txtFile_Password.Location = New System.Drawing.Point(113, 44)
        Me.txtFile_Password.MaxLength = 255
        Me.txtFile_Password.Name = "txtFile_Password"
        Me.txtFile_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFile_Password.Size = New System.Drawing.Size(340, 22)
        Me.txtFile_Password.TabIndex = 15
        '
        'btnChooseFileName
        '
        Me.btnChooseFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChooseFileName.Location = New System.Drawing.Point(611, 16)
        Me.btnChooseFileName.Name = "btnChooseFileName"
        Me.btnChooseFileName.Size = New System.Drawing.Size(30, 23)
        Me.btnChooseFileName.TabIndex = 14
        Me.btnChooseFileName.Text = "..."
        Me.btnChooseFileName.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(5, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 23)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "File Name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFile_Name
        '
        Me.txtFile_Name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile_Name.Location = New System.Drawing.Point(113, 16)
        Me.txtFile_Name.MaxLength = 255
        Me.txtFile_Name.Name = "txtFile_Name"
        Me.txtFile_Name.Size = New System.Drawing.Size(492, 22)
        Me.txtFile_Name.TabIndex = 13
        '
        'ConnectionString
        '
        Me.ConnectionString.Controls.Add(Me.Label11)
        Me.ConnectionString.Controls.Add(Me.lnkConnectionStrings)
        Me.ConnectionString.Controls.Add(Me.txtConnection_String)
        Me.ConnectionString.Controls.Add(Me.Label2)
        Me.ConnectionString.Location = New System.Drawing.Point(4, 25)
        Me.ConnectionString.Name = "ConnectionString"
        Me.ConnectionString.Padding = New System.Windows.Forms.Padding(3)
        Me.ConnectionString.Size = New System.Drawing.Size(644, 177)
        Me.ConnectionString.TabIndex = 1
        Me.ConnectionString.Text = "Advanced - Enter Connection String"
        Me.ConnectionString.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(16, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(159, 16)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "For more information visit:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkConnectionStrings
        '
        Me.lnkConnectionStrings.AutoSize = True
        Me.lnkConnectionStrings.Location = New System.Drawing.Point(181, 62)
        Me.lnkConnectionStrings.Name = "lnkConnectionStrings"
        Me.lnkConnectionStrings.Size = New System.Drawing.Size(207, 16)
        Me.lnkConnectionStrings.TabIndex = 25
        Me.lnkConnectionStrings.TabStop = True
        Me.lnkConnectionStrings.Text = "http://www.connectionstrings.com/"
        '
        'txtConnection_String
        '
        Me.txtConnection_String.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnection_String.Location = New System.Drawing.Point(134, 16)
        Me.txtConnection_String.Name = "txtConnection_String"
        Me.txtConnection_String.Size = New System.Drawing.Size(507, 22)
        Me.txtConnection_String.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 23)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Connection String"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboDatabase_Type
        '
        Me.cboDatabase_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabase_Type.FormattingEnabled = True
        Me.cboDatabase_Type.Location = New System.Drawing.Point(123, 42)
        Me.cboDatabase_Type.Name = "cboDatabase_Type"
        Me.cboDatabase_Type.Size = New System.Drawing.Size(340, 24)
        Me.cboDatabase_Type.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(2, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 23)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Database Type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(3, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 23)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Description"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConnection_Description
        '
        Me.txtConnection_Description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConnection_Description.Location = New System.Drawing.Point(123, 14)
        Me.txtConnection_Description.MaxLength = 255
        Me.txtConnection_Description.Name = "txtConnection_Description"
        Me.txtConnection_Description.Size = New System.Drawing.Size(535, 22)
        Me.txtConnection_Description.TabIndex = 2
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.Location = New System.Drawing.Point(675, 4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(102, 51)
        Me.btnConnect.TabIndex = 20
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'uctConnectionsEditList
        '
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.grpEdit)
        Me.Name = "uctConnectionsEditList"
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.Controls.SetChildIndex(Me.grpEdit, 0)
        Me.Controls.SetChildIndex(Me.btnNew, 0)
        Me.Controls.SetChildIndex(Me.btnConnect, 0)
        Me.Controls.SetChildIndex(Me.dgvMain, 0)
        Me.grpEdit.ResumeLayout(False)
        Me.grpEdit.PerformLayout()
        Me.tabConnectionType.ResumeLayout(False)
        Me.ServerDatabase.ResumeLayout(False)
        Me.ServerDatabase.PerformLayout()
        CType(Me.nudCustomPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FileName.ResumeLayout(False)
        Me.FileName.PerformLayout()
        Me.ConnectionString.ResumeLayout(False)
        Me.ConnectionString.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpEdit As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtConnection_String As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtConnection_Description As System.Windows.Forms.TextBox
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents cboDatabase_Type As System.Windows.Forms.ComboBox
    Friend WithEvents tabConnectionType As System.Windows.Forms.TabControl
    Friend WithEvents ServerDatabase As System.Windows.Forms.TabPage
    Friend WithEvents ConnectionString As System.Windows.Forms.TabPage
    Friend WithEvents rdbDatabaseAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rdbWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDatabase_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServer_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLogin_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLogin_Name As System.Windows.Forms.TextBox
    Friend WithEvents FileName As System.Windows.Forms.TabPage
    Friend WithEvents btnChooseFileName As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFile_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFile_Password As System.Windows.Forms.TextBox
    Friend WithEvents nudCustomPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCustomPort As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lnkConnectionStrings As System.Windows.Forms.LinkLabel
    Friend WithEvents txtConnection_ID As System.Windows.Forms.TextBox

End Class
