''' <summary>
''' The base of every form: the shared error handler and the PostOpen event, raised once after the
''' form is first shown.
''' </summary>
Public Class frmBase
    Inherits System.Windows.Forms.Form

    Public Event PostOpen()

    Protected Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        clsJALDANIX.ErrorHandlerGlobal(a_ex, Me.Name & "." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        RaiseEvent PostOpen()
    End Sub

End Class
