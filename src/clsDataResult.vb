''' <summary>
''' Wraps one DataTable and gives typed, index-based access to its cells, with columns addressed by
''' position or by name. Every row-number accessor goes through the table's DefaultView, so once
''' Sort is called, row N means the Nth row in sorted order. The typed getters all read through
''' ItemObject and swap DBNull for a fixed default. The two ordered searches rely on that same
''' sorted view. The table can be set to Nothing by Clear, and only AddColumn, Reset or the
''' DataTable setter create or supply a new one.
''' </summary>
Public Class clsDataResult



#Region " Class Level Variable Declarations "

    ''' <summary>
    ''' Holds the wrapped table and is shared by every member. It is Nothing only after Clear or
    ''' after the DataTable setter is given Nothing.
    ''' </summary>
    Private m_dataTable As DataTable


#End Region

    ''' <summary>
    ''' Starts with an empty table that has no columns and no rows, so columns must be added before
    ''' rows.
    ''' </summary>
    Public Sub New()

        m_dataTable = New DataTable

    End Sub

#Region " DataTable Property "

    ''' <summary>
    ''' Swaps in another table as-is. Any sort already set on that table's DefaultView then governs
    ''' the row numbers used by the accessors.
    ''' </summary>
    Public Property DataTable() As System.Data.DataTable
        Get

            Return m_dataTable

        End Get

        Set(ByVal Value As System.Data.DataTable)

            m_dataTable = Value

        End Set
    End Property
#End Region

#Region " Row and Column Counts "

    ''' <summary>
    ''' Catches the NullReferenceException raised when the table is Nothing, so -1 means there is no
    ''' table, while 0 means an empty one.
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer

        Get

            Try

                Return m_dataTable.Rows.Count

            Catch ex As Exception

                Return -1

            End Try

        End Get

    End Property

    ''' <summary>
    ''' Gives the same -1 signal as RowCount, but checks for Nothing explicitly before counting.
    ''' </summary>
    Public ReadOnly Property ColumnCount() As Integer
        Get

            Try

                If m_dataTable Is Nothing Then

                    Return -1

                Else

                    Return m_dataTable.Columns.Count

                End If

            Catch ex As Exception

                Return -1

            End Try

        End Get
    End Property

#End Region

    ''' <summary>
    ''' As the Default property, this lets a caller write result("Name") to test for a column.
    ''' HasChanged uses that shorthand on the original result.
    ''' </summary>
    Default Public ReadOnly Property ColumnExists(ByVal a_column As String) As Boolean
        Get

            Return m_dataTable.Columns.Contains(a_column)

        End Get
    End Property
    ''' <summary>
    ''' Checks only the range 0 to Columns.Count - 1. For example, with 3 columns, 2 gives True and
    ''' 3 gives False.
    ''' </summary>
    Default Public ReadOnly Property ColumnExists(ByVal a_column As Integer) As Boolean
        Get

            If a_column >= 0 AndAlso a_column < m_dataTable.Columns.Count Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property


