' Stand-in for the ICSharpCode.TextEditor control, written for QueryTool2008 from the calls the
' program makes (frmMain, frmSqlBuilder), backed by a WinForms TextBox. It is not the real
' library: there is no highlighting or folding, and it holds only the members the program uses.
' The inner multi-line TextBox does the real work for text, caret, selection and insertion.
'
' Positions are Points with X = column and Y = line, both 0-based. Lines are counted by "\n", so
' "\r\n" is one break; a column is the offset from the start of its line (see TextDocument).

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports TextDocument = ICSharpCode.TextEditor.Document.TextDocument

Namespace ICSharpCode.TextEditor

    ''' <summary>The editor control: a UserControl holding one multi-line TextBox.</summary>
    Public Class TextEditorControl
        Inherits UserControl

        Private ReadOnly _box As TextBox
        Private ReadOnly _document As TextDocument
        Private ReadOnly _textArea As TextAreaControl

        Public Sub New()
            _box = New TextBox()
            _box.Multiline = True
            _box.AcceptsReturn = True
            _box.AcceptsTab = True
            _box.ScrollBars = ScrollBars.Both
            _box.WordWrap = False
            _box.HideSelection = False
            ' The default limit of 32767 characters is too small for SQL files.
            _box.MaxLength = Integer.MaxValue
            _box.Dock = DockStyle.Fill
            AddHandler _box.TextChanged, AddressOf InnerTextChanged
            Controls.Add(_box)

            _document = New TextDocument(_box)
            _textArea = New TextAreaControl(_box)
        End Sub

        ' The Show* settings are kept only; a TextBox cannot draw these marks.
        <DefaultValue(False)> Public Property ShowEOLMarkers As Boolean
        <DefaultValue(False)> Public Property ShowSpaces As Boolean
        <DefaultValue(False)> Public Property ShowTabs As Boolean
        <DefaultValue(False)> Public Property ShowVRuler As Boolean

        ''' <summary>The text of the inner TextBox, stored as given (line breaks are not changed).</summary>
        Public Overrides Property Text As String
            Get
                ' The base constructor can run this before _box exists.
                If _box Is Nothing Then Return MyBase.Text
                Return _box.Text
            End Get
            Set(value As String)
                If _box Is Nothing Then
                    MyBase.Text = value
                Else
                    _box.Text = value
                    ' The caret goes to the start: Mono's TextBox selects all on its first focus when no selection was set.
                    _box.Select(0, 0)
                End If
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Document As TextDocument
            Get
                Return _document
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property ActiveTextAreaControl As TextAreaControl
            Get
                Return _textArea
            End Get
        End Property

        ' Edits in the inner box raise this control's TextChanged.
        Private Sub InnerTextChanged(sender As Object, e As EventArgs)
            OnTextChanged(e)
        End Sub

        ' A context menu set on this control is the one the inner box shows, in place of the menu
        ' Mono's TextBox has of its own.
        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            _box.ContextMenuStrip = ContextMenuStrip
            _box.ContextMenu = Nothing
        End Sub

        ' Focus() on this control passes the focus on to the inner box.
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If _box.CanFocus Then _box.Focus()
        End Sub

    End Class

    ''' <summary>What ActiveTextAreaControl returns: the caret and the selection.</summary>
    Public Class TextAreaControl
        Private ReadOnly _caret As Caret
        Private ReadOnly _selectionManager As SelectionManager

        Friend Sub New(box As TextBox)
            _caret = New Caret(box)
            _selectionManager = New SelectionManager(box)
        End Sub

        Public ReadOnly Property Caret As Caret
            Get
                Return _caret
            End Get
        End Property

        Public ReadOnly Property SelectionManager As SelectionManager
            Get
                Return _selectionManager
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The caret of the inner box. A TextBox does not tell which end of a selection holds the
    ''' caret, so the end of the selection is used (the same as the start when none).
    ''' </summary>
    Public Class Caret
        Private ReadOnly _box As TextBox

        Friend Sub New(box As TextBox)
            _box = box
        End Sub

        Public ReadOnly Property Offset As Integer
            Get
                Return _box.SelectionStart + TextDocument.SelectionLength(_box)
            End Get
        End Property

        ''' <summary>X column, Y line, 0-based. Setting it clears the selection; out-of-range
        ''' values are moved to the nearest place in the text.</summary>
        Public Property Position As Point
            Get
                Return TextDocument.OffsetToPosition(_box.Text, Offset)
            End Get
            Set(value As Point)
                _box.Select(TextDocument.PositionToOffset(_box.Text, value), 0)
            End Set
        End Property
    End Class

    ''' <summary>The selection of the inner box (a TextBox has at most one).</summary>
    Public Class SelectionManager
        Private ReadOnly _box As TextBox

        Friend Sub New(box As TextBox)
            _box = box
        End Sub

        ''' <summary>Drops the selection and leaves the caret where it is.</summary>
        Public Sub ClearSelection()
            _box.Select(_box.SelectionStart + TextDocument.SelectionLength(_box), 0)
        End Sub

        Public ReadOnly Property HasSomethingSelected As Boolean
            Get
                Return TextDocument.SelectionLength(_box) > 0
            End Get
        End Property

        ''' <summary>A new list on each call: one item for the selection, or none.</summary>
        Public ReadOnly Property SelectionCollection As List(Of TextSelection)
            Get
                Dim list As New List(Of TextSelection)
                Dim length As Integer = TextDocument.SelectionLength(_box)
                If length > 0 Then
                    Dim text As String = _box.Text
                    Dim start As Integer = _box.SelectionStart
                    list.Add(New TextSelection(start, length, TextDocument.OffsetToPosition(text, start), text.Substring(start, length)))
                End If
                Return list
            End Get
        End Property

        ''' <summary>Selects from one position to the other (in either order).</summary>
        Public Sub SetSelection(startPosition As Point, endPosition As Point)
            Dim text As String = _box.Text
            Dim a As Integer = TextDocument.PositionToOffset(text, startPosition)
            Dim b As Integer = TextDocument.PositionToOffset(text, endPosition)
            _box.Select(Math.Min(a, b), Math.Abs(b - a))
        End Sub

        ''' <summary>Deletes the selected text; the caret is left where it began.</summary>
        Public Sub RemoveSelectedText()
            If TextDocument.SelectionLength(_box) > 0 Then _box.SelectedText = ""
        End Sub
    End Class

    ''' <summary>One selection, as it was when SelectionCollection was read.</summary>
    Public Class TextSelection
        Private ReadOnly _offset As Integer
        Private ReadOnly _length As Integer
        Private ReadOnly _startPosition As Point
        Private ReadOnly _selectedText As String

        Friend Sub New(offset As Integer, length As Integer, startPosition As Point, selectedText As String)
            _offset = offset
            _length = length
            _startPosition = startPosition
            _selectedText = selectedText
        End Sub

        Public ReadOnly Property Offset As Integer
            Get
                Return _offset
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return _length
            End Get
        End Property

        Public ReadOnly Property StartPosition As Point
            Get
                Return _startPosition
            End Get
        End Property

        Public ReadOnly Property SelectedText As String
            Get
                Return _selectedText
            End Get
        End Property
    End Class

End Namespace
