Imports System.Collections.Specialized

''' <summary>
''' Application wide values shared by the forms and classes.
''' </summary>
Public Module modApplication

    Public g_frmMain As frmMain
    Public g_database As clsDatabase
    Public g_connectionDb As clsDatabaseSQLite
    Public g_tableColumnNames As NameValueCollection
    Public g_appTitle As String = ""
    Public g_isAppRegistered As Boolean = False
    Public g_installDate As Date

    ''' <summary>
    ''' Replaces the editor's selection with a_text, or inserts it at the caret, and leaves the
    ''' caret after it.
    ''' </summary>
    Public Sub TextBoxInsert(ByVal a_textBox As ICSharpCode.TextEditor.TextEditorControl, ByVal a_text As String)
        Dim l_start, l_length As Integer

        TextBoxSelStartLen(a_textBox, l_start, l_length)
        If l_length > 0 Then a_textBox.ActiveTextAreaControl.SelectionManager.RemoveSelectedText()
        a_textBox.Document.Insert(l_start, a_text)
        a_textBox.ActiveTextAreaControl.Caret.Position = a_textBox.Document.OffsetToPosition(l_start + a_text.Length)
    End Sub

    ''' <summary>
    ''' The offset and length of the editor's selection, or the caret offset and 0.
    ''' </summary>
    Public Sub TextBoxSelStartLen(ByVal a_textBox As ICSharpCode.TextEditor.TextEditorControl, ByRef a_start As Integer, ByRef a_length As Integer)
        With a_textBox.ActiveTextAreaControl.SelectionManager
            If .HasSomethingSelected Then
                a_start = .SelectionCollection(0).Offset
                a_length = .SelectionCollection(0).Length
            Else
                a_start = a_textBox.ActiveTextAreaControl.Caret.Offset
                a_length = 0
            End If
        End With
    End Sub

End Module
