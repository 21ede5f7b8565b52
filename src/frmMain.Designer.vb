<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ConnectToAnotherDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem
        Me.CommaSeparatedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCommaFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCommaClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.TabSeparatedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportTabFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportTabClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.SQLStatementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportSqlFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportSqlClipboard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsBulkExecute = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsRecordCount = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDatabaseInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpEnterCode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbNew = New System.Windows.Forms.ToolStripButton
        Me.tsbClose = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLeft = New System.Windows.Forms.ToolStripButton
        Me.tsbRight = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbFileOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbFileSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCut = New System.Windows.Forms.ToolStripButton
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbComment = New System.Windows.Forms.ToolStripButton
        Me.tsbUncomment = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbConnect = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnRetrieveFirst100 = New System.Windows.Forms.Button
        Me.btnRetrieveAll = New System.Windows.Forms.Button
        Me.cboTables = New System.Windows.Forms.ComboBox
        Me.btnGo = New System.Windows.Forms.Button
        Me.btnSql = New System.Windows.Forms.Button
        Me.ssMain = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tabSQL = New System.Windows.Forms.TabControl
        Me.ctxTextBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.dgMain = New System.Windows.Forms.DataGrid
        Me.BulkSQLExecuteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlLogo = New System.Windows.Forms.Panel
        Me.lnkVelredex = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblLogoBackground = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ssMain.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ctxTextBox.SuspendLayout()
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLogo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuExport, Me.mnuTools, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(824, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileLoad, Me.mnuFileRemove, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripSeparator1, Me.ConnectToAnotherDatabaseToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New System.Drawing.Size(232, 22)
        Me.mnuFileNew.Text = "New SQL Statement"
        '
        'mnuFileLoad
        '
        Me.mnuFileLoad.Name = "mnuFileLoad"
        Me.mnuFileLoad.Size = New System.Drawing.Size(232, 22)
        Me.mnuFileLoad.Text = "Load SQL Statement..."
        '
        'mnuFileRemove
        '
        Me.mnuFileRemove.Name = "mnuFileRemove"
        Me.mnuFileRemove.Size = New System.Drawing.Size(232, 22)
        Me.mnuFileRemove.Text = "Remove SQL Statement"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(232, 22)
        Me.mnuFileSave.Text = "Save SQL Statement"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(232, 22)
        Me.mnuFileSaveAs.Text = "Save SQL Statement As..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(229, 6)
        '
        'ConnectToAnotherDatabaseToolStripMenuItem
        '
        Me.ConnectToAnotherDatabaseToolStripMenuItem.Name = "ConnectToAnotherDatabaseToolStripMenuItem"
        Me.ConnectToAnotherDatabaseToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.ConnectToAnotherDatabaseToolStripMenuItem.Text = "Connect to another database"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(229, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommaSeparatedToolStripMenuItem, Me.TabSeparatedToolStripMenuItem, Me.SQLStatementsToolStripMenuItem})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(52, 20)
        Me.mnuExport.Text = "E&xport"
        '
        'CommaSeparatedToolStripMenuItem
        '
        Me.CommaSeparatedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportCommaFile, Me.mnuExportCommaClipboard})
        Me.CommaSeparatedToolStripMenuItem.Name = "CommaSeparatedToolStripMenuItem"
        Me.CommaSeparatedToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.CommaSeparatedToolStripMenuItem.Text = "Comma Separated"
        '
        'mnuExportCommaFile
        '
        Me.mnuExportCommaFile.Name = "mnuExportCommaFile"
        Me.mnuExportCommaFile.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportCommaFile.Text = "File..."
        '
        'mnuExportCommaClipboard
        '
        Me.mnuExportCommaClipboard.Name = "mnuExportCommaClipboard"
        Me.mnuExportCommaClipboard.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportCommaClipboard.Text = "Clipboard"
        '
        'TabSeparatedToolStripMenuItem
        '
        Me.TabSeparatedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportTabFile, Me.mnuExportTabClipboard})
        Me.TabSeparatedToolStripMenuItem.Name = "TabSeparatedToolStripMenuItem"
        Me.TabSeparatedToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.TabSeparatedToolStripMenuItem.Text = "Tab Separated"
        '
        'mnuExportTabFile
        '
        Me.mnuExportTabFile.Name = "mnuExportTabFile"
        Me.mnuExportTabFile.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportTabFile.Text = "File..."
        '
        'mnuExportTabClipboard
        '
        Me.mnuExportTabClipboard.Name = "mnuExportTabClipboard"
        Me.mnuExportTabClipboard.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportTabClipboard.Text = "Clipboard"
        '
        'SQLStatementsToolStripMenuItem
        '
        Me.SQLStatementsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportSqlFile, Me.mnuExportSqlClipboard})
        Me.SQLStatementsToolStripMenuItem.Name = "SQLStatementsToolStripMenuItem"
        Me.SQLStatementsToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SQLStatementsToolStripMenuItem.Text = "SQL Statements"
        '
        'mnuExportSqlFile
        '
        Me.mnuExportSqlFile.Name = "mnuExportSqlFile"
        Me.mnuExportSqlFile.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportSqlFile.Text = "File..."
        '
        'mnuExportSqlClipboard
        '
        Me.mnuExportSqlClipboard.Name = "mnuExportSqlClipboard"
        Me.mnuExportSqlClipboard.Size = New System.Drawing.Size(132, 22)
        Me.mnuExportSqlClipboard.Text = "Clipboard"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsBulkExecute, Me.mnuToolsRecordCount, Me.ToolStripSeparator3, Me.mnuToolsOptions})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(46, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsBulkExecute
        '
        Me.mnuToolsBulkExecute.Name = "mnuToolsBulkExecute"
        Me.mnuToolsBulkExecute.Size = New System.Drawing.Size(178, 22)
        Me.mnuToolsBulkExecute.Text = "Bulk SQL Execute..."
        '
        'mnuToolsRecordCount
        '
        Me.mnuToolsRecordCount.Name = "mnuToolsRecordCount"
        Me.mnuToolsRecordCount.Size = New System.Drawing.Size(178, 22)
        Me.mnuToolsRecordCount.Text = "Record Count..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(175, 6)
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Size = New System.Drawing.Size(178, 22)
        Me.mnuToolsOptions.Text = "Options..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatabaseInfo, Me.mnuHelpSeparator1, Me.mnuHelpEnterCode, Me.mnuHelpSeparator2, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(43, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuDatabaseInfo
        '
        Me.mnuDatabaseInfo.Name = "mnuDatabaseInfo"
        Me.mnuDatabaseInfo.Size = New System.Drawing.Size(256, 22)
        Me.mnuDatabaseInfo.Text = "Current Connection Information..."
        '
        'mnuHelpSeparator1
        '
        Me.mnuHelpSeparator1.Name = "mnuHelpSeparator1"
        Me.mnuHelpSeparator1.Size = New System.Drawing.Size(253, 6)
        '
        'mnuHelpEnterCode
        '
        Me.mnuHelpEnterCode.Name = "mnuHelpEnterCode"
        Me.mnuHelpEnterCode.Size = New System.Drawing.Size(256, 22)
        Me.mnuHelpEnterCode.Text = "Enter Registration Code"
        '
        'mnuHelpSeparator2
        '
        Me.mnuHelpSeparator2.Name = "mnuHelpSeparator2"
        Me.mnuHelpSeparator2.Size = New System.Drawing.Size(253, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(256, 22)
        Me.mnuHelpAbout.Text = "About..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbClose, Me.ToolStripSeparator4, Me.tsbLeft, Me.tsbRight, Me.ToolStripSeparator5, Me.tsbFileOpen, Me.tsbFileSave, Me.ToolStripSeparator6, Me.tsbCut, Me.tsbCopy, Me.tsbPaste, Me.ToolStripSeparator7, Me.tsbComment, Me.tsbUncomment, Me.ToolStripSeparator8, Me.tsbConnect, Me.ToolStripSeparator9, Me.tsbAbout})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(824, 39)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbNew
        '
        Me.tsbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNew.Image = My.Resources.Resources.Toolbar_New2
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(36, 36)
        Me.tsbNew.Text = "New Tab"
        '
        'tsbClose
        '
        Me.tsbClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbClose.Image = My.Resources.Resources.Toolbar_Close2
        Me.tsbClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClose.Name = "tsbClose"
        Me.tsbClose.Size = New System.Drawing.Size(36, 36)
        Me.tsbClose.Text = "Close Tab"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsbLeft
        '
        Me.tsbLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLeft.Image = My.Resources.Resources.Toolbar_ArrowLeft2
        Me.tsbLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLeft.Name = "tsbLeft"
        Me.tsbLeft.Size = New System.Drawing.Size(36, 36)
        Me.tsbLeft.Text = "Move Tab Left"
        '
        'tsbRight
        '
        Me.tsbRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRight.Image = My.Resources.Resources.Toolbar_ArrowRight2
        Me.tsbRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRight.Name = "tsbRight"
        Me.tsbRight.Size = New System.Drawing.Size(36, 36)
        Me.tsbRight.Text = "Move Tab Right"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'tsbFileOpen
        '
        Me.tsbFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFileOpen.Image = My.Resources.Resources.Toolbar_Open2
        Me.tsbFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFileOpen.Name = "tsbFileOpen"
        Me.tsbFileOpen.Size = New System.Drawing.Size(36, 36)
        Me.tsbFileOpen.Text = "Open File"
        '
        'tsbFileSave
        '
        Me.tsbFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFileSave.Image = My.Resources.Resources.Toolbar_Save2
        Me.tsbFileSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFileSave.Name = "tsbFileSave"
        Me.tsbFileSave.Size = New System.Drawing.Size(36, 36)
        Me.tsbFileSave.Text = "Save"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Image = My.Resources.Resources.Toolbar_Cut2
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(36, 36)
        Me.tsbCut.Text = "Cut"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = My.Resources.Resources.Toolbar_Copy2
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(36, 36)
        Me.tsbCopy.Text = "Copy"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaste.Image = My.Resources.Resources.Toolbar_Paste2
        Me.tsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Size = New System.Drawing.Size(36, 36)
        Me.tsbPaste.Text = "Paste"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'tsbComment
        '
        Me.tsbComment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbComment.Image = My.Resources.Resources.Toolbar_Comment
        Me.tsbComment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbComment.Name = "tsbComment"
        Me.tsbComment.Size = New System.Drawing.Size(36, 36)
        Me.tsbComment.Text = "Comment"
        '
        'tsbUncomment
        '
        Me.tsbUncomment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUncomment.Image = My.Resources.Resources.Toolbar_Uncomment
        Me.tsbUncomment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUncomment.Name = "tsbUncomment"
        Me.tsbUncomment.Size = New System.Drawing.Size(36, 36)
        Me.tsbUncomment.Text = "Uncomment"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 39)
        '
        'tsbConnect
        '
        Me.tsbConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConnect.Image = My.Resources.Resources.Toolbar_Favorites2
        Me.tsbConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConnect.Name = "tsbConnect"
        Me.tsbConnect.Size = New System.Drawing.Size(36, 36)
        Me.tsbConnect.Text = "Connect to another database"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 39)
        '
        'tsbAbout
        '
        Me.tsbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAbout.Image = My.Resources.Resources.Toolbar_Help
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Size = New System.Drawing.Size(36, 36)
        Me.tsbAbout.Text = "About"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnRetrieveFirst100)
        Me.Panel1.Controls.Add(Me.btnRetrieveAll)
        Me.Panel1.Controls.Add(Me.cboTables)
        Me.Panel1.Controls.Add(Me.btnGo)
        Me.Panel1.Controls.Add(Me.btnSql)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 63)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(824, 38)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(199, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 35)
        Me.Label1.TabIndex = 5
        '
        'btnRetrieveFirst100
        '
        Me.btnRetrieveFirst100.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRetrieveFirst100.Location = New System.Drawing.Point(456, 3)
        Me.btnRetrieveFirst100.Name = "btnRetrieveFirst100"
        Me.btnRetrieveFirst100.Size = New System.Drawing.Size(80, 32)
        Me.btnRetrieveFirst100.TabIndex = 4
        Me.btnRetrieveFirst100.Text = "First 100"
        Me.btnRetrieveFirst100.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRetrieveFirst100.UseVisualStyleBackColor = True
        Me.btnRetrieveFirst100.Visible = False
        '
        'btnRetrieveAll
        '
        Me.btnRetrieveAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRetrieveAll.Location = New System.Drawing.Point(370, 3)
        Me.btnRetrieveAll.Name = "btnRetrieveAll"
        Me.btnRetrieveAll.Size = New System.Drawing.Size(80, 32)
        Me.btnRetrieveAll.TabIndex = 3
        Me.btnRetrieveAll.Text = "Select All"
        Me.btnRetrieveAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRetrieveAll.UseVisualStyleBackColor = True
        '
        'cboTables
        '
        Me.cboTables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboTables.DropDownHeight = 400
        Me.cboTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTables.DropDownWidth = 300
        Me.cboTables.FormattingEnabled = True
        Me.cboTables.IntegralHeight = False
        Me.cboTables.Location = New System.Drawing.Point(206, 9)
        Me.cboTables.Name = "cboTables"
        Me.cboTables.Size = New System.Drawing.Size(158, 21)
        Me.cboTables.Sorted = True
        Me.cboTables.TabIndex = 2
        '
        'btnGo
        '
        Me.btnGo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGo.Image = My.Resources.Resources.GO2
        Me.btnGo.Location = New System.Drawing.Point(101, 3)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(92, 32)
        Me.btnGo.TabIndex = 1
        Me.btnGo.Text = "GO [F5]"
        Me.btnGo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'btnSql
        '
        Me.btnSql.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSql.Image = My.Resources.Resources.SQL1
        Me.btnSql.Location = New System.Drawing.Point(3, 3)
        Me.btnSql.Name = "btnSql"
        Me.btnSql.Size = New System.Drawing.Size(92, 32)
        Me.btnSql.TabIndex = 0
        Me.btnSql.Text = "SQL [F2]"
        Me.btnSql.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSql.UseVisualStyleBackColor = True
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.ssMain.Location = New System.Drawing.Point(0, 645)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(824, 22)
        Me.ssMain.TabIndex = 3
        Me.ssMain.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(809, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 101)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabSQL)
        Me.SplitContainer1.Panel1MinSize = 75
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgMain)
        Me.SplitContainer1.Panel2MinSize = 50
        Me.SplitContainer1.Size = New System.Drawing.Size(824, 544)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.TabIndex = 4
        '
        'tabSQL
        '
        Me.tabSQL.ContextMenuStrip = Me.ctxTextBox
        Me.tabSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSQL.Location = New System.Drawing.Point(0, 0)
        Me.tabSQL.Name = "tabSQL"
        Me.tabSQL.SelectedIndex = 0
        Me.tabSQL.Size = New System.Drawing.Size(824, 210)
        Me.tabSQL.TabIndex = 0
        '
        'ctxTextBox
        '
        Me.ctxTextBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.ctxTextBox.Name = "ctxTextBox"
        Me.ctxTextBox.Size = New System.Drawing.Size(109, 70)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'dgMain
        '
        Me.dgMain.CaptionVisible = False
        Me.dgMain.DataMember = ""
        Me.dgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMain.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgMain.Location = New System.Drawing.Point(0, 0)
        Me.dgMain.Name = "dgMain"
        Me.dgMain.Size = New System.Drawing.Size(824, 330)
        Me.dgMain.TabIndex = 9
        '
        'BulkSQLExecuteToolStripMenuItem
        '
        Me.BulkSQLExecuteToolStripMenuItem.Name = "BulkSQLExecuteToolStripMenuItem"
        Me.BulkSQLExecuteToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.BulkSQLExecuteToolStripMenuItem.Text = "Bulk SQL Execute..."
        '
        'pnlLogo
        '
        Me.pnlLogo.BackColor = System.Drawing.Color.White
        Me.pnlLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLogo.Controls.Add(Me.lnkVelredex)
        Me.pnlLogo.Controls.Add(Me.PictureBox1)
        Me.pnlLogo.Location = New System.Drawing.Point(552, 9)
        Me.pnlLogo.Name = "pnlLogo"
        Me.pnlLogo.Size = New System.Drawing.Size(264, 84)
        Me.pnlLogo.TabIndex = 6
        '
        'lnkVelredex
        '
        Me.lnkVelredex.AutoSize = True
        Me.lnkVelredex.Location = New System.Drawing.Point(74, 62)
        Me.lnkVelredex.Name = "lnkVelredex"
        Me.lnkVelredex.Size = New System.Drawing.Size(121, 13)
        Me.lnkVelredex.TabIndex = 6
        Me.lnkVelredex.TabStop = True
        Me.lnkVelredex.Text = "http://www.toolmaker.example"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.jaldanix_logo
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(255, 59)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'lblLogoBackground
        '
        Me.lblLogoBackground.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLogoBackground.Location = New System.Drawing.Point(541, 0)
        Me.lblLogoBackground.Name = "lblLogoBackground"
        Me.lblLogoBackground.Size = New System.Drawing.Size(286, 98)
        Me.lblLogoBackground.TabIndex = 7
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(824, 667)
        Me.Controls.Add(Me.pnlLogo)
        Me.Controls.Add(Me.lblLogoBackground)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(450, 400)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Query Tool 2008"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ctxTextBox.ResumeLayout(False)
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLogo.ResumeLayout(False)
        Me.pnlLogo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents btnSql As System.Windows.Forms.Button
    Friend WithEvents cboTables As System.Windows.Forms.ComboBox
    Friend WithEvents btnRetrieveFirst100 As System.Windows.Forms.Button
    Friend WithEvents btnRetrieveAll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabSQL As System.Windows.Forms.TabControl
    Friend WithEvents BulkSQLExecuteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConnectToAnotherDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommaSeparatedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportCommaFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportCommaClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabSeparatedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportTabFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportTabClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLStatementsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportSqlFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportSqlClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsBulkExecute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsRecordCount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFileSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbComment As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatabaseInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbUncomment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ctxTextBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lnkVelredex As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
