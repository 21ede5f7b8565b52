''' <summary>
''' Wraps an array of DataRow and offers typed, null-tolerant reads by row index and by column
''' number or name. Column facts come from the table of the first row, so every column lookup
''' assumes a non-empty array whose rows share one table. Each typed getter goes through ItemObject
''' and maps DBNull to a default: an empty string, 0, or 1 January 2000. Boolean and bit reads go
''' through Item's string form. RowCount and ColumnCount return -1 instead of throwing when the
''' array is Nothing or unusable.
''' </summary>
Public Class clsDataSubSet
    ''' <summary>
    ''' The caller's array reference is stored as given, so changes the caller makes to its elements
    ''' show here.
    ''' </summary>
    Dim m_dataRows() As DataRow

    Sub New(ByVal a_dataRows() As DataRow)
        m_dataRows = a_dataRows
    End Sub

    ''' <summary>
    ''' An empty array gives GetUpperBound(0) = -1, so the count is 0. A Nothing array throws inside
    ''' the Try, which yields -1.
    ''' </summary>
    ReadOnly Property RowCount() As Integer
        Get
            Try
                Return m_dataRows.GetUpperBound(0) + 1
            Catch ex As Exception
                Return -1
            End Try
        End Get
    End Property
    ReadOnly Property ColumnCount() As Integer
        Get
            Try
                If m_dataRows Is Nothing Then
                    Return -1
                End If
                ' An empty array makes index 0 throw, and the Catch turns that into -1, the same
                ' as for Nothing.
                Return m_dataRows(0).Table.Columns.Count
            Catch ex As Exception
                Return -1
            End Try
        End Get
    End Property

    ''' <summary>
    ''' This and the Integer overload form a default property chosen by argument type. Neither is
    ''' guarded, so an empty array throws here.
    ''' </summary>
    Default Public ReadOnly Property ColumnExists(ByVal a_column As String) As Boolean
        Get
            Return m_dataRows(0).Table.Columns.Contains(a_column)
        End Get
    End Property
    Default Public ReadOnly Property ColumnExists(ByVal a_column As Integer) As Boolean
        Get
            ' Valid ordinals run from 0 to Count-1. With 3 columns, 2 is True and 3 is False.
            If a_column >= 0 AndAlso _
                    a_column < m_dataRows(0).Table.Columns.Count Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ReadOnly Property ColumnName(ByVal a_columnNumber As Integer) As String
        Get
            ' Columns(index) returns the column object, and its ToString text is what comes back.
            ' An index out of range throws.
            Dim objColumnName As Object = m_dataRows(0).Table.Columns(a_columnNumber)
            If IsDBNull(objColumnName) Then
                Return ""
            Else
                Return objColumnName.ToString
            End If
        End Get
    End Property
    ReadOnly Property ColumnPosition(ByVal a_columnName As String) As Integer
        Get
            ' Ordinal is zero-based, so -1 can only mean the name is absent.
            If m_dataRows(0).Table.Columns.Contains(a_columnName) Then
                Return m_dataRows(0).Table.Columns(a_columnName).Ordinal
            Else
                Return -1
            End If
        End Get
    End Property

    ReadOnly Property ItemObject(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Object
        Get
            ' The raw cell value, possibly DBNull. A bad row index or an unknown column throws,
            ' and every typed getter below inherits that.
            Return m_dataRows(a_rowNumber).Item(a_columnNumber)
        End Get
    End Property
    ReadOnly Property ItemObject(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Object
        Get
            Return m_dataRows(a_rowNumber).Item(a_columnName)
        End Get
    End Property

    ReadOnly Property Item(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As String
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnNumber)
            If IsDBNull(objItem) Then
                Return ""
            Else
                Return objItem.ToString
            End If
        End Get
    End Property
    ReadOnly Property Item(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As String
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnName)
            If IsDBNull(objItem) Then
                Return ""
            Else
                Return objItem.ToString
            End If
        End Get
    End Property

    ReadOnly Property ItemInteger(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Integer
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnNumber)
            If IsDBNull(objItem) Then
                Return 0
            Else
                ' Val reads the leading number from the text, so "12abc" gives 12 and "abc" gives
                ' 0. The Double is then rounded to Integer, so "3.7" gives 4. Values outside
                ' Integer range throw an overflow.
                Return Val(objItem)
            End If
        End Get
    End Property
    ReadOnly Property ItemInteger(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Integer
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnName)
            If IsDBNull(objItem) Then
                Return 0
            Else
                Return Val(objItem)
            End If
        End Get
    End Property

    ReadOnly Property ItemLong(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Long
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnNumber)
            If IsDBNull(objItem) Then
                Return 0
            Else
                ' Same parsing as ItemInteger, but with Long range.
                Return Val(objItem)
            End If
        End Get
    End Property
    ReadOnly Property ItemLong(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Long
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnName)
            If IsDBNull(objItem) Then
                Return 0
            Else
                Return Val(objItem)
            End If
        End Get
    End Property

    ReadOnly Property ItemNumber(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Double
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnNumber)
            If IsDBNull(objItem) Then
                Return 0
            Else
                ' The IsNumeric check makes text like "12abc" return 0 here, while ItemInteger
                ' would return 12.
                If IsNumeric(objItem) = False Then Return 0
                Return Val(objItem)
            End If
        End Get
    End Property
    ReadOnly Property ItemNumber(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Double
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnName)
            If IsDBNull(objItem) Then
                Return 0
            Else
                If IsNumeric(objItem) = False Then Return 0
                Return Val(objItem)
            End If
        End Get
    End Property

    ReadOnly Property ItemDate(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Date
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnNumber)
            If IsDBNull(objItem) Then
                ' A null date becomes this fixed sentinel, so callers cannot tell it apart from a
                ' stored 1 January 2000.
                Return DateSerial(2000, 1, 1)
            Else
                ' CDate throws for values it cannot convert to a date.
                Return CDate(objItem)
            End If
        End Get
    End Property
    ReadOnly Property ItemDate(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Date
        Get
            Dim objItem As Object = ItemObject(a_rowNumber, a_columnName)
            If IsDBNull(objItem) Then
                Return DateSerial(2000, 1, 1)
            Else
                Return CDate(objItem)
            End If
        End Get
    End Property

    Public Function ItemBit(ByVal a_rowNumber As Integer, ByVal a_columnName As String, Optional ByRef a_fieldFound As Boolean = True) As Integer
        ' This is an exact, case-sensitive match with "True". A Boolean column holding True gives
        ' 1, but text such as "true" or "1" gives 0. ItemBoolean is looser.
        If Me.Item(a_rowNumber, a_columnName) = Boolean.TrueString Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function ItemBit(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer, Optional ByRef a_fieldFound As Boolean = True) As Integer
        If Me.Item(a_rowNumber, a_columnNumber) = Boolean.TrueString Then
            Return 1
        Else
            Return 0
        End If
    End Function
    Public Function ItemBoolean(ByVal a_rowNumber As Integer, ByVal a_columnName As String, Optional ByRef a_fieldFound As Boolean = True) As Boolean
        ' Uses the lenient text rules of ValBooleanPrivate, so DBNull, read as "", gives False.
        Return ValBooleanPrivate(Me.Item(a_rowNumber, a_columnName))
    End Function
    Public Function ItemBoolean(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer, Optional ByRef a_fieldFound As Boolean = True) As Boolean
        Return ValBooleanPrivate(Me.Item(a_rowNumber, a_columnNumber))
    End Function

    Private Function ValLongPrivate(ByVal a_value As Object, Optional ByVal a_errorReturn As Long = 0) As Long
        Try
            ' Any conversion failure, such as "abc" or an out-of-range value, returns
            ' a_errorReturn instead of throwing.
            Return Convert.ToInt64(a_value)
        Catch ex As Exception
            Return a_errorReturn
        End Try
    End Function
    ''' <summary>
    ''' Shared because it uses no instance state.
    ''' </summary>
    Private Shared Function ValBooleanPrivate(ByVal a_value As String) As Boolean
        Try
            If a_value Is Nothing Then Return False
            ' Trimming and upper-casing make " yes " into "YES", so it matches the "Y" test.
            a_value = a_value.Trim.ToUpper
            ' Prefix tests accept T, Y and X words. "1" and "-1" must match exactly, so "10" is
            ' False.
            If a_value.StartsWith("T") OrElse _
                    a_value = "1" OrElse _
                    a_value.StartsWith("Y") OrElse _
                    a_value.StartsWith("X") OrElse _
                    (a_value = "-1") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
