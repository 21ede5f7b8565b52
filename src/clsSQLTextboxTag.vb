''' <summary>
''' Plain data holder pairing a file name and tab numbers with two modified flags.
''' </summary>
Public Class clsSQLTextboxTag
    Public FileName As String = ""
    Public IsFileModified As Boolean = False
    Public TabId As Integer
    Public TabOrder As Integer
    Public IsDataModified As Boolean = False
End Class
