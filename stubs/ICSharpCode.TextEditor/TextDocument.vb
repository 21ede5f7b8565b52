' Stand-in for the document part of the ICSharpCode.TextEditor control, written for QueryTool2008
' from the calls the program makes, backed by the WinForms TextBox of TextEditorControl. It holds
' the offset/position mapping and the insert the program uses, nothing more.
'
' Text is kept as given (vbCrLf as typed on Windows). Lines are counted by "\n", so "\r\n" is one
' break and a "\r" before "\n" is not part of the line's columns. A position is a Point with
' X = column (offset from the start of its line) and Y = line, both 0-based.

Imports System.Drawing
Imports System.Windows.Forms

Namespace ICSharpCode.TextEditor.Document

    ''' <summary>What TextEditorControl.Document returns.</summary>
    Public Class TextDocument
        Private ReadOnly _box As TextBox

        Friend Sub New(box As TextBox)
            _box = box
        End Sub

        ''' <summary>The (column, line) of an offset; an offset outside the text is taken as its
        ''' nearest end.</summary>
        Public Function OffsetToPosition(offset As Integer) As Point
            Return OffsetToPosition(_box.Text, offset)
        End Function

        ''' <summary>Inserts text at an offset. A caret or selection at or after the offset moves
        ''' along with the text after it, so inserting at the caret leaves the caret after the
        ''' new text.</summary>
        Public Sub Insert(offset As Integer, text As String)
            Dim selStart As Integer = _box.SelectionStart
            Dim selEnd As Integer = selStart + SelectionLength(_box)
            _box.Select(offset, 0)
            _box.SelectedText = text
            If selStart >= offset Then selStart += text.Length
            If selEnd >= offset Then selEnd += text.Length
            _box.Select(selStart, selEnd - selStart)
        End Sub

        ''' <summary>The length of the box's selection. Mono's TextBox.SelectionLength counts each
        ''' line break inside the selection two too many, while SelectedText is right on both
        ''' Mono and .NET, so the length is taken from it.</summary>
        Friend Shared Function SelectionLength(box As TextBox) As Integer
            Return box.SelectedText.Length
        End Function

        Friend Shared Function OffsetToPosition(text As String, offset As Integer) As Point
            offset = Math.Max(0, Math.Min(offset, text.Length))
            Dim line As Integer = 0
            Dim lineStart As Integer = 0
            Dim i As Integer = text.IndexOf(ControlChars.Lf)
            While i >= 0 AndAlso i < offset
                line += 1
                lineStart = i + 1
                i = text.IndexOf(ControlChars.Lf, lineStart)
            End While
            Return New Point(offset - lineStart, line)
        End Function

        ''' <summary>The offset of a (column, line); a line past the end is taken as the last one
        ''' and a column past the end of its line as the line's end.</summary>
        Friend Shared Function PositionToOffset(text As String, position As Point) As Integer
            Dim lineStart As Integer = 0
            For line As Integer = 1 To position.Y
                Dim i As Integer = text.IndexOf(ControlChars.Lf, lineStart)
                If i < 0 Then Exit For
                lineStart = i + 1
            Next
            Dim lineEnd As Integer = text.IndexOf(ControlChars.Lf, lineStart)
            If lineEnd < 0 Then
                lineEnd = text.Length
            ElseIf lineEnd > lineStart AndAlso text(lineEnd - 1) = ControlChars.Cr Then
                lineEnd -= 1
            End If
            Return lineStart + Math.Max(0, Math.Min(position.X, lineEnd - lineStart))
        End Function
    End Class

End Namespace
