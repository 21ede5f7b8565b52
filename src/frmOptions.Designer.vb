<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.chkFormatDateTimeColumns = New System.Windows.Forms.CheckBox()
        Me.chkExecuteSelectedTextOnly = New System.Windows.Forms.CheckBox()
        Me.chkExportColumnNames = New System.Windows.Forms.CheckBox()
        Me.txtSQLSeparator = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAutoDBConnect = New System.Windows.Forms.CheckBox()
        Me.chkGridCellEditing = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkCharacterStrip2 = New System.Windows.Forms.CheckBox()
        Me.chkCharacterStrip1 = New System.Windows.Forms.CheckBox()
        Me.chkUseDBTransactions = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkFormatDateTimeColumns
        '
        Me.chkFormatDateTimeColumns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFormatDateTimeColumns.Location = New System.Drawing.Point(5, 194)
        Me.chkFormatDateTimeColumns.Name = "chkFormatDateTimeColumns"
        Me.chkFormatDateTimeColumns.Size = New System.Drawing.Size(297, 21)
        Me.chkFormatDateTimeColumns.TabIndex = 36
        Me.chkFormatDateTimeColumns.Text = "Format the Date/Time fields to 'mm/dd/yyyy hh:mm:ss'"
        '
        'chkExecuteSelectedTextOnly
        '
        Me.chkExecuteSelectedTextOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkExecuteSelectedTextOnly.Location = New System.Drawing.Point(5, 56)
        Me.chkExecuteSelectedTextOnly.Name = "chkExecuteSelectedTextOnly"
        Me.chkExecuteSelectedTextOnly.Size = New System.Drawing.Size(297, 21)
        Me.chkExecuteSelectedTextOnly.TabIndex = 29
        Me.chkExecuteSelectedTextOnly.Text = "Execute Selected Text Only"
        '
        'chkExportColumnNames
        '
        Me.chkExportColumnNames.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkExportColumnNames.Location = New System.Drawing.Point(5, 171)
        Me.chkExportColumnNames.Name = "chkExportColumnNames"
        Me.chkExportColumnNames.Size = New System.Drawing.Size(297, 21)
        Me.chkExportColumnNames.TabIndex = 35
        Me.chkExportColumnNames.Text = "Export Column Names"
        '
        'txtSQLSeparator
        '
        Me.txtSQLSeparator.Location = New System.Drawing.Point(142, 5)
        Me.txtSQLSeparator.Name = "txtSQLSeparator"
        Me.txtSQLSeparator.Size = New System.Drawing.Size(72, 20)
        Me.txtSQLSeparator.TabIndex = 27
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "SQL Statement Separator"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAutoDBConnect
        '
        Me.chkAutoDBConnect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoDBConnect.Location = New System.Drawing.Point(5, 79)
        Me.chkAutoDBConnect.Name = "chkAutoDBConnect"
        Me.chkAutoDBConnect.Size = New System.Drawing.Size(297, 21)
        Me.chkAutoDBConnect.TabIndex = 30
        Me.chkAutoDBConnect.Text = "Automatically Connect to Previous DB Connection"
        '
        'chkGridCellEditing
        '
        Me.chkGridCellEditing.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGridCellEditing.Location = New System.Drawing.Point(5, 33)
        Me.chkGridCellEditing.Name = "chkGridCellEditing"
        Me.chkGridCellEditing.Size = New System.Drawing.Size(297, 21)
        Me.chkGridCellEditing.TabIndex = 28
        Me.chkGridCellEditing.Text = "Grid Cell Editing"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(317, 178)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 36)
        Me.btnCancel.TabIndex = 38
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(317, 136)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 36)
        Me.btnOK.TabIndex = 37
        Me.btnOK.Text = "&OK"
        '
        'chkCharacterStrip2
        '
        Me.chkCharacterStrip2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCharacterStrip2.Location = New System.Drawing.Point(5, 148)
        Me.chkCharacterStrip2.Name = "chkCharacterStrip2"
        Me.chkCharacterStrip2.Size = New System.Drawing.Size(297, 21)
        Me.chkCharacterStrip2.TabIndex = 33
        Me.chkCharacterStrip2.Text = "Strip out characters after ""/*"""
        '
        'chkCharacterStrip1
        '
        Me.chkCharacterStrip1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCharacterStrip1.Location = New System.Drawing.Point(5, 125)
        Me.chkCharacterStrip1.Name = "chkCharacterStrip1"
        Me.chkCharacterStrip1.Size = New System.Drawing.Size(297, 21)
        Me.chkCharacterStrip1.TabIndex = 32
        Me.chkCharacterStrip1.Text = "Strip out characters after ""--"""
        '
        'chkUseDBTransactions
        '
        Me.chkUseDBTransactions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseDBTransactions.Location = New System.Drawing.Point(5, 102)
        Me.chkUseDBTransactions.Name = "chkUseDBTransactions"
        Me.chkUseDBTransactions.Size = New System.Drawing.Size(297, 21)
        Me.chkUseDBTransactions.TabIndex = 31
        Me.chkUseDBTransactions.Text = "Use Database Transactions"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(412, 223)
        Me.Controls.Add(Me.chkFormatDateTimeColumns)
        Me.Controls.Add(Me.chkExecuteSelectedTextOnly)
        Me.Controls.Add(Me.chkExportColumnNames)
        Me.Controls.Add(Me.txtSQLSeparator)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkAutoDBConnect)
        Me.Controls.Add(Me.chkGridCellEditing)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkCharacterStrip2)
        Me.Controls.Add(Me.chkCharacterStrip1)
        Me.Controls.Add(Me.chkUseDBTransactions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkFormatDateTimeColumns As System.Windows.Forms.CheckBox
    Friend WithEvents chkExecuteSelectedTextOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportColumnNames As System.Windows.Forms.CheckBox
    Friend WithEvents txtSQLSeparator As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAutoDBConnect As System.Windows.Forms.CheckBox
    Friend WithEvents chkGridCellEditing As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkCharacterStrip2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCharacterStrip1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseDBTransactions As System.Windows.Forms.CheckBox
End Class
