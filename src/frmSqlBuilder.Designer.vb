<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSqlBuilder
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
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.dgvTables = New QueryTool2008.uctDataGridView()
        Me.dgvColumns = New QueryTool2008.uctDataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSQL5_1 = New System.Windows.Forms.Button()
        Me.btnSQL5_2 = New System.Windows.Forms.Button()
        Me.btnSQL5_3 = New System.Windows.Forms.Button()
        Me.btnSQL4_1 = New System.Windows.Forms.Button()
        Me.btnSQL3_1 = New System.Windows.Forms.Button()
        Me.btnSQL3_2 = New System.Windows.Forms.Button()
        Me.btnSQL4_2 = New System.Windows.Forms.Button()
        Me.btnSQL4_3 = New System.Windows.Forms.Button()
        Me.btnSQL1_1 = New System.Windows.Forms.Button()
        Me.btnSQL2_1 = New System.Windows.Forms.Button()
        Me.btnSQL1_2 = New System.Windows.Forms.Button()
        Me.btnSQL2_2 = New System.Windows.Forms.Button()
        Me.btnSQL1_3 = New System.Windows.Forms.Button()
        Me.btnSQL2_3 = New System.Windows.Forms.Button()
        Me.btnSQL1_4 = New System.Windows.Forms.Button()
        Me.btnSQL2_4 = New System.Windows.Forms.Button()
        Me.btnSQL3_4 = New System.Windows.Forms.Button()
        Me.btnSQL4_4 = New System.Windows.Forms.Button()
        Me.btnSQL5_4 = New System.Windows.Forms.Button()
        Me.btnSQL1_5 = New System.Windows.Forms.Button()
        Me.btnSQL2_5 = New System.Windows.Forms.Button()
        Me.btnSQL3_5 = New System.Windows.Forms.Button()
        Me.btnSQL4_5 = New System.Windows.Forms.Button()
        Me.btnSQL5_5 = New System.Windows.Forms.Button()
        Me.btnSQL1_6 = New System.Windows.Forms.Button()
        Me.btnSQL2_6 = New System.Windows.Forms.Button()
        Me.btnSQL3_6 = New System.Windows.Forms.Button()
        Me.btnSQL4_6 = New System.Windows.Forms.Button()
        Me.btnSQL5_6 = New System.Windows.Forms.Button()
        Me.btnSQL3_3 = New System.Windows.Forms.Button()
        Me.txtSQL = New ICSharpCode.TextEditor.TextEditorControl()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.btnReturn = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnUncomment = New System.Windows.Forms.Button()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.ctxTextBox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ctxTextBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 46)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1MinSize = 200
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtSQL)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(892, 621)
        Me.SplitContainer1.SplitterDistance = 364
        Me.SplitContainer1.TabIndex = 2
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvTables)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvColumns)
        Me.SplitContainer2.Size = New System.Drawing.Size(892, 218)
        Me.SplitContainer2.SplitterDistance = 443
        Me.SplitContainer2.TabIndex = 1
        '
        'dgvTables
        '
        Me.dgvTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTables.Location = New System.Drawing.Point(0, 0)
        Me.dgvTables.Name = "dgvTables"
        Me.dgvTables.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.dgvTables.Size = New System.Drawing.Size(443, 218)
        Me.dgvTables.TabIndex = 7
        '
        'dgvColumns
        '
        Me.dgvColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvColumns.Location = New System.Drawing.Point(0, 0)
        Me.dgvColumns.Name = "dgvColumns"
        Me.dgvColumns.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.dgvColumns.Size = New System.Drawing.Size(445, 218)
        Me.dgvColumns.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 218)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(892, 146)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SQL Commands"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 6
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_1, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_2, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_3, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_1, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_1, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_2, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_2, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_3, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_2, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_2, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_3, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_3, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_4, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_4, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_4, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_4, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_4, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_5, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_5, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_5, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_5, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_5, 4, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL1_6, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL2_6, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_6, 5, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL4_6, 5, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL5_6, 5, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSQL3_3, 2, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(886, 127)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btnSQL5_1
        '
        Me.btnSQL5_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_1.Location = New System.Drawing.Point(0, 100)
        Me.btnSQL5_1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_1.Name = "btnSQL5_1"
        Me.btnSQL5_1.Size = New System.Drawing.Size(147, 27)
        Me.btnSQL5_1.TabIndex = 1
        Me.btnSQL5_1.TabStop = False
        Me.btnSQL5_1.Text = "Values"
        Me.btnSQL5_1.UseVisualStyleBackColor = False
        '
        'btnSQL5_2
        '
        Me.btnSQL5_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_2.Location = New System.Drawing.Point(147, 100)
        Me.btnSQL5_2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_2.Name = "btnSQL5_2"
        Me.btnSQL5_2.Size = New System.Drawing.Size(147, 27)
        Me.btnSQL5_2.TabIndex = 2
        Me.btnSQL5_2.TabStop = False
        Me.btnSQL5_2.Text = "AVG()"
        Me.btnSQL5_2.UseVisualStyleBackColor = False
        '
        'btnSQL5_3
        '
        Me.btnSQL5_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_3.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_3.Location = New System.Drawing.Point(294, 100)
        Me.btnSQL5_3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_3.Name = "btnSQL5_3"
        Me.btnSQL5_3.Size = New System.Drawing.Size(147, 27)
        Me.btnSQL5_3.TabIndex = 3
        Me.btnSQL5_3.TabStop = False
        Me.btnSQL5_3.Text = "<COMMA>"
        Me.btnSQL5_3.UseVisualStyleBackColor = False
        '
        'btnSQL4_1
        '
        Me.btnSQL4_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_1.Location = New System.Drawing.Point(0, 75)
        Me.btnSQL4_1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_1.Name = "btnSQL4_1"
        Me.btnSQL4_1.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL4_1.TabIndex = 4
        Me.btnSQL4_1.TabStop = False
        Me.btnSQL4_1.Text = "INSERT INTO"
        Me.btnSQL4_1.UseVisualStyleBackColor = False
        '
        'btnSQL3_1
        '
        Me.btnSQL3_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_1.Location = New System.Drawing.Point(0, 50)
        Me.btnSQL3_1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_1.Name = "btnSQL3_1"
        Me.btnSQL3_1.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL3_1.TabIndex = 5
        Me.btnSQL3_1.TabStop = False
        Me.btnSQL3_1.Text = "DELETE"
        Me.btnSQL3_1.UseVisualStyleBackColor = False
        '
        'btnSQL3_2
        '
        Me.btnSQL3_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_2.Location = New System.Drawing.Point(147, 50)
        Me.btnSQL3_2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_2.Name = "btnSQL3_2"
        Me.btnSQL3_2.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL3_2.TabIndex = 6
        Me.btnSQL3_2.TabStop = False
        Me.btnSQL3_2.Text = "MIN()"
        Me.btnSQL3_2.UseVisualStyleBackColor = False
        '
        'btnSQL4_2
        '
        Me.btnSQL4_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_2.Location = New System.Drawing.Point(147, 75)
        Me.btnSQL4_2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_2.Name = "btnSQL4_2"
        Me.btnSQL4_2.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL4_2.TabIndex = 7
        Me.btnSQL4_2.TabStop = False
        Me.btnSQL4_2.Text = "MAX()"
        Me.btnSQL4_2.UseVisualStyleBackColor = False
        '
        'btnSQL4_3
        '
        Me.btnSQL4_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_3.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_3.Location = New System.Drawing.Point(294, 75)
        Me.btnSQL4_3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_3.Name = "btnSQL4_3"
        Me.btnSQL4_3.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL4_3.TabIndex = 8
        Me.btnSQL4_3.TabStop = False
        Me.btnSQL4_3.Text = "<RETURN>"
        Me.btnSQL4_3.UseVisualStyleBackColor = False
        '
        'btnSQL1_1
        '
        Me.btnSQL1_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_1.Location = New System.Drawing.Point(0, 0)
        Me.btnSQL1_1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_1.Name = "btnSQL1_1"
        Me.btnSQL1_1.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL1_1.TabIndex = 10
        Me.btnSQL1_1.TabStop = False
        Me.btnSQL1_1.Text = "SELECT"
        Me.btnSQL1_1.UseVisualStyleBackColor = False
        '
        'btnSQL2_1
        '
        Me.btnSQL2_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_1.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_1.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_1.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_1.Location = New System.Drawing.Point(0, 25)
        Me.btnSQL2_1.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_1.Name = "btnSQL2_1"
        Me.btnSQL2_1.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL2_1.TabIndex = 11
        Me.btnSQL2_1.TabStop = False
        Me.btnSQL2_1.Text = "UPDATE"
        Me.btnSQL2_1.UseVisualStyleBackColor = False
        '
        'btnSQL1_2
        '
        Me.btnSQL1_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_2.Location = New System.Drawing.Point(147, 0)
        Me.btnSQL1_2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_2.Name = "btnSQL1_2"
        Me.btnSQL1_2.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL1_2.TabIndex = 12
        Me.btnSQL1_2.TabStop = False
        Me.btnSQL1_2.Text = "*"
        Me.btnSQL1_2.UseVisualStyleBackColor = False
        '
        'btnSQL2_2
        '
        Me.btnSQL2_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_2.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_2.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_2.Location = New System.Drawing.Point(147, 25)
        Me.btnSQL2_2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_2.Name = "btnSQL2_2"
        Me.btnSQL2_2.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL2_2.TabIndex = 13
        Me.btnSQL2_2.TabStop = False
        Me.btnSQL2_2.Text = "COUNT(*)"
        Me.btnSQL2_2.UseVisualStyleBackColor = False
        '
        'btnSQL1_3
        '
        Me.btnSQL1_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_3.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_3.Location = New System.Drawing.Point(294, 0)
        Me.btnSQL1_3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_3.Name = "btnSQL1_3"
        Me.btnSQL1_3.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL1_3.TabIndex = 14
        Me.btnSQL1_3.TabStop = False
        Me.btnSQL1_3.Text = "FROM"
        Me.btnSQL1_3.UseVisualStyleBackColor = False
        '
        'btnSQL2_3
        '
        Me.btnSQL2_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_3.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_3.Location = New System.Drawing.Point(294, 25)
        Me.btnSQL2_3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_3.Name = "btnSQL2_3"
        Me.btnSQL2_3.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL2_3.TabIndex = 15
        Me.btnSQL2_3.TabStop = False
        Me.btnSQL2_3.Text = "WHERE"
        Me.btnSQL2_3.UseVisualStyleBackColor = False
        '
        'btnSQL1_4
        '
        Me.btnSQL1_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_4.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_4.Location = New System.Drawing.Point(441, 0)
        Me.btnSQL1_4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_4.Name = "btnSQL1_4"
        Me.btnSQL1_4.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL1_4.TabIndex = 16
        Me.btnSQL1_4.TabStop = False
        Me.btnSQL1_4.Text = "AND"
        Me.btnSQL1_4.UseVisualStyleBackColor = False
        '
        'btnSQL2_4
        '
        Me.btnSQL2_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_4.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_4.Location = New System.Drawing.Point(441, 25)
        Me.btnSQL2_4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_4.Name = "btnSQL2_4"
        Me.btnSQL2_4.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL2_4.TabIndex = 17
        Me.btnSQL2_4.TabStop = False
        Me.btnSQL2_4.Text = "OR"
        Me.btnSQL2_4.UseVisualStyleBackColor = False
        '
        'btnSQL3_4
        '
        Me.btnSQL3_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_4.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_4.Location = New System.Drawing.Point(441, 50)
        Me.btnSQL3_4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_4.Name = "btnSQL3_4"
        Me.btnSQL3_4.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL3_4.TabIndex = 18
        Me.btnSQL3_4.TabStop = False
        Me.btnSQL3_4.Text = "LIKE"
        Me.btnSQL3_4.UseVisualStyleBackColor = False
        '
        'btnSQL4_4
        '
        Me.btnSQL4_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_4.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_4.Location = New System.Drawing.Point(441, 75)
        Me.btnSQL4_4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_4.Name = "btnSQL4_4"
        Me.btnSQL4_4.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL4_4.TabIndex = 19
        Me.btnSQL4_4.TabStop = False
        Me.btnSQL4_4.Text = "IS"
        Me.btnSQL4_4.UseVisualStyleBackColor = False
        '
        'btnSQL5_4
        '
        Me.btnSQL5_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_4.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_4.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_4.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_4.Location = New System.Drawing.Point(441, 100)
        Me.btnSQL5_4.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_4.Name = "btnSQL5_4"
        Me.btnSQL5_4.Size = New System.Drawing.Size(147, 27)
        Me.btnSQL5_4.TabIndex = 20
        Me.btnSQL5_4.TabStop = False
        Me.btnSQL5_4.Text = "IN"
        Me.btnSQL5_4.UseVisualStyleBackColor = False
        '
        'btnSQL1_5
        '
        Me.btnSQL1_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_5.Location = New System.Drawing.Point(588, 0)
        Me.btnSQL1_5.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_5.Name = "btnSQL1_5"
        Me.btnSQL1_5.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL1_5.TabIndex = 21
        Me.btnSQL1_5.TabStop = False
        Me.btnSQL1_5.Text = "BETWEEN"
        Me.btnSQL1_5.UseVisualStyleBackColor = False
        '
        'btnSQL2_5
        '
        Me.btnSQL2_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_5.Location = New System.Drawing.Point(588, 25)
        Me.btnSQL2_5.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_5.Name = "btnSQL2_5"
        Me.btnSQL2_5.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL2_5.TabIndex = 22
        Me.btnSQL2_5.TabStop = False
        Me.btnSQL2_5.Text = "EXISTS"
        Me.btnSQL2_5.UseVisualStyleBackColor = False
        '
        'btnSQL3_5
        '
        Me.btnSQL3_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_5.Location = New System.Drawing.Point(588, 50)
        Me.btnSQL3_5.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_5.Name = "btnSQL3_5"
        Me.btnSQL3_5.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL3_5.TabIndex = 23
        Me.btnSQL3_5.TabStop = False
        Me.btnSQL3_5.Text = "ORDER BY"
        Me.btnSQL3_5.UseVisualStyleBackColor = False
        '
        'btnSQL4_5
        '
        Me.btnSQL4_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_5.Location = New System.Drawing.Point(588, 75)
        Me.btnSQL4_5.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_5.Name = "btnSQL4_5"
        Me.btnSQL4_5.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL4_5.TabIndex = 24
        Me.btnSQL4_5.TabStop = False
        Me.btnSQL4_5.Text = "GROUP BY"
        Me.btnSQL4_5.UseVisualStyleBackColor = False
        '
        'btnSQL5_5
        '
        Me.btnSQL5_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_5.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_5.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_5.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_5.Location = New System.Drawing.Point(588, 100)
        Me.btnSQL5_5.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_5.Name = "btnSQL5_5"
        Me.btnSQL5_5.Size = New System.Drawing.Size(147, 27)
        Me.btnSQL5_5.TabIndex = 25
        Me.btnSQL5_5.TabStop = False
        Me.btnSQL5_5.Text = "SELECT * FROM"
        Me.btnSQL5_5.UseVisualStyleBackColor = False
        '
        'btnSQL1_6
        '
        Me.btnSQL1_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL1_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL1_6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL1_6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL1_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL1_6.Location = New System.Drawing.Point(735, 0)
        Me.btnSQL1_6.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL1_6.Name = "btnSQL1_6"
        Me.btnSQL1_6.Size = New System.Drawing.Size(151, 25)
        Me.btnSQL1_6.TabIndex = 26
        Me.btnSQL1_6.TabStop = False
        Me.btnSQL1_6.Text = "="
        Me.btnSQL1_6.UseVisualStyleBackColor = False
        '
        'btnSQL2_6
        '
        Me.btnSQL2_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL2_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL2_6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL2_6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL2_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL2_6.Location = New System.Drawing.Point(735, 25)
        Me.btnSQL2_6.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL2_6.Name = "btnSQL2_6"
        Me.btnSQL2_6.Size = New System.Drawing.Size(151, 25)
        Me.btnSQL2_6.TabIndex = 27
        Me.btnSQL2_6.TabStop = False
        Me.btnSQL2_6.Text = "<"
        Me.btnSQL2_6.UseVisualStyleBackColor = False
        '
        'btnSQL3_6
        '
        Me.btnSQL3_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_6.Location = New System.Drawing.Point(735, 50)
        Me.btnSQL3_6.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_6.Name = "btnSQL3_6"
        Me.btnSQL3_6.Size = New System.Drawing.Size(151, 25)
        Me.btnSQL3_6.TabIndex = 28
        Me.btnSQL3_6.TabStop = False
        Me.btnSQL3_6.Text = ">"
        Me.btnSQL3_6.UseVisualStyleBackColor = False
        '
        'btnSQL4_6
        '
        Me.btnSQL4_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL4_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL4_6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL4_6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL4_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL4_6.Location = New System.Drawing.Point(735, 75)
        Me.btnSQL4_6.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL4_6.Name = "btnSQL4_6"
        Me.btnSQL4_6.Size = New System.Drawing.Size(151, 25)
        Me.btnSQL4_6.TabIndex = 29
        Me.btnSQL4_6.TabStop = False
        Me.btnSQL4_6.Text = "<>"
        Me.btnSQL4_6.UseVisualStyleBackColor = False
        '
        'btnSQL5_6
        '
        Me.btnSQL5_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL5_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL5_6.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_6.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL5_6.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL5_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL5_6.Location = New System.Drawing.Point(735, 100)
        Me.btnSQL5_6.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL5_6.Name = "btnSQL5_6"
        Me.btnSQL5_6.Size = New System.Drawing.Size(151, 27)
        Me.btnSQL5_6.TabIndex = 30
        Me.btnSQL5_6.TabStop = False
        Me.btnSQL5_6.Text = "COUNT(*) FROM"
        Me.btnSQL5_6.UseVisualStyleBackColor = False
        '
        'btnSQL3_3
        '
        Me.btnSQL3_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnSQL3_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSQL3_3.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_3.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnSQL3_3.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnSQL3_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQL3_3.Location = New System.Drawing.Point(294, 50)
        Me.btnSQL3_3.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSQL3_3.Name = "btnSQL3_3"
        Me.btnSQL3_3.Size = New System.Drawing.Size(147, 25)
        Me.btnSQL3_3.TabIndex = 31
        Me.btnSQL3_3.TabStop = False
        Me.btnSQL3_3.Text = "SET"
        Me.btnSQL3_3.UseVisualStyleBackColor = False
        '
        'txtSQL
        '
        Me.txtSQL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSQL.ContextMenuStrip = Me.ctxTextBox
        Me.txtSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSQL.Location = New System.Drawing.Point(0, 0)
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.ShowEOLMarkers = True
        Me.txtSQL.ShowSpaces = True
        Me.txtSQL.ShowTabs = True
        Me.txtSQL.ShowVRuler = True
        Me.txtSQL.Size = New System.Drawing.Size(892, 253)
        Me.txtSQL.TabIndex = 9
        '
        'btnGo
        '
        Me.btnGo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGo.Image = My.Resources.Resources.GO2
        Me.btnGo.Location = New System.Drawing.Point(497, 3)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(124, 40)
        Me.btnGo.TabIndex = 4
        Me.btnGo.Text = "GO [F5]"
        Me.btnGo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGo.UseVisualStyleBackColor = True
        '
        'btnReturn
        '
        Me.btnReturn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReturn.Image = My.Resources.Resources.button_back
        Me.btnReturn.Location = New System.Drawing.Point(627, 3)
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Size = New System.Drawing.Size(144, 40)
        Me.btnReturn.TabIndex = 5
        Me.btnReturn.Text = " Save && Close [F6]"
        Me.btnReturn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReturn.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.Image = My.Resources.Resources.button_cancel
        Me.btnCancel.Location = New System.Drawing.Point(777, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(112, 40)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = " Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.02426!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.01973!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.62969!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.84969!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.62578!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.82659!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.02426!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnClear, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnUncomment, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnComment, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRefresh, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnGo, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnReturn, 5, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(892, 46)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'btnClear
        '
        Me.btnClear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClear.Image = My.Resources.Resources.Toolbar_Close2
        Me.btnClear.Location = New System.Drawing.Point(119, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(110, 40)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear"
        Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnUncomment
        '
        Me.btnUncomment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUncomment.Image = My.Resources.Resources.Toolbar_Uncomment
        Me.btnUncomment.Location = New System.Drawing.Point(365, 3)
        Me.btnUncomment.Name = "btnUncomment"
        Me.btnUncomment.Size = New System.Drawing.Size(126, 40)
        Me.btnUncomment.TabIndex = 3
        Me.btnUncomment.Text = "Uncomment"
        Me.btnUncomment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnUncomment.UseVisualStyleBackColor = True
        '
        'btnComment
        '
        Me.btnComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnComment.Image = My.Resources.Resources.Toolbar_Comment
        Me.btnComment.Location = New System.Drawing.Point(235, 3)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(124, 40)
        Me.btnComment.TabIndex = 2
        Me.btnComment.Text = "Comment"
        Me.btnComment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnComment.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRefresh.Image = My.Resources.Resources.Toolbar_Refresh
        Me.btnRefresh.Location = New System.Drawing.Point(3, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(110, 40)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRefresh.UseVisualStyleBackColor = True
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
        'frmSqlBuilder
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(892, 667)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(650, 400)
        Me.Name = "frmSqlBuilder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL Builder"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ctxTextBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSQL5_1 As System.Windows.Forms.Button
    Friend WithEvents btnSQL5_2 As System.Windows.Forms.Button
    Friend WithEvents btnSQL5_3 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_1 As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_1 As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_2 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_2 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_3 As System.Windows.Forms.Button
    Friend WithEvents txtSQL As ICSharpCode.TextEditor.TextEditorControl
    Friend WithEvents btnSQL1_1 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_1 As System.Windows.Forms.Button
    Friend WithEvents btnSQL1_2 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_2 As System.Windows.Forms.Button
    Friend WithEvents btnSQL1_3 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_3 As System.Windows.Forms.Button
    Friend WithEvents btnSQL1_4 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_4 As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_4 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_4 As System.Windows.Forms.Button
    Friend WithEvents btnSQL5_4 As System.Windows.Forms.Button
    Friend WithEvents btnSQL1_5 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_5 As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_5 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_5 As System.Windows.Forms.Button
    Friend WithEvents btnSQL5_5 As System.Windows.Forms.Button
    Friend WithEvents btnSQL1_6 As System.Windows.Forms.Button
    Friend WithEvents btnSQL2_6 As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_6 As System.Windows.Forms.Button
    Friend WithEvents btnSQL4_6 As System.Windows.Forms.Button
    Friend WithEvents btnSQL5_6 As System.Windows.Forms.Button
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents btnReturn As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSQL3_3 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvTables As uctDataGridView
    Friend WithEvents dgvColumns As uctDataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnUncomment As System.Windows.Forms.Button
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ctxTextBox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
