''' <summary>
''' Shared helpers for setting and checking the values of form controls.
''' </summary>
Public Class ControlFunctions

    ''' <summary>
    ''' Sets the control to the number in a_value, kept within its Minimum and Maximum. Text that is
    ''' not a number counts as 0, so it ends up at the nearest limit of the range.
    ''' </summary>
    Public Shared Sub SetNumericUpDown(ByVal a_control As NumericUpDown, ByVal a_value As String)
        Dim dValue As Decimal

        Try
            If Not Decimal.TryParse(a_value, dValue) Then dValue = 0
            If dValue < a_control.Minimum Then dValue = a_control.Minimum
            If dValue > a_control.Maximum Then dValue = a_control.Maximum
            a_control.Value = dValue
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SetNumericUpDown", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called from a text box's TextChanged handler: strips every character but the digits and, unless
    ''' a_wholeNumbersOnly, the first decimal point ("."), keeping the caret where it was. Rewriting the
    ''' text raises TextChanged once more, which then finds nothing to strip.
    ''' </summary>
    Public Shared Sub TextBoxNumericOnly(ByVal a_sender As Object, ByVal a_wholeNumbersOnly As Boolean)
        Dim txtBox As TextBoxBase
        Dim sbText As System.Text.StringBuilder
        Dim iCaret As Integer
        Dim iRemovedBeforeCaret As Integer
        Dim bDecimalFound As Boolean
        Dim iIndex As Integer
        Dim chText As Char

        Try
            txtBox = TryCast(a_sender, TextBoxBase)
            If txtBox Is Nothing Then Exit Sub

            sbText = New System.Text.StringBuilder
            iCaret = txtBox.SelectionStart
            For iIndex = 0 To txtBox.Text.Length - 1
                chText = txtBox.Text.Chars(iIndex)
                If chText >= "0"c AndAlso chText <= "9"c Then
                    sbText.Append(chText)
                ElseIf chText = "."c AndAlso Not a_wholeNumbersOnly AndAlso Not bDecimalFound Then
                    sbText.Append(chText)
                    bDecimalFound = True
                ElseIf iIndex < iCaret Then
                    iRemovedBeforeCaret += 1
                End If
            Next

            If sbText.ToString <> txtBox.Text Then
                txtBox.Text = sbText.ToString
                txtBox.SelectionStart = Math.Max(0, iCaret - iRemovedBeforeCaret)
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "TextBoxNumericOnly", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Shared Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        clsJALDANIX.ErrorHandlerGlobal(a_ex, "ControlFunctions." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub

End Class
