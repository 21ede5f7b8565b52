''' <summary>
''' Lists every table the application knows of with its record count, then a total row. Load only
''' sets up the two grid columns, and PostOpen then runs Retrieve. Retrieve refills the grid from
''' the table-name keys and runs one COUNT(*) query per row, yielding to the message loop between
''' rows so that a Stop click can set fbStop. fbRetrieving blocks closing while a run is active.
''' btnStop's caption acts as the mode switch: the click handler sets it to "Stop" before a rerun,
''' and Retrieve's Finally block sets it back to "Refresh".
''' </summary>
Public Class frmRecordCount
    Inherits frmBase

#Region "Declarations"
    Private Enum GridColumns
        table_name
        record_count
    End Enum
    ''' <summary>
    ''' True only while Retrieve runs. FormClosing refuses to close while it is set, and btnClose is
    ''' disabled for the same span.
    ''' </summary>
    Private fbRetrieving As Boolean = False
    ''' <summary>
    ''' Set by a Stop click during a run and read before and after each table's query. Retrieve
    ''' clears it at the start, so an old Stop never cancels a new run.
    ''' </summary>
    Private fbStop As Boolean = False
#End Region

#Region "Form Control Events"
    Private Sub frmRecordCount_FormClosing( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        Try

            If fbRetrieving Then
                e.Cancel = True
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormClosing", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    Private Sub frmRecordCount_Load( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load
        Try

            Icon = modApplication.g_frmMain.Icon

            ' Each column is identified by its GridColumns value, and rows are added as string
            ' arrays in the same order, so the enum order must match the array order used by
            ' AddRow.
            dgvMain.SetGridProperties(GridColumns.table_name, "Table Name", -75, _
                    uctDataGridView.ColumnDataTypes.Text, _
                    uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, _
                    DataGridViewContentAlignment.NotSet, True, False, "")
            dgvMain.SetGridProperties(GridColumns.record_count, "Records", -25, _
                    uctDataGridView.ColumnDataTypes.WholeNumber, _
                    uctDataGridView.ColumnDisplayTypes.DataGridViewTextBoxColumn, _
                    DataGridViewContentAlignment.MiddleRight, True, False, "###,###,##0")

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    Private Sub frmRecordCount_PostOpen() _
            Handles MyBase.PostOpen
        ' Counting starts here rather than in Load, after Load has defined the columns that
        ' FillTableNames and Retrieve fill.
        Retrieve()
    End Sub
#End Region

#Region "Private Methods"
    Private Sub Retrieve()
        Dim lRecordCount As Long
        Dim lTotalRecordCount As Long
        Dim i As Integer
        Dim strSql As String

        Try

            fbStop = False
            fbRetrieving = True
            btnClose.Enabled = False
            FillTableNames()

            ' The grid's indexer takes only a column, so each row is selected first, and the cell
            ' reads and writes below act on that selected row.
            For i = 0 To dgvMain.RowCount - 1
                dgvMain.SelectRow(i)
                ' Lets a pending Stop click run its handler before the next query starts.
                clsJALDANIX.DoEvents()
                If fbStop Then Exit For

                strSql = "SELECT COUNT(*) FROM " & dgvMain(GridColumns.table_name)
                ' Failures come back as the default -1, which COUNT(*) can never return. Those
                ' rows show "Error" and are left out of the total.
                lRecordCount = modApplication.g_database.GetSingleValueLong(strSql, -1, False)
                If lRecordCount < 0 Then
                    dgvMain(GridColumns.record_count) = "Error"
                Else
                    dgvMain(GridColumns.record_count) = Format(lRecordCount, "###,###,##0")
                    lTotalRecordCount = lTotalRecordCount + lRecordCount
                End If
                ' The second fbStop check catches a Stop that arrived during the query or this
                ' pause.
                clsJALDANIX.AppSleep(0.001, 5)
                If fbStop Then Exit For
            Next

            ' The total row is added only for a full run. Example: counts 10, 20 and one failed
            ' table give a total of 30. A stopped run leaves the uncounted rows at "-" and adds no
            ' total.
            If Not fbStop Then
                dgvMain.AddRow( _
                    New String() {"** Total Records **", _
                    Format(lTotalRecordCount, "###,###,##0")})
                dgvMain.SelectRow(dgvMain.RowCount - 1)
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "Retrieve", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            ' Runs even after an error, so the form can always be closed and refreshed again.
            fbRetrieving = False
            btnStop.Text = "Refresh"
            btnClose.Enabled = True
        End Try
    End Sub
    Private Sub FillTableNames()
        Dim strTable As String

        Try

            dgvMain.Clear()

            ' Each key becomes one row, with "-" shown until its count arrives. With no keys the
            ' loop in Retrieve does nothing and the total row reads 0.
            For Each strTable In modApplication.g_tableColumnNames.AllKeys
                dgvMain.AddRow(New String() {strTable, "-"})
            Next

            If dgvMain.RowCount > 0 Then dgvMain.SelectRow(0)

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FillTableNames", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
#End Region

#Region "Control Events"
    Private Sub btnStop_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles btnStop.Click
        Try
            ' During a run the caption is "Stop", so a click only raises the flag. Otherwise the
            ' click starts a fresh count.
            If btnStop.Text = "Stop" Then
                fbStop = True
            Else
                btnStop.Text = "Stop"
                Retrieve()
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnStop_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
#End Region

End Class
