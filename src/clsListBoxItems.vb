''' <summary>
''' Pairs display text with a value that is not shown: an Integer here, a String or an Object in the
''' two classes below. Each item is fixed once built, and ToString returns only the text. A list box
''' that shows items through ToString therefore displays the text, while the caller reads ItemData
''' from the selected item.
''' </summary>
Public Class clsListBoxItemInteger
  Private m_textData As String
  Private m_itemData As Integer

  Public Sub New(ByVal a_textData As String, ByVal a_itemData As Integer)
    m_textData = a_textData
    m_itemData = a_itemData
  End Sub

  ''' <summary>
  ''' Without this override the list would show the class name instead of the text.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return m_textData
  End Function

  Public ReadOnly Property Text() As String
    Get
      Return m_textData
    End Get
  End Property

  Public ReadOnly Property ItemData() As Integer
    Get
      Return m_itemData
    End Get
  End Property
End Class

Public Class clsListBoxItemString
  Private m_textData As String
  Private m_itemData As String

  Public Sub New(ByVal a_textData As String, ByVal a_itemData As String)
    m_textData = a_textData
    m_itemData = a_itemData
  End Sub

  Public Overrides Function ToString() As String
    Return m_textData
  End Function

  Public ReadOnly Property Text() As String
    Get
      Return m_textData
    End Get
  End Property

  Public ReadOnly Property ItemData() As String
    Get
      Return m_itemData
    End Get
  End Property
End Class

Public Class clsListBoxItemObject
  Private m_textData As String
  Private m_itemData As Object

  Public Sub New(ByVal a_textData As String, ByVal a_itemData As Object)
    m_textData = a_textData
    m_itemData = a_itemData
  End Sub

  Public Overrides Function ToString() As String
    Return m_textData
  End Function

  Public ReadOnly Property Text() As String
    Get
      Return m_textData
    End Get
  End Property

  ''' <summary>
  ''' Callers must cast the returned value back to the type they stored.
  ''' </summary>
  Public ReadOnly Property ItemData() As Object
    Get
      Return m_itemData
    End Get
  End Property
End Class
