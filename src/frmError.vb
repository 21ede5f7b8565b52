''' <summary>
''' Shows an error, warning or information message for clsJALDANIX.ShowErrorForm.
''' </summary>
Public Class frmError

    ''' <summary>
    ''' Shows the icon that belongs to the message's mode.
    ''' </summary>
    Public Sub SetMode(ByVal a_errorMode As clsJALDANIX.ErrorModes)
        Select Case a_errorMode
            Case clsJALDANIX.ErrorModes.InformationMode
                picIcon.Image = SystemIcons.Information.ToBitmap
            Case clsJALDANIX.ErrorModes.WarningMode
                picIcon.Image = SystemIcons.Warning.ToBitmap
            Case Else
                picIcon.Image = SystemIcons.Error.ToBitmap
        End Select
    End Sub

End Class
