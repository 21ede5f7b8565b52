''' <summary>
''' A screen built around a list grid. The grid is placed here at the top left and anchored on all
''' sides; derived designers only resize or move it.
''' </summary>
Public Class uctBaseFormGridView
    Inherits uctBaseForm

    Protected Friend WithEvents dgvMain As uctDataGridView

    Public Sub New()

        Me.dgvMain = New uctDataGridView
        Me.SuspendLayout()
        ' The size the derived designers lay their controls out against, so their anchors hold when
        ' the host resizes the screen.
        Me.Size = New System.Drawing.Size(781, 670)
        '
        'dgvMain
        '
        Me.dgvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMain.Location = New System.Drawing.Point(4, 4)
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.Size = New System.Drawing.Size(664, 662)
        Me.dgvMain.TabIndex = 0
        Me.Controls.Add(Me.dgvMain)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The text of a_column in the grid's current row, or "" when no row is current.
    ''' </summary>
    Protected Function GetCurrentGridValue(ByVal a_column As Integer) As String
        Try
            If dgvMain.CurrentRowNumber < 0 Then Return ""
            Return dgvMain(a_column)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetCurrentGridValue", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return ""
        End Try
    End Function

End Class
