''' <summary>
''' A read-only list grid with full-row selection, filled by code. SetGridProperties creates the
''' columns; row values are kept per column data type, so whole numbers sort by value.
''' </summary>
Public Class uctDataGridView
    Inherits System.Windows.Forms.DataGridView

#Region "Enumerations"

    Public Enum ColumnDataTypes
        Text
        WholeNumber
    End Enum

    Public Enum ColumnDisplayTypes
        DataGridViewTextBoxColumn
        DataGridViewCheckBoxColumn
    End Enum

#End Region

#Region "Member Variables"

    Private m_suppressSelectionChanged As Boolean = False

#End Region

#Region "Constructor"

    Public Sub New()

        MyBase.New()

        Me.ReadOnly = True
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.MultiSelect = False
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.RowHeadersVisible = False
        Me.StandardTab = True

    End Sub

#End Region

#Region "Columns"

    ''' <summary>
    ''' Adds column a_column; the columns are set up in order. a_width 0 hides it, a negative width
    ''' makes it fill that share of the grid (-75 and -25 split 3 to 1). a_sortable lets a header
    ''' click sort on it. The grid stays read-only.
    ''' </summary>
    Public Sub SetGridProperties(ByVal a_column As Integer, ByVal a_headerText As String, ByVal a_width As Integer, _
                ByVal a_dataType As ColumnDataTypes, ByVal a_displayType As ColumnDisplayTypes, _
                ByVal a_alignment As DataGridViewContentAlignment, ByVal a_sortable As Boolean, _
                ByVal a_editable As Boolean, ByVal a_format As String)
        Dim col As DataGridViewColumn

        Try
            If a_displayType = ColumnDisplayTypes.DataGridViewCheckBoxColumn Then
                col = New DataGridViewCheckBoxColumn
            Else
                col = New DataGridViewTextBoxColumn
            End If
            Me.Columns.Add(col)

            col.HeaderText = a_headerText
            col.Tag = a_dataType
            If a_width = 0 Then
                col.Visible = False
            Else
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                col.FillWeight = -a_width
            End If
            col.DefaultCellStyle.Alignment = a_alignment
            col.DefaultCellStyle.Format = a_format
            If a_sortable Then col.SortMode = DataGridViewColumnSortMode.Automatic

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SetGridProperties", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region "Current Row"

    ''' <summary>
    ''' The index of the current row, or -1 when there is none.
    ''' </summary>
    Public ReadOnly Property CurrentRowNumber() As Integer
        Get
            If Me.CurrentCell Is Nothing Then Return -1
            Return Me.CurrentCell.RowIndex
        End Get
    End Property

    ''' <summary>
    ''' The text of a_column in the current row: "" when no row is current, and a write is then
    ''' ignored.
    ''' </summary>
    Default Public Overloads Property Item(ByVal a_column As Integer) As String
        Get
            Try
                If Me.CurrentRowNumber < 0 Then Return ""
                Return CellText(Me.Rows(Me.CurrentRowNumber).Cells(a_column).Value)
            Catch ex As Exception
                ErrorHandlerPrivate(ex, "Item", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                If Me.CurrentRowNumber < 0 Then Exit Property
                Me.Rows(Me.CurrentRowNumber).Cells(a_column).Value = ToCellValue(a_column, value)
            Catch ex As Exception
                ErrorHandlerPrivate(ex, "Item", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Makes a_row current, on its first visible column. -1 (or any row outside the grid) leaves no
    ''' row current and nothing selected.
    ''' </summary>
    Public Sub SelectRow(ByVal a_row As Integer)
        Dim col As DataGridViewColumn

        Try
            If a_row < 0 OrElse a_row >= Me.RowCount Then
                Me.CurrentCell = Nothing
                Me.ClearSelection()
                Exit Sub
            End If

            col = FirstVisibleColumn()
            If col IsNot Nothing Then
                Me.CurrentCell = Me.Rows(a_row).Cells(col.Index)
            Else
                Me.ClearSelection()
            End If
            If Not Me.Rows(a_row).Selected Then Me.Rows(a_row).Selected = True

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SelectRow", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first row whose a_column reads a_value, and returns its index in a_row (-1 when
    ''' none matches; the selection is then left as it was).
    ''' </summary>
    Public Sub SelectRowUnorderedSearch(ByVal a_column As Integer, ByVal a_value As String, ByRef a_row As Integer)
        Dim iRow As Integer

        Try
            a_row = -1
            For iRow = 0 To Me.RowCount - 1
                If CellText(Me.Rows(iRow).Cells(a_column).Value) = a_value Then
                    SelectRow(iRow)
                    a_row = iRow
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SelectRowUnorderedSearch", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Sub EnsureRowVisible(ByVal a_row As Integer)
        Try
            If a_row < 0 OrElse a_row >= Me.RowCount Then Exit Sub
            If a_row < Me.FirstDisplayedScrollingRowIndex OrElse _
                        a_row >= Me.FirstDisplayedScrollingRowIndex + Me.DisplayedRowCount(False) Then
                Me.FirstDisplayedScrollingRowIndex = a_row
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "EnsureRowVisible", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gives the grid the focus, with the first row current when no row is.
    ''' </summary>
    Public Sub SetTableFocus()
        Try
            If Me.CurrentRowNumber < 0 AndAlso Me.RowCount > 0 Then SelectRow(0)
            Me.Focus()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SetTableFocus", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region "Rows"

    ''' <summary>
    ''' Appends a row; the values fill the columns in order, and any beyond the last column are
    ''' ignored.
    ''' </summary>
    Public Sub AddRow(ByVal ParamArray a_values() As Object)
        Dim rowValues(Me.ColumnCount - 1) As Object
        Dim rowNew As New DataGridViewRow
        Dim iColumn As Integer

        Try
            For iColumn = 0 To Math.Min(a_values.Length, Me.ColumnCount) - 1
                rowValues(iColumn) = ToCellValue(iColumn, a_values(iColumn))
            Next
            ' The values go in with the row, so a handler woken by the new row reads them (Mono's
            ' Rows.Add(values) fills the cells only after the row is in the grid).
            rowNew.CreateCells(Me, rowValues)
            Me.Rows.Add(rowNew)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "AddRow", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Sub UpdateRow(ByVal a_row As Integer, ByVal ParamArray a_values() As Object)
        Dim iColumn As Integer

        Try
            For iColumn = 0 To Math.Min(a_values.Length, Me.ColumnCount) - 1
                Me.Rows(a_row).Cells(iColumn).Value = ToCellValue(iColumn, a_values(iColumn))
            Next
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "UpdateRow", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Sub RemoveRow(ByVal a_row As Integer)
        Try
            If a_row >= 0 AndAlso a_row < Me.RowCount Then Me.Rows.RemoveAt(a_row)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "RemoveRow", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes every row; the columns stay.
    ''' </summary>
    Public Sub Clear()
        Try
            m_suppressSelectionChanged = True
            Me.Rows.Clear()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Clear", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            m_suppressSelectionChanged = False
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the rows with the result of a_sql, its columns in grid column order. a_database
    ''' Nothing means g_database. A failed query leaves the grid empty and shows the error.
    ''' </summary>
    Public Sub FillFromSQL(ByVal a_sql As String, ByVal a_database As clsDatabase)
        Dim dtResult As DataTable = Nothing

        Try
            If a_database Is Nothing Then a_database = modApplication.g_database

            Me.Clear()
            If a_database.GetDataTable(a_sql, dtResult) < 0 Then
                a_database.ShowLastError(Me.Name, "FillFromSQL", "")
                Exit Sub
            End If
            For Each drRow As DataRow In dtResult.Rows
                AddRow(drRow.ItemArray)
            Next
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FillFromSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Overloads Sub Sort(ByVal a_column As Integer, ByVal a_direction As System.ComponentModel.ListSortDirection)
        Try
            Me.Sort(Me.Columns(a_column), a_direction)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Sort", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Mono's grid clears its selection while it is disposed; that is not a new selection either.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        m_suppressSelectionChanged = True
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        ' Emptying the grid is not a new selection.
        If Not m_suppressSelectionChanged Then MyBase.OnSelectionChanged(e)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The value a cell of a_column keeps: True or False for a check box, a Long for a whole number
    ''' that parses (so "1,234" keeps 1234 and is shown through the column format), text otherwise.
    ''' </summary>
    Private Function ToCellValue(ByVal a_column As Integer, ByVal a_value As Object) As Object
        Dim sValue As String = CellText(a_value)
        Dim lValue As Long

        If TypeOf Me.Columns(a_column) Is DataGridViewCheckBoxColumn Then
            If TypeOf a_value Is Boolean Then Return a_value
            Return clsJALDANIX.ValBoolean(sValue)
        End If

        If TypeOf Me.Columns(a_column).Tag Is ColumnDataTypes AndAlso _
                    CType(Me.Columns(a_column).Tag, ColumnDataTypes) = ColumnDataTypes.WholeNumber AndAlso _
                    Long.TryParse(sValue, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, lValue) Then
            Return lValue
        End If

        Return sValue
    End Function

    ''' <summary>
    ''' The visible column leftmost on screen, or Nothing when every column is hidden.
    ''' </summary>
    Private Function FirstVisibleColumn() As DataGridViewColumn
        Dim colFirst As DataGridViewColumn = Nothing

        For Each col As DataGridViewColumn In Me.Columns
            If col.Visible AndAlso (colFirst Is Nothing OrElse col.DisplayIndex < colFirst.DisplayIndex) Then
                colFirst = col
            End If
        Next

        Return colFirst
    End Function

    Private Shared Function CellText(ByVal a_value As Object) As String
        If a_value Is Nothing OrElse IsDBNull(a_value) Then Return ""
        Return a_value.ToString
    End Function

    Private Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        clsJALDANIX.ErrorHandlerGlobal(a_ex, Me.Name & "." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub

#End Region

End Class