#Region " Column Property "

    ''' <summary>
    ''' Returns the DataColumn's ToString text, which for a plain column without an expression is
    ''' its name. The integer indexer throws for an out-of-range position.
    ''' </summary>
    Public ReadOnly Property ColumnName(ByVal a_columnNumber As Integer) As String
        Get

            Dim returnObject As Object
            returnObject = m_dataTable.Columns(a_columnNumber)

            If IsDBNull(returnObject) Then
                Return ""
            Else
                Return returnObject.ToString
            End If

        End Get
    End Property

    ''' <summary>
    ''' The string indexer of the column collection returns Nothing for an unknown name, so a
    ''' missing column yields Nothing instead of an exception.
    ''' </summary>
    Public ReadOnly Property ColumnType(ByVal a_columnName As String) As Type
        Get

            Dim returnObject As Object
            returnObject = m_dataTable.Columns(a_columnName)

            If returnObject Is Nothing OrElse IsDBNull(returnObject) Then
                Return Nothing
            Else
                Return m_dataTable.Columns(a_columnName).DataType
            End If

        End Get
    End Property


    ''' <summary>
    ''' Unlike the name overload, an out-of-range position throws from the indexer before any check
    ''' runs.
    ''' </summary>
    Public ReadOnly Property ColumnType(ByVal a_columnNumber As Integer) As Type
        Get

            Dim returnObject As Object
            returnObject = m_dataTable.Columns(a_columnNumber)

            If IsDBNull(returnObject) Then
                Return Nothing
            Else
                Return m_dataTable.Columns(a_columnNumber).DataType
            End If

        End Get
    End Property


    ''' <summary>
    ''' Returns the zero-based Ordinal of the column, or -1 when the name is not in the table.
    ''' </summary>
    Public ReadOnly Property ColumnPosition(ByVal a_columnName As String) As Integer


        Get

            If m_dataTable.Columns.Contains(a_columnName) Then

                Return m_dataTable.Columns(a_columnName).Ordinal

            Else

                Return -1

            End If

        End Get
    End Property

#End Region

    ''' <summary>
    ''' Row numbers index the DefaultView, not Rows, so after Sort("Name") row 0 is the first row by
    ''' name. The column is given by position.
    ''' </summary>
    Public Property ItemObject(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Object

        Get

            Return m_dataTable.DefaultView.Item(a_rowNumber).Item(a_columnNumber)

        End Get

        Set(ByVal Value As Object)

            m_dataTable.DefaultView.Item(a_rowNumber).Item(a_columnNumber) = Value

        End Set
    End Property

    ''' <summary>
    ''' Recreates the table if Clear left it as Nothing. A column added this way gets the DataTable
    ''' default type, String.
    ''' </summary>
    Public Sub AddColumn(ByVal a_columnName As String)

        If m_dataTable Is Nothing Then

            m_dataTable = New DataTable

        End If

        m_dataTable.Columns.Add(a_columnName)

    End Sub

    ''' <summary>
    ''' Like the overload above, but with an explicit DataType. Adding a duplicate name throws from
    ''' the column collection.
    ''' </summary>
    Public Sub AddColumn(ByVal a_columnName As String, ByVal a_type As Type)

        If m_dataTable Is Nothing Then

            m_dataTable = New DataTable

        End If


        m_dataTable.Columns.Add(a_columnName, a_type)

    End Sub


    ''' <summary>
    ''' Same view-based lookup as the positional overload, but the column is given by name.
    ''' </summary>
    Public Property ItemObject(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Object

        Get

            Return m_dataTable.DefaultView.Item(a_rowNumber).Item(a_columnName)

        End Get

        Set(ByVal Value As Object)

            m_dataTable.DefaultView.Item(a_rowNumber).Item(a_columnName) = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns text with DBNull mapped to an empty string. Because of that, callers such as
    ''' HasChanged and the searches cannot tell a null cell from an empty one.
    ''' </summary>
    Public Property Item(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As String
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnNumber)

            If IsDBNull(returnObject) Then
                Return ""
            Else
                Return returnObject.ToString
            End If

        End Get

        Set(ByVal Value As String)

            Me.ItemObject(a_rowNumber, a_columnNumber) = Value

        End Set
    End Property

    Public Property Item(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As String
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnName)

            If IsDBNull(returnObject) Then
                Return ""
            Else
                Return returnObject.ToString
            End If

        End Get

        Set(ByVal Value As String)

            Me.ItemObject(a_rowNumber, a_columnName) = Value

        End Set
    End Property

    ''' <summary>
    ''' DBNull becomes 0. Any other value goes through Convert.ToInt32, so a string such as "abc"
    ''' throws, and a Double of 2.5 rounds to 2.
    ''' </summary>
    Public Property ItemInteger(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Integer

        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnNumber)

            If IsDBNull(returnObject) Then
                Return 0
            Else
                Return Convert.ToInt32(returnObject)
            End If

        End Get

        Set(ByVal Value As Integer)

            Me.ItemObject(a_rowNumber, a_columnNumber) = Value

        End Set
    End Property

    Public Property ItemInteger(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Integer
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnName)

            If IsDBNull(returnObject) Then
                Return 0
            Else
                Return Convert.ToInt32(returnObject)
            End If

        End Get

        Set(ByVal Value As Integer)

            Me.ItemObject(a_rowNumber, a_columnName) = Value

        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as ItemInteger but converts with Convert.ToInt64.
    ''' </summary>
    Public Property ItemLong(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Long
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnNumber)

            If IsDBNull(returnObject) Then
                Return 0
            Else
                Return Convert.ToInt64(returnObject)
            End If

        End Get

        Set(ByVal Value As Long)

            Me.ItemObject(a_rowNumber, a_columnNumber) = Value

        End Set
    End Property

    Public Property ItemLong(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Long
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnName)

            If IsDBNull(returnObject) Then
                Return 0
            Else
                Return Convert.ToInt64(returnObject)
            End If

        End Get

        Set(ByVal Value As Long)

            Me.ItemObject(a_rowNumber, a_columnName) = Value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the integer getters, this one never throws on text. "12.5" gives 12.5, while "abc"
    ''' and DBNull both give 0.
    ''' </summary>
    Public Property ItemNumber(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Double
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnNumber)

            If IsDBNull(returnObject) _
            OrElse IsNumeric(returnObject) = False Then
                Return 0
            Else
                Return Convert.ToDouble(returnObject)
            End If

        End Get

        Set(ByVal Value As Double)

            Me.ItemObject(a_rowNumber, a_columnNumber) = Value

        End Set
    End Property

    Public Property ItemNumber(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Double
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnName)

            If IsDBNull(returnObject) _
            OrElse IsNumeric(returnObject) = False Then
                Return 0
            Else
                Return Convert.ToDouble(returnObject)
            End If

        End Get

        Set(ByVal Value As Double)

            Me.ItemObject(a_rowNumber, a_columnName) = Value

        End Set
    End Property

    ''' <summary>
    ''' DBNull becomes a fixed fallback date built by DateSerial. Anything else goes through
    ''' Convert.ToDateTime, which throws on text that cannot be parsed.
    ''' </summary>
    Public Property ItemDate(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer) As Date
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnNumber)

            If IsDBNull(returnObject) Then
                Return DateSerial(2000, 1, 1)
            Else
                Return Convert.ToDateTime(returnObject)
            End If

        End Get

        Set(ByVal Value As Date)

            Me.ItemObject(a_rowNumber, a_columnNumber) = Value

        End Set
    End Property

    Public Property ItemDate(ByVal a_rowNumber As Integer, ByVal a_columnName As String) As Date
        Get

            Dim returnObject As Object
            returnObject = Me.ItemObject(a_rowNumber, a_columnName)

            If IsDBNull(returnObject) Then
                Return DateSerial(2000, 1, 1)
            Else
                Return Convert.ToDateTime(returnObject)
            End If

        End Get

        Set(ByVal Value As Date)

            Me.ItemObject(a_rowNumber, a_columnName) = Value

        End Set
    End Property

    Public Function ItemBit(ByVal a_rowNumber As Integer, ByVal a_columnName As String, Optional ByRef a_fieldFound As Boolean = True) As Integer

        ' Compares the cell's text with True.ToString, so only a Boolean True, or text equal to
        ' that string, gives 1. Values such as "1" or "Y" give 0.
        If Me.Item(a_rowNumber, a_columnName) = True.ToString Then

            Return 1

        Else

            Return 0

        End If

    End Function

    Public Function ItemBit(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer, Optional ByRef a_fieldFound As Boolean = True) As Integer

        If Me.Item(a_rowNumber, a_columnNumber) = True.ToString Then

            Return 1

        Else

            Return 0

        End If

    End Function

    ''' <summary>
    ''' Uses the looser ValBooleanPrivate rules, so "Yes", "1" and "-1" all count as True, unlike
    ''' ItemBit.
    ''' </summary>
    Public Function ItemBoolean(ByVal a_rowNumber As Integer, ByVal a_columnName As String, Optional ByRef a_fieldFound As Boolean = True) As Boolean

        Return ValBooleanPrivate(Me.Item(a_rowNumber, a_columnName))

    End Function

    Public Function ItemBoolean(ByVal a_rowNumber As Integer, ByVal a_columnNumber As Integer, Optional ByRef a_fieldFound As Boolean = True) As Boolean

        Return ValBooleanPrivate(Me.Item(a_rowNumber, a_columnNumber))

    End Function

#Region " Get a Row as a string Array or an object Array "

    ''' <summary>
    ''' Builds one string per column through Item, so DBNull cells come back as empty strings and
    ''' not as DBNull.
    ''' </summary>
    Public ReadOnly Property ItemStringArray(ByVal a_rowNumber As Integer) As String()
        Get

            Dim columns As Integer = m_dataTable.Columns.Count
            Dim returnStringArray(columns - 1) As String
            Dim column As Integer

            For column = 0 To columns - 1

                returnStringArray(column) = Me.Item(a_rowNumber, column)

            Next

            Return returnStringArray

        End Get
    End Property

    ''' <summary>
    ''' Returns the ItemArray of the underlying DataRow for the view row. Unlike ItemStringArray,
    ''' DBNull values are left in place.
    ''' </summary>
    Public ReadOnly Property ItemObjectArray(ByVal a_rowNumber As Integer) As Object()
        Get

            Return m_dataTable.DefaultView.Item(a_rowNumber).Row.ItemArray

        End Get
    End Property

    ''' <summary>
    ''' Indexes Rows directly, not the DefaultView. After Sort, the same number can point to a
    ''' different row here than in Item.
    ''' </summary>
    Public ReadOnly Property ItemDataRow(ByVal a_rowNumber As Integer) As DataRow
        Get

            Return m_dataTable.Rows(a_rowNumber)

        End Get
    End Property

#End Region

#Region " Add a row "

    ''' <summary>
    ''' Fills only the first column with an empty string and leaves the other columns at their
    ''' defaults. The table must already have at least one column.
    ''' </summary>
    Public Function AddRow() As Integer

        m_dataTable.Rows.Add(New Object() {""})
        ' Returns the row's position in Rows. Under an active Sort its position in the view may
        ' differ.
        Return (RowCount - 1)

    End Function

    ''' <summary>
    ''' The values are matched to columns by position. Passing more values than there are columns
    ''' throws.
    ''' </summary>
    Public Function AddRow(ByVal ParamArray a_values() As Object) As Integer

        m_dataTable.Rows.Add(a_values)
        Return (RowCount - 1)

    End Function

#End Region

#Region " Sort the internal datatable "

    ''' <summary>
    ''' Takes DataView sort syntax, for example "Name ASC, Id DESC". The new order applies to every
    ''' row-number accessor and is a precondition for the ordered searches.
    ''' </summary>
    Public Sub Sort(ByVal a_sortColumns As String)

        m_dataTable.DefaultView.Sort = a_sortColumns

    End Sub

#End Region

#Region " Selecting subsets based on an expression "

    ''' <summary>
    ''' DataTable.Select filters the underlying rows and ignores the DefaultView sort.
    ''' </summary>
    Public Function SelectSubSet(ByVal a_select As String) As clsDataSubSet

        Return New clsDataSubSet(Me.m_dataTable.Select(a_select))

    End Function

#End Region

#Region " Searching Functions "

    ''' <summary>
    ''' Searches the view rows of one column, lowercased, and returns iMiddle + 1 on a match. A
    ''' negative column number falls back to column 0.
    ''' </summary>
    Public Function OrderedSearchNoCase(ByVal a_find As String, ByVal a_column As Integer) As Integer

        'This function finds a value in a datatable using a binary search technique.
        'Therefore the DataTable MUST BE SORTED!

        Try

            ' 1 - set vars for looping
            Dim iFirst As Integer = 0
            Dim iMiddle As Integer
            Dim iLast As Integer = m_dataTable.Rows.Count - 1

            ' Convert the find string to lowercase
            a_find = a_find.ToLower

            'If no column is specified, use the first column
            If a_column < 0 Then

                a_column = 0

            End If

            While iFirst <= iLast

                ' Assigning the Double from / to an Integer rounds to even. For example, iFirst 0
                ' and iLast 3 give 1.5, so iMiddle is 2. The result always stays between iFirst
                ' and iLast.
                iMiddle = (iFirst + iLast) / 2

                'search for key value in the datatable:

                If LCase(Me.Item(iMiddle, a_column)) = a_find Then

                    'Key found yay!
                    Return (iMiddle + 1)

                Else

                    ' Moves the lower bound past iMiddle when the cell sorts below the key, which
                    ' halves the range on each pass.
                    If LCase(Me.Item(iMiddle, a_column)) < a_find Then

                        iFirst = iMiddle + 1

                    Else

                        iLast = iMiddle - 1
                    End If

                End If

            End While

            'test the last remaining row:

            If OrderedSearchNoCase = -1 _
            AndAlso a_find = Me.Item(0, a_column) Then

                Return 0

            Else

                Return -1

            End If

        Catch ex As Exception

            Throw New Exception("Error in clsDataResult.OrderedSearchNoCase.", ex)

        End Try

    End Function

    ''' <summary>
    ''' Does not need a sort. It checks view rows in order and returns the zero-based view index of
    ''' the first case-insensitive match, or -1. An empty string matches null cells.
    ''' </summary>
    Public Function SearchNoCase(ByVal a_find As String, ByVal a_column As Integer) As Integer

        Dim rowCounter As Integer

        Try

            a_find = a_find.ToLower

            'Linear search for the key in the data column
            For rowCounter = 0 To m_dataTable.Rows.Count - 1
                If Me.Item(rowCounter, a_column).ToLower = a_find Then

                    'Key found yay!
                    Return rowCounter

                End If
            Next

            'Loop completed with out find, so return -1
            Return -1

        Catch ex As Exception

            Throw New Exception("Error in clsDataResult.SearchNoCase.", ex)

        End Try

    End Function

    ''' <summary>
    ''' Like OrderedSearchNoCase, but compares the cells as Long values, so the view must be sorted
    ''' numerically on that column. Text sorting would place "10" before "9".
    ''' </summary>
    Public Function OrderedSearchLong(ByVal a_find As Long, ByVal a_column As Integer) As Integer

        'This function finds a value in a datatable using a binary search technique.
        'Therefore the DataTable MUST BE SORTED!

        Try

            ' 1 - set vars for looping
            Dim iFirst As Integer = 0
            Dim iMiddle As Integer
            Dim iLast As Integer = m_dataTable.Rows.Count - 1

            'If no column is specified, use the first column
            If a_column < 0 Then

                a_column = 0

            End If

            While iFirst <= iLast

                iMiddle = (iFirst + iLast) / 2

                'search for key value in the datatable:

                If Me.ValLongPrivate(Me.Item(iMiddle, a_column)) = a_find Then

                    'Key found yay!
                    Return (iMiddle + 1)

                Else

                    ' Cells that are empty or not numeric convert to 0 through ValLongPrivate, so
                    ' they compare as 0 here.
                    If Me.ValLongPrivate(Me.Item(iMiddle, a_column)) < a_find Then

                        iFirst = iMiddle + 1

                    Else

                        iLast = iMiddle - 1
                    End If

                End If

            End While

            'test the last remaining row:

            If OrderedSearchLong = -1 _
            AndAlso a_find = Me.ValLongPrivate(Me.Item(0, a_column)) Then

                'safety first!
                Return 0

            Else

                Return -1

            End If

        Catch ex As Exception

            Throw New Exception("Error in clsDataResult.OrderedSearchLong.", ex)

        End Try

    End Function

#End Region

#Region " Private Value Functions for safety "

    ''' <summary>
    ''' Turns any failure of Convert.ToInt64, such as on "" or "abc", into a_errorReturn, which
    ''' defaults to 0.
    ''' </summary>
    Private Function ValLongPrivate(ByVal a_value As Object, Optional ByVal a_errorReturn As Long = 0) As Long

        Try

            Return Convert.ToInt64(a_value)

        Catch ex As Exception

            Return a_errorReturn

        End Try

    End Function


    ''' <summary>
    ''' Shared and stateless. It reads a text flag and turns any exception into False.
    ''' </summary>
    Private Shared Function ValBooleanPrivate(ByVal a_value As String) As Boolean

        Try

            If a_value Is Nothing Then

                Return False

            Else

                a_value = a_value.Trim.ToUpper

                ' Compares after trimming and upper-casing. For example, " yes " becomes "YES" and
                ' counts as True. "x" is also True, while "0", "" and "F" are False.
                If a_value.StartsWith("T") _
                OrElse a_value = "1" _
                OrElse a_value.StartsWith("Y") _
                OrElse a_value.StartsWith("X") _
                OrElse a_value = "-1" Then

                    Return True

                Else

                    Return False

                End If

            End If

        Catch ex As Exception

            Return False

        End Try

    End Function

#End Region

#Region " Function to clear the Datatable "

    ''' <summary>
    ''' Leaves the field as Nothing. Afterwards RowCount and ColumnCount return -1, and cell
    ''' accessors throw, until AddColumn, Reset or the setter supplies a table.
    ''' </summary>
    Public Sub Clear()

        If Not m_dataTable Is Nothing Then

            m_dataTable.Clear()
            ' The table is disposed here, so any caller still holding it through the DataTable
            ' property holds a disposed object.
            m_dataTable.Dispose()

            m_dataTable = Nothing

        End If

    End Sub

#End Region

#Region " Function to reset/restart the DataTable Object "

    ''' <summary>
    ''' Calls Clear first so that the old table is disposed, then leaves an empty table with no
    ''' columns.
    ''' </summary>
    Public Sub Reset()

        'clear the data table obj
        Clear()

        'instantiate a new datatable
        m_dataTable = New DataTable

    End Sub

#End Region

#Region " Function to identify changes between the current object and a previous version "

    ''' <summary>
    ''' Compares this result against an earlier copy. On the first differing cell it fills the ByRef
    ''' outputs and returns True, and it throws when the two cannot be compared.
    ''' </summary>
    Public Function HasChanged(ByVal a_originalDataResult As clsDataResult, _
    Optional ByRef a_changedColumnName As String = "", _
    Optional ByRef a_originalColumnValue As String = "", _
    Optional ByRef a_currentColumnValue As String = "", _
    Optional ByRef a_changedRowNumber As Integer = -1) As Boolean

        Dim row As Integer
        Dim column As Integer

        Try

            ' Requires the original to have at least one row. Row counts must also match, so a
            ' cleared result, with RowCount -1, always fails here.
            If a_originalDataResult Is Nothing OrElse _
            a_originalDataResult.RowCount < 1 Then

                Throw New Exception("DataResult.HasChanged: Invalid Original Data Result.")


            ElseIf Me.RowCount <> a_originalDataResult.RowCount Then

                Throw New Exception("DataResult.HasChanged: Invalid number of rows in comparison [" & Me.RowCount.ToString & "-" & a_originalDataResult.RowCount.ToString & "]")


            Else

                For column = 0 To Me.ColumnCount - 1

                    ' Calls the Default ColumnExists property, which checks the original by column
                    ' name. Extra columns in the original are never checked.
                    If Not a_originalDataResult(Me.ColumnName(column)) Then

                        Throw New Exception("DataResult.HasChanged: Column Not Found [" & Me.ColumnName(column) & "]")

                    End If

                Next

                For row = 0 To Me.RowCount - 1

                    For column = 0 To Me.ColumnCount - 1

                        ' Matches the current column by position and the original column by name,
                        ' then compares their string forms. For example, if Qty in row 2 is "5"
                        ' now but "4" before, the outputs become "Qty", "4", "5" and 2. DBNull and
                        ' "" compare as equal.
                        If Me.Item(row, column) <> a_originalDataResult.Item(row, Me.ColumnName(column)) Then

                            a_changedColumnName = Me.ColumnName(column)
                            a_originalColumnValue = a_originalDataResult.Item(row, Me.ColumnName(column))
                            a_currentColumnValue = Me.Item(row, column)
                            a_changedRowNumber = row

                            Return True

                        End If

                    Next

                Next

                Return False

            End If


        Catch ex As Exception

            Throw ex

        End Try

    End Function
#End Region

End Class
