' Runs the main query window: SQL editor tabs, a result grid, exports, and switching between saved
' database connections. ConnectToDatabase builds a clsDatabase from a row of the local SQLite
' settings database, makes it g_database, fills the table combo and restores that connection's
' tabs. btnGo_Click and SelectDataFromTable clear the previous result first, then either bind a
' SELECT result to dgMain through bExecuteSelectSQL or run other SQL through bExecuteBatchSQL.
' Grid edits are written back when the current row changes. The export methods read the bound
' fobjDataTable and the last SELECT text. Tab text is kept in the tabs table by SaveTabData, which
' most actions call before they can replace or close tabs.
Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Imports System.IO
Imports Npgsql
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Document

Partial Public Class frmMain
    Inherits frmBase

    Friend WithEvents tsbConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgMain As System.Windows.Forms.DataGrid

    'the datatable used to updated the database
    Private fobjDataTable As System.Data.DataTable
    ''' <summary>
    ''' Text of the last SELECT that returned at least one row; the SQL export reads the INSERT
    ''' table name from it, and ClearCurrentDataSet empties it.
    ''' </summary>
    Private sLastSQLStatement As String
    ''' <summary>
    ''' Grid row that was current when pending edits were last checked; dgMain_CurrentCellChanged
    ''' compares it with the new row to decide whether to save.
    ''' </summary>
    Private fnCellRow As Integer
    ''' <summary>
    ''' True only while MoveCurrentTab reorders pages, so the SelectedIndexChanged events it raises
    ''' do not refresh the title mid-shuffle.
    ''' </summary>
    Private m_slidingTabs As Boolean

#Region " Execute SQL "
    ''' <summary>
    ''' Must run before every new query so that the old table, adapter and bound grid are released
    ''' and the new result starts from a clean state.
    ''' </summary>
    Friend Sub ClearCurrentDataSet()
        'this will allow for garbage collection
        '--------------------------------------
        Try

            If Not fobjDataTable Is Nothing Then fobjDataTable.Dispose()
            fobjDataTable = Nothing
            ' An empty table rather than none: under Mono the grid fails whenever the focus leaves
            ' it while it is bound to nothing.
            dgMain.DataSource = New DataTable()
            ' Row 0 is where the grid's cursor starts on a new result, so entering the first row
            ' does not count as a row change.
            fnCellRow = 0
            ' Drops the adapter kept for editable results, so a later update cannot use one built
            ' for an earlier query.
            If Not g_database Is Nothing Then g_database.ClearLastAdapter()

            clsJALDANIX.TriggerGarbageCollection(True)

            ' With no current result, a later SQL export cannot take a table name from a statement
            ' whose rows are gone.
            sLastSQLStatement = ""

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ClearCurrentDataSet", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub

    ''' <summary>
    ''' Skips only line feeds, carriage returns and spaces; for example, for a string holding CR,
    ''' LF, two spaces and then "SELECT", the result is 4. Tabs count as characters.
    ''' </summary>
    Private Function FirstCharIndex(ByRef a_sql As String) As Integer
        'the index of the first value, character, in the SQL Statement
        '------------------------------------------------------------
        Try
            With a_sql
                For i As Integer = 0 To .Length - 1
                    Select Case Asc(.Substring(i, 1))
                        Case Is = 10, 13, 32
                        Case Else
                            Return i
                    End Select
                Next i
            End With

            ' All characters were blank, so the index lies just past the end; the caller's length
            ' check then rejects the SELECT test.
            Return a_sql.Length
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FirstCharIndex", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            ' A negative index tells btnGo_Click not to treat the text as a SELECT.
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Fills fobjDataTable and binds it to dgMain; nRecordCount comes back negative on a database
    ''' error. The return value is False only when an exception is raised here, so callers check
    ''' nRecordCount to know whether rows arrived.
    ''' </summary>
    Private Function bExecuteSelectSQL(ByRef sSQL As String, ByRef nRecordCount As Long) As Boolean
        'this will execute the select SQL Statement
        'this will return a datatable
        '--------------------------------------------
        Try
            Dim bIsReadOnly As Boolean

            ' With editing on, the grid may be writable; bIsReadOnly is set by the database layer
            ' when the result cannot be updated.
            If My.Settings.GridCellEditingEnabled Then
                'get a datatable that can be edited
                'this will require a primary key to do the update
                '----------------------------------
                nRecordCount = g_database.GetDataTableUpdatable(sSQL, fobjDataTable, bIsReadOnly)
                If nRecordCount < 0 Then
                    g_database.ShowLastError(Me.Name, "bExecuteSelectSQL", "")
                    'there has been an error that should have been reported
                    'a datatable must be created because the adapter still needs to be maintained.
                    'if the adapter is not maintained then it may get disposed of
                    'and when a an update or refresh is done there is an error 
                    'that states that the connection has changed and the adapter needs to be re-associated with the connection
                    'an empty datatable is used and and the "bIsReadOnly" flag is set to true because no data was returned.
                    'this will not execute an update.

                    bIsReadOnly = True

                Else
                    'this is the inital association between the datatable and the datagrid
                    '---------------------------------------------------------------------
                    dgMain.SetDataBinding(fobjDataTable, "")

                    'format the column lengths
                    '--------------------------
                    ' After the binding: Mono's DataGrid takes up a new table style only while it
                    ' has a source, and otherwise keeps the columns of the first result.
                    FormatDataGridColumns(dgMain, fobjDataTable)
                End If

                ' Applied on both branches, so a failed editable query still leaves the grid
                ' read-only.
                dgMain.ReadOnly = bIsReadOnly

            Else
                ' Without grid editing the grid is read-only before the data arrives, so no edit
                ' can start on the new rows.
                dgMain.ReadOnly = True
                nRecordCount = g_database.GetDataTable(sSQL, fobjDataTable)

                If nRecordCount < 0 Then
                    g_database.ShowLastError(Me.Name, "bExecuteSelectSQL", "")
                    'there has been an error that should have been reported
                Else
                    'this is the inital association between the datatable and the datagrid
                    '---------------------------------------------------------------------
                    dgMain.DataSource = fobjDataTable

                    'format the column lengths
                    '--------------------------
                    FormatDataGridColumns(dgMain, fobjDataTable)
                End If
            End If

            ' True even when nRecordCount is negative; the error has already been shown by
            ' ShowLastError.
            Return True

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "bExecuteSelectSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs non-SELECT SQL. Text without the separator runs as one statement with no transaction;
    ''' otherwise each piece runs in order, inside a transaction when UseDBTransactions is on. The
    ''' first failure stops the batch and returns False. nRecordCount is not written here;
    ''' btnGo_Click reads g_database.RecordsAffected instead.
    ''' </summary>
    Friend Function bExecuteBatchSQL(ByRef sSQL As String, ByRef nRecordCount As Long) As Boolean
        'for access allow the transactions to be deactivated because it is not supported
        '-------------------------------------------------------------------------------
        Try
            Dim i As Integer
            Dim sStatements() As String

            'There is no need to execute in batches when there is no return
            '---------------------------------------------------------------

            If sSQL.IndexOf(My.Settings.SQLSeparatorText) < 0 Then
                ' A single statement needs no transaction, because it either succeeds or fails as
                ' a whole.
                If Not g_database.ExecuteSQL(sSQL) Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
                Return True
            End If

            ' Some databases cannot take transactions, so the setting allows the batch to run
            ' without one.
            If My.Settings.UseDBTransactions Then
                If Not g_database.StartTransaction() Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
            End If

            ' With ";" as the separator, "DELETE FROM a;DELETE FROM b;" splits into three pieces,
            ' and the third, empty one is skipped below.
            sStatements = Split(sSQL, My.Settings.SQLSeparatorText)
            For i = 0 To sStatements.GetUpperBound(0)
                ' Blank pieces from trailing or doubled separators are skipped, not sent to the
                ' database.
                If sStatements(i).Trim <> "" AndAlso Not g_database.ExecuteSQL(sStatements(i)) Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
            Next

            ' Only after every piece succeeded; a failed commit is reported like a failed
            ' statement.
            If My.Settings.UseDBTransactions Then
                If Not g_database.CommitTransaction() Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            'if there is an error rollback the transaction
            '---------------------------------------------
            If My.Settings.UseDBTransactions Then
                ' An exception may leave the transaction open, so it is rolled back before the
                ' error is shown.
                g_database.RollbackTransaction(True)
            End If

            ErrorHandlerPrivate(ex, "bExecuteBatchSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        Finally
            ' Covers the early Return False paths: a transaction still open when the method leaves
            ' is rolled back, so no half-run batch stays pending.
            If g_database.InTransaction Then g_database.RollbackTransaction(True)
        End Try
    End Function
    ''' <summary>
    ''' Builds one table style for the new result, each column headed by its name and 115 wide.
    ''' DateTime columns get a fixed month/day/year 24-hour format when FormatDateTimeFields is on.
    ''' </summary>
    Private Sub FormatDataGridColumns(ByRef a_dataGrid As DataGrid, ByVal a_dataTable As DataTable)
        'format the column width and align
        '---------------------------------
        Try
            Dim objTableStyle As DataGridTableStyle
            Dim objTextBoxColumn As DataGridTextBoxColumn

            If Not a_dataTable Is Nothing Then
                objTableStyle = New DataGridTableStyle()
                objTableStyle.MappingName = ""

                For i As Integer = 0 To a_dataTable.Columns.Count - 1
                    objTextBoxColumn = New DataGridTextBoxColumn()
                    objTextBoxColumn.MappingName = fobjDataTable.Columns(i).ToString
                    objTextBoxColumn.HeaderText = objTextBoxColumn.MappingName

                    ' The type is matched by its .NET name, so only System.DateTime columns take
                    ' the fixed format.
                    If a_dataTable.Columns(i).DataType.Name = "DateTime" AndAlso My.Settings.FormatDateTimeFields Then
                        objTextBoxColumn.Format = "MM/dd/yyyy HH:mm:ss"
                    Else
                        objTextBoxColumn.Format = ""
                    End If

                    objTextBoxColumn.Width = 115
                    objTableStyle.GridColumnStyles.Add(objTextBoxColumn)
                Next i

                ' Old styles are removed, so the grid shows only the columns of the current
                ' result.
                a_dataGrid.TableStyles.Clear()
                a_dataGrid.TableStyles.Add(objTableStyle)

            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormatDataGridColumns", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub
    ''' <summary>
    ''' Reads rows from the table chosen in cboTables: all rows when a_selectAll is True, otherwise
    ''' the first 100. The buttons stay disabled while it runs, and the Finally enables them again.
    ''' </summary>
    Private Sub SelectDataFromTable(ByVal a_tableName As String, ByVal a_selectAll As Boolean)
        Dim nRecordCount As Long

        Try
            SaveTabData()

            ' No table chosen: only a status message is shown. The Finally still runs, so the
            ' buttons stay usable.
            If String.IsNullOrEmpty(a_tableName) Then
                clsJALDANIX.SetStatus("Please select a table from the ComboBox.")
                Exit Sub
            End If

            ' Disabled before DoEvents, so a click queued while the query runs cannot start a
            ' second query.
            btnSql.Enabled = False
            btnGo.Enabled = False
            btnRetrieveAll.Enabled = False
            btnRetrieveFirst100.Enabled = False

            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True

            SaveTabData()

            ' Releases the previous result before the new one is read.
            Me.ClearCurrentDataSet()

            ' Timer counts seconds since midnight; the difference below is the query time in
            ' seconds shown in the status text.
            Dim dblTime As Double = DateAndTime.Timer
            Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
            Dim sSQL As String = ""

            If a_selectAll Then
                sSQL = "SELECT * FROM " & a_tableName
            Else
                ' PostgreSQL and SQLite limit rows with a trailing LIMIT clause; every other type
                ' gets SQL Server's TOP form.
                Select Case g_database.DatabaseType
                    Case clsDatabase.DatabaseTypes.PostgreSql,
                        clsDatabase.DatabaseTypes.SQLite
                        sSQL = "SELECT * FROM " & a_tableName & " LIMIT 100"
                    Case Else
                        sSQL = "SELECT TOP 100 * FROM " & a_tableName
                End Select
            End If


            bExecuteSelectSQL(sSQL, nRecordCount)

            ' The status and sLastSQLStatement are updated only when rows came back; an error or
            ' an empty table leaves the status as it was.
            If nRecordCount > 0 Then

                Dim sSuffix As String
                sSuffix = " Record"
                If nRecordCount > 1 Then sSuffix = " Records"

                clsJALDANIX.SetStatus(Format(nRecordCount, "###,###,###,##0") & sSuffix & "  -  " & Format(DateAndTime.Timer - dblTime, "####0.000"))

                ' Kept so that a later SQL-format export can name this table in its INSERT
                ' statements.
                sLastSQLStatement = sSQL
            End If


            ' Focus goes back to the SQL editor so the user can keep typing.
            myTextEditorControl = GetCurrentTextBox()
            If Not myTextEditorControl Is Nothing Then myTextEditorControl.Focus()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnGo_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Finally
            btnSql.Enabled = True
            btnGo.Enabled = True
            btnRetrieveAll.Enabled = True
            btnRetrieveFirst100.Enabled = True

            clsJALDANIX.UseWaitCursor = False

        End Try
    End Sub

    ''' <summary>
    ''' Same path as Retrieve All, with a_selectAll False, so the row limit is added.
    ''' </summary>
    Private Sub btnRetrieveFirst100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieveFirst100.Click
        'Get the first 100 records for a table
        '-------------------------------------
        Try
            SelectDataFromTable(cboTables.Text, False)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnRetrieveFirst100_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Editable grid edits are written back when the user leaves a row, not after each cell.
    ''' </summary>
    Private Sub dgMain_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgMain.CurrentCellChanged
        'this will check if there is a change in the data.
        'if changes are pending then the changes will be processed
        '--------------------------------------------------------
        Try
            ' Nothing to save with no result, or when the cell moved within the same row.
            If fobjDataTable Is Nothing OrElse fnCellRow = dgMain.CurrentRowIndex Then Exit Sub

            ' GetChanges returns Nothing when no row was added, changed or deleted, so the
            ' database is only called when edits are pending.
            If Not fobjDataTable.GetChanges() Is Nothing Then g_database.UpdateDataTable(fobjDataTable)
            fnCellRow = dgMain.CurrentRowIndex

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "dgMain_CurrentCellChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub

    ''' <summary>
    ''' Writes fobjDataTable as comma-quoted, tab-separated or INSERT-statement text to a chosen
    ''' file or to the clipboard. Each row is built in objStringBuilder, the trailing delimiter is
    ''' removed, and the line goes either to sbClipboard or to objStreamWriter. The Finally closes
    ''' the writer on every exit path.
    ''' </summary>
    Private Sub ExportData(ByVal nExportType As ExportType, ByVal nDelimiterType As DelimiterType)
        Dim nRecord As Integer
        Dim nStartField As Integer
        Dim nEndField As Integer
        Dim nRecordCount As Integer
        Dim sPath As String
        Dim sFileName As String = ""
        Dim objStreamWriter As System.IO.StreamWriter = Nothing
        Dim sHeader As String = ""
        Dim objStringBuilder As Text.StringBuilder

        'declared a string builder for the clipboard
        '-------------------------------------------
        Dim sbClipboard As System.Text.StringBuilder = Nothing

        Try
            'no records to export
            '--------------------
            If fobjDataTable Is Nothing Then Exit Sub

            objStringBuilder = New System.Text.StringBuilder()

            clsJALDANIX.UseWaitCursor = True

            'get the file stream to do the export
            '------------------------------------
            If nExportType = ExportType.Clipboard Then
                sbClipboard = New System.Text.StringBuilder
            Else
                ' The save dialog opens in the last folder used, or in My Documents when none is
                ' stored.
                sPath = My.Settings.LastPath
                If sPath = "" Then sPath = clsFile.MyDocumentsDirectory()

                If nDelimiterType = DelimiterType.SQLDelimited Then
                    sFileName = clsFile.GetSaveFileName(sPath, "", "sql", "SQL Files (*.sql)|*.sql|All files (*.*)|*.*", Me)
                Else
                    sFileName = clsFile.GetSaveFileName(sPath, "", "txt", "Text Files (*.txt)|*.txt|All files (*.*)|*.*", Me)
                End If

                ' An empty name means the dialog was cancelled, so no file is created.
                If sFileName = "" Then Exit Sub
                ' Overwrites any existing file, using the system's default ANSI encoding.
                objStreamWriter = New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.Default)
            End If

            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True

            'set up the default header if it is being used
            '----------------------------------
            If nDelimiterType = DelimiterType.SQLDelimited Then
                ' For columns id and name of table t, the header becomes "INSERT INTO t (id,
                ' name)" then a line break and "VALUES (", to which each row's values and ")" are
                ' added.
                sHeader = "INSERT INTO " & sGetSQLTableName(sLastSQLStatement) & " ("

                'add the field names
                '-------------------
                For nStartField = 0 To fobjDataTable.Columns.Count - 1
                    ' An INSERT cannot name an unnamed column, so the export stops here; the
                    ' Finally closes the file already opened.
                    If fobjDataTable.Columns(nStartField).ToString = "" Then
                        MsgBox("A blank column name was found.  When exporting to a SQL Statement all column names must have a name.  Please update your SQL Statement and try again.", MsgBoxStyle.Information, "Export Warning")
                        Exit Sub
                    End If
                    sHeader = sHeader & fobjDataTable.Columns(nStartField).ToString & ", "
                Next nStartField
                ' Removes the last ", " before the column list is closed.
                sHeader = sHeader.Substring(0, sHeader.Length - 2) + ")" & vbCrLf & "VALUES ("

            ElseIf My.Settings.ExportColumnNames Then
                'add the field names when using a delimited file
                '---------------------------------------------
                objStringBuilder.Length = 0
                For nStartField = 0 To fobjDataTable.Columns.Count - 1
                    AppendLineValue(objStringBuilder, fobjDataTable.Columns.Item(nStartField).ToString(), nDelimiterType, "String")
                Next
                ' Each call to AppendLineValue ends with a delimiter, so the last one is cut off
                ' before the line break.
                objStringBuilder.Length -= 1
                objStringBuilder.Append(vbCrLf)

                If nExportType = ExportType.Clipboard Then
                    sbClipboard.Append(objStringBuilder.ToString)
                Else
                    objStreamWriter.Write(objStringBuilder.ToString)
                End If
            End If


            'export the records of the result set
            '------------------------------------
            nEndField = fobjDataTable.Columns.Count - 1

            ' Holds the last row index, not the count: 3 rows give 2. Each row except that last
            ' one gets a line break, so the output has no trailing blank line; the messages below
            ' add 1 back for the count.
            nRecordCount = fobjDataTable.Rows.Count - 1
            For nRecord = 0 To nRecordCount
                objStringBuilder.Length = 0

                If nDelimiterType = DelimiterType.SQLDelimited Then
                    objStringBuilder.Append(sHeader)
                End If

                'add the fields that require a comma seperator
                '----------------------------------------------
                For nStartField = 0 To nEndField
                    AppendLineValue(objStringBuilder, fobjDataTable.Rows(nRecord)(nStartField), nDelimiterType, fobjDataTable.Columns(nStartField).DataType.Name)
                Next nStartField
                ' Removes the delimiter that followed the last value.
                objStringBuilder.Length -= 1

                'add the last field to the string.  This dataset will not contain a comma
                '------------------------------------------------------------------------
                If nDelimiterType = DelimiterType.SQLDelimited Then
                    objStringBuilder.Append(")")
                    objStringBuilder.Append(My.Settings.SQLSeparatorText)
                End If

                'add a carriage return for the next record
                '-----------------------------------------
                If nRecord <> nRecordCount Then objStringBuilder.Append(vbCrLf)

                'write the string to the file
                '-----------------------------
                If nExportType = ExportType.Clipboard Then
                    sbClipboard.Append(objStringBuilder.ToString)
                Else
                    objStreamWriter.Write(objStringBuilder.ToString)
                End If
            Next nRecord

            If nExportType = ExportType.Clipboard Then
                Clipboard.SetDataObject(sbClipboard.ToString())
                ' nRecordCount is the last index, so 1 is added; with 3 rows this reads "3
                ' records".
                MsgBox(Format(nRecordCount + 1, "###,###,###,##0") & " records copied to the clipboard.", MsgBoxStyle.Information, g_appTitle)
            Else
                If Not objStreamWriter Is Nothing Then
                    objStreamWriter.Close()
                    objStreamWriter = Nothing
                End If

                MsgBox("Exported " & Format(nRecordCount + 1, "###,###,###,##0") & " records to " & sFileName & ".", MsgBoxStyle.Information, g_appTitle)
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ExportData", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Finally
            Try
                ' Closes the writer when an early exit or an exception skipped the normal close.
                If Not objStreamWriter Is Nothing Then
                    objStreamWriter.Close()
                    objStreamWriter = Nothing
                End If
            Catch ex As Exception
                'possiblly a file export was canceled so the file will not exist
            End Try

            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first word after FROM as the table name, or "&lt;Unknown&gt;". Comments are
    ''' stripped as in btnGo_Click, line breaks and tabs become spaces, and runs of spaces collapse
    ''' to one before the search.
    ''' </summary>
    Private Function sGetSQLTableName(ByVal sSQL As String) As String
        Dim nStartPos As Integer
        Dim nEndPos As Integer
        Dim nPos As Integer

        Try
            ' The same stripping as in btnGo_Click, so a FROM inside a removed comment is not
            ' found.
            If My.Settings.StripSQLChars1 Then RemoveSingleLineComments(sSQL, "--")
            If My.Settings.StripSQLChars2 Then RemoveSingleLineComments(sSQL, "/*")

            'replace the cr/lf (and lone lf or cr) with a space and tabs and multiple spaces
            '-----------------------------------------------------------
            sSQL = sSQL.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")
            sSQL = sSQL.Replace(vbTab, " ")

            ' The loop repeats because one pass can leave pairs: four spaces become two after one
            ' Replace.
            nStartPos = sSQL.IndexOf("  ")
            While nStartPos >= 0
                sSQL = sSQL.Replace("  ", " ")
                nStartPos = sSQL.IndexOf("  ")
            End While

            'assign the end positions to the length of the string.  This will be replaced 
            'by a value of less than the length of the string has been loaded
            '---------------------------------------------------------------------------
            nStartPos = sSQL.ToUpper.IndexOf(" FROM ") + 6
            ' FROM is searched in an upper-cased copy so any case matches. For "select a, b from
            ' Orders where x = 1", " FROM " starts at 11, so nStartPos is 17 and the name runs to
            ' the next space, giving "Orders".
            nEndPos = sSQL.Length

            ' The name ends at the first space or comma after it, whichever comes first; "FROM
            ' a,b" gives "a".
            nPos = sSQL.IndexOf(" ", nStartPos)
            If nPos >= 0 AndAlso nPos < nEndPos Then nEndPos = nPos

            nPos = sSQL.IndexOf(",", nStartPos)
            If nPos >= 0 AndAlso nPos < nEndPos Then nEndPos = nPos

            ' When " FROM " is missing, IndexOf gives -1 and nStartPos is 5, which this test
            ' rejects.
            If nStartPos > 6 AndAlso nEndPos > nStartPos Then
                Return sSQL.Substring(nStartPos, nEndPos - nStartPos)
            Else
                Return "<Unknown>"
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "sGetSQLTableName", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return "<Unknown>"
        End Try
    End Function
    ''' <summary>
    ''' Appends one value followed by its delimiter, which the caller removes after the last value.
    ''' Comma output quotes every value; tab output writes raw text; SQL output writes a literal
    ''' chosen by sDataType, the .NET type name of the column.
    ''' </summary>
    Private Sub AppendLineValue(ByRef strStringBuilder As Text.StringBuilder, _
                                ByVal objValue As Object, _
                                ByVal nDelimiterType As DelimiterType, _
                                ByVal sDataType As String)
        Dim strTemp As String
        Try
            'Add the value of the object to the string memory stream
            'A comma will not be added before the value and the value will not be enclosed in quotes.
            '--------------------------------------------------------------------------------------
            If IsDBNull(objValue) Then
                ' A SQL export writes the keyword NULL, unquoted, so the column receives a real
                ' null.
                If nDelimiterType = DelimiterType.SQLDelimited Then
                    strStringBuilder.Append("NULL,")
                    Exit Sub
                Else
                    ' In delimited output a null becomes an empty field: "" in comma output and
                    ' nothing before the tab.
                    strTemp = ""
                End If
            Else
                ' CStr takes no Guid, so a uniqueidentifier gives its own text.
                strTemp = If(TypeOf objValue Is Guid, objValue.ToString(), CStr(objValue))
            End If

            ' For the value a"b the output is "a""b" followed by a comma.
            If nDelimiterType = DelimiterType.CommaDelimited Then
                ' A quote inside the value is doubled, so the field ends at its closing quote.
                strStringBuilder.Append(""""c)
                strStringBuilder.Append(strTemp.Replace("""", """"""))
                strStringBuilder.Append(""""c)
                strStringBuilder.Append(","c)
            ElseIf nDelimiterType = DelimiterType.TabDelimited Then
                ' Tab output has no quoting, so a tab or line break inside a value shifts the
                ' columns.
                strStringBuilder.Append(strTemp)
                strStringBuilder.Append(vbTab)
            Else
                ' sDataType is the .NET type name, for example "String", "DateTime" or "Int32".
                Select Case sDataType
                    ' Text, characters and uniqueidentifiers are written as quoted literals.
                    Case "String", "Char", "Guid"
                        ' Text is quoted in the dialect of the connected database by its
                        ' AddQuotes.
                        strStringBuilder.Append(g_database.AddQuotes(strTemp))
                    Case "Date", "DateTime"
                        strStringBuilder.Append(g_database.GetDateTime(strTemp))
                    Case "Boolean", "Bit"
                        ' Booleans are written as the quoted digits '1' and '0'.
                        If clsJALDANIX.ValBoolean(strTemp) Then
                            strStringBuilder.Append("'1'")
                        Else
                            strStringBuilder.Append("'0'")
                        End If
                    Case Else
                        ' Numbers and other types are written as their own text, with no quotes.
                        strStringBuilder.Append(CStr(objValue))
                End Select
                strStringBuilder.Append(","c)
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "AppendLineValue", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            ' The value is left empty, but its delimiter still follows for the caller to remove.
            strStringBuilder.Append(If(nDelimiterType = DelimiterType.TabDelimited, vbTab, ","))
        End Try
    End Sub

    ''' <summary>
    ''' Each export menu item picks one export target and one delimiter for ExportData.
    ''' </summary>
    Private Sub mnuExportCommaFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportCommaFile.Click
        Try
            ExportData(ExportType.File, DelimiterType.CommaDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportCommaFile_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuExportCommaClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportCommaClipboard.Click
        Try
            ExportData(ExportType.Clipboard, DelimiterType.CommaDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportCommaClipboard_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuExportTabFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportTabFile.Click
        Try
            ExportData(ExportType.File, DelimiterType.TabDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportTabFile_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuExportTabClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportTabClipboard.Click
        Try
            ExportData(ExportType.Clipboard, DelimiterType.TabDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportTabClipboard_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuExportSqlFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportSqlFile.Click
        Try
            ExportData(ExportType.File, DelimiterType.SQLDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportSqlFile_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuExportSqlClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportSqlClipboard.Click
        Try
            ExportData(ExportType.Clipboard, DelimiterType.SQLDelimited)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuExportSqlClipboard_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' The File menu items reuse the toolbar handlers, so both paths behave the same.
    ''' </summary>
    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        Try
            tsbNew_Click(Me.tsbNew, Nothing)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuFileNew_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuFileLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileLoad.Click
        Try
            tsbFileOpen_Click(Me.tsbFileOpen, Nothing)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuFileLoad_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuFileRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileRemove.Click
        Try
            tsbClose_Click(Me.tsbClose, Nothing)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuFileRemove_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current tab to the file it came from; a tab without a file, or whose file no
    ''' longer exists, goes through Save As.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click, tsbFileSave.Click
        Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
        Try
            'if nothing was selected then exit
            '---------------------------------
            myTextEditorControl = GetCurrentTextBox()
            If myTextEditorControl Is Nothing Then Exit Sub

            Dim objTextBoxTag As clsSQLTextboxTag = DirectCast(myTextEditorControl.Tag, clsSQLTextboxTag)
            Dim sFileName As String = objTextBoxTag.FileName

            ' The file must still exist, so a file that was deleted or moved gets a new name
            ' through Save As.
            If Not sFileName Is Nothing AndAlso sFileName <> "" AndAlso clsFile.FileExists(sFileName) Then
                clsFile.SaveDataToFile(sFileName, myTextEditorControl.Text, False)
                objTextBoxTag.IsFileModified = False
                ' Marked as data-modified so SaveTabData stores the tab row again with its file
                ' name.
                objTextBoxTag.IsDataModified = True
                SetFormText()
                SaveTabData()
            Else
                mnuFileSaveAs_Click(Me.mnuFileSave, Nothing)
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuFileSave_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub


    ''' <summary>
    ''' Same dialog as the Connect toolbar button.
    ''' </summary>
    Private Sub ConnectToAnotherDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToAnotherDatabaseToolStripMenuItem.Click
        Try
            Me.tsbConnect_Click(Me.tsbConnect, Nothing)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ConnectToAnotherDatabaseToolStripMenuItem_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching tabs moves the focus to that tab's editor and shows its file in the title.
    ''' </summary>
    Private Sub tabSQL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSQL.SelectedIndexChanged
        Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
        Try
            myTextEditorControl = GetCurrentTextBox()
            If Not myTextEditorControl Is Nothing Then
                myTextEditorControl.Focus()
                ' Skipped while MoveCurrentTab is moving pages; the title is unchanged by a move.
                If Not m_slidingTabs Then
                    SetFormText()
                End If
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tabSQL_SelectedIndexChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Tab text is saved before the modal dialog opens.
    ''' </summary>
    Private Sub mnuToolsRecordCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsRecordCount.Click
        Try
            SaveTabData()
            Dim myForm As New frmRecordCount
            myForm.ShowDialog(Me)
            myForm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuToolsRecordCount_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Tab text is saved before the bulk-execute dialog opens.
    ''' </summary>
    Private Sub mnuToolsBulkExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsBulkExecute.Click
        Try
            SaveTabData()
            Dim myForm As New frmBulkSqlExecute
            myForm.ShowDialog(Me)
            myForm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuToolsBulkExecute_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub


    ''' <summary>
    ''' Logo panel and the Help items tied to registration; HideRegistrationControls hides them once
    ''' the program is registered.
    ''' </summary>
    Friend WithEvents pnlLogo As System.Windows.Forms.Panel
    Friend WithEvents mnuHelpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpEnterCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLogoBackground As System.Windows.Forms.Label

    ''' <summary>
    ''' Where ExportData sends its output.
    ''' </summary>
    Private Enum ExportType
        Clipboard = 0
        File = 1
    End Enum

    ''' <summary>
    ''' Output format for ExportData and AppendLineValue.
    ''' </summary>
    Private Enum DelimiterType
        TabDelimited = 0
        CommaDelimited = 1
        SQLDelimited = 2
    End Enum

    ''' <summary>
    ''' Verify that all tabs are saved.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CheckSaveTabs() As Boolean

        ' Returns False when the user cancels, and both callers then stop closing the form or
        ' opening the connection dialog. Only tabs that have a file and unsaved file changes
        ' trigger a prompt.
        Try
            For i As Integer = 0 To tabSQL.TabCount - 1
                For Each ctrl As Control In tabSQL.TabPages(i).Controls
                    If TypeOf ctrl Is TextEditorControl Then
                        Dim tag As clsSQLTextboxTag = CType(ctrl.Tag, clsSQLTextboxTag)
                        Dim filename As String = tag.FileName
                        If filename <> "" Then
                            If tag.IsFileModified = True Then
                                ' The tab is selected first, so the user sees the file being asked
                                ' about.
                                tabSQL.SelectedIndex = i
                                Select Case MsgBox("Save Changes to the file [" & filename & "]?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "Data Changed")
                                    Case MsgBoxResult.Yes
                                        'YES, Save it.
                                        Call mnuFileSave_Click(mnuFileSave, Nothing)

                                    Case MsgBoxResult.No

                                    Case MsgBoxResult.Cancel
                                        ' Cancel stops the check at once; later tabs are not asked
                                        ' about.
                                        Return False
                                End Select
                            End If
                        End If
                    End If
                Next
            Next i
            ' Reached when no tab was cancelled, including when no tab has unsaved file changes.
            Return True
        Catch exp As Exception
            ErrorHandlerPrivate(exp, "CheckSaveTabs", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False

        End Try

    End Function
    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click

        Try

            Dim frm As New frmOptions()
            frm.ShowDialog(Me)
            frm.Dispose()

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuToolsOptions_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' Loads the tables found in the database to the
    ''' combo control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadDatabaseTableNames()

        Try
            'refresh the tables list
            cboTables.SelectedIndex = -1
            ' The selection is cleared before the list, so no stale item stays selected.
            cboTables.Items.Clear()
            ' Table names are the keys of the collection that GetSchema filled in
            ' ConnectToDatabase.
            If g_tableColumnNames IsNot Nothing Then
                cboTables.Items.AddRange(g_tableColumnNames.AllKeys)
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "LoadDatabaseTableNames", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub
    ''' <summary>
    ''' Called on every text change in an editor. IsDataModified always becomes True, so SaveTabData
    ''' stores the tab; IsFileModified is set only for tabs that have a file.
    ''' </summary>
    Public Sub SetDataModified(ByRef a_tag As clsSQLTextboxTag)      'byref so that contents can be changed in this function ONLY.

        Try
            a_tag.IsDataModified = True
            If a_tag.FileName <> "" Then
                ' The title gets its " *" on the first change only, not on every keystroke.
                If a_tag.IsFileModified = False Then
                    a_tag.IsFileModified = True 'also, set the file modified flag
                    SetFormText()
                End If
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "SetDataModified", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' The Edit menu items reuse the toolbar handlers.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Call tsbCut_Click(tsbCut, Nothing)
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Call tsbCopy_Click(tsbCopy, Nothing)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Call tsbPaste_Click(tsbPaste, Nothing)
    End Sub

    Private Sub mnuDatabaseInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabaseInfo.Click

        Try
            If g_database IsNot Nothing Then
                Dim DBInfo As String = g_database.GetDatabaseInformation()
                ' The error handler in information mode shows the text as a message, with no
                ' exception.
                ErrorHandlerPrivate(Nothing, "GetDatabaseInformation", True, DBInfo, clsJALDANIX.ErrorModes.InformationMode, "Database Connection Information")
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuDatabaseInfo_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    Private Sub lnkVelredex_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkVelredex.LinkClicked

        Try

            clsJALDANIX.OpenURL("http://www.toolmaker.example")

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "lnkVelredex_LinkClicked", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try


    End Sub

    ''' <summary>
    ''' Keeps the logo panel at the right edge of the form without letting it overlap the Retrieve
    ''' First 100 button.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Try
            Dim regLeft As Integer
            Dim minLeft As Integer
            Dim ypos As Integer = 13
            ' With a 4-pixel border the padding is 17; on an 800-wide form with a 200-wide panel
            ' that gives 583, raised to the minimum when the button's right edge plus half the
            ' padding lies further right.
            Dim padding As Integer = ypos + SystemInformation.HorizontalResizeBorderThickness

            'determine where the Registration panel can be left at
            regLeft = Me.Width - pnlLogo.Width - padding

            'determine the minimum location that the registration panel can be left at - right of the Retrieve First 100 button
            minLeft = btnRetrieveFirst100.Left + btnRetrieveFirst100.Width + (padding \ 2)

            'make sure the registration isn't less than the minimum
            If regLeft < minLeft Then regLeft = minLeft

            'set it!
            pnlLogo.Left = regLeft

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "frmMain_Resize", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' Shows the registration dialog and hides the registration controls once it succeeded.
    ''' </summary>
    Private Sub mnuHelpEnterCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpEnterCode.Click

        Try
            Dim frm As New frmRegister()
            frm.ShowDialog(Me)
            frm.Dispose()
            frm = Nothing

            ' The dialog sets g_isAppRegistered when a valid code was entered.
            If g_isAppRegistered Then
                Call HideRegistrationControls()
            End If

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "mnuHelpEnterCode_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

    ''' <summary>
    ''' Hides the Help menu items and logo controls used for registration.
    ''' </summary>
    Public Sub HideRegistrationControls()

        Try
            mnuHelpSeparator1.Visible = False
            mnuHelpEnterCode.Visible = False
            pnlLogo.Visible = False
            lblLogoBackground.Visible = False

        Catch exp As Exception
            ErrorHandlerPrivate(exp, "HideRegistrationControls", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try

    End Sub

#Region " Start and Close "

    ''' <summary>
    ''' Opens the settings database, creating it on the first start, and checks the registration.
    ''' While the program is unregistered the trial dialog comes first.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Set first, because code called from here reaches the form through g_frmMain.
            g_frmMain = Me
            g_appTitle = clsJALDANIX.GetAppTitle()
            SetFormText()
            ' The result grid starts bound to an empty table, as it is after every clear.
            ClearCurrentDataSet()

            ' Without the settings database the program cannot store tabs or connections, so it
            ' ends.
            OpenConnectionDatabase()
            If g_connectionDb Is Nothing Then
                Application.Exit()
                End
            End If

            ' An InstallDate that does not parse is left as Date.MinValue, which counts as expired.
            If Not Date.TryParse(g_connectionDb(clsDatabase.AppSettings.InstallDate), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, g_installDate) Then g_installDate = Date.MinValue
            ' The stored key is checked on every start; a valid key hides the registration
            ' controls.
            If New clsSerialNumberGenerator().IsSerialNumberValid(g_connectionDb(clsDatabase.AppSettings.RegKey)) Then
                g_isAppRegistered = True
                HideRegistrationControls()
            Else
                Dim frm As New frmRegister()
                ' Modal with no owner, as the main form is not shown yet.
                frm.ShowDialog()
                frm.Dispose()
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "frmMain_Load", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            ' The registration check fails closed.
            If Not g_isAppRegistered Then
                Application.Exit()
                End
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the settings database in the user's working directory. On the first start its tables
    ''' are created at version 1; clsDatabaseUpdates then lifts it to the current version.
    ''' </summary>
    Private Sub OpenConnectionDatabase()
        ' The settings file lives in the user's working directory.
        Dim l_fileName As String = clsFile.CurrentUserWorkingDirectory("QueryTool2008.db")
        ' Checked before OpenDb, because opening a SQLite file that does not exist creates it.
        Dim l_isNew As Boolean = Not clsFile.FileExists(l_fileName)
        Dim l_sql As New List(Of String)

        clsFile.CreateDirectory(clsFile.CurrentUserWorkingDirectory())
        ' The folder must exist before SQLite can create the file in it.
        g_connectionDb = New clsDatabaseSQLite()
        If Not g_connectionDb.OpenDb(l_fileName, "") Then
            g_connectionDb.ShowLastError(Me.Name, "OpenConnectionDatabase", l_fileName)
            g_connectionDb = Nothing
            Exit Sub
        End If

        If l_isNew Then
            ' The first-start schema at version 1: settings, ID sequences, saved connections and
            ' saved tabs.
            l_sql.Add("CREATE TABLE application_settings (setting_name VARCHAR(50) NOT NULL PRIMARY KEY, setting_value TEXT)")
            l_sql.Add("CREATE TABLE sequences (sequence_name VARCHAR(50) NOT NULL PRIMARY KEY, sequence_value INTEGER NOT NULL)")
            l_sql.Add("INSERT INTO sequences (sequence_name, sequence_value) VALUES ('connection_id', 1)")
            l_sql.Add("INSERT INTO sequences (sequence_name, sequence_value) VALUES ('tab_id', 1)")
            ' One row per saved connection; connection_tab_index chooses which of these columns
            ' ConnectToDatabase reads.
            l_sql.Add("CREATE TABLE connections (connection_id INTEGER NOT NULL PRIMARY KEY, connection_description VARCHAR(255), database_type VARCHAR(50), " & _
                      "connection_tab_index INTEGER, server_name VARCHAR(255), database_name VARCHAR(255), use_custom_port BIT, custom_port_number INTEGER, " & _
                      "windows_authentication BIT, login_name VARCHAR(255), login_password VARCHAR(255), file_name VARCHAR(1024), file_password VARCHAR(255), connection_string TEXT)")
            l_sql.Add("CREATE TABLE tabs (tab_id INTEGER NOT NULL PRIMARY KEY, connection_id INTEGER NOT NULL, tab_order INTEGER, file_name VARCHAR(1024), sql_text TEXT)")
            ' CheckDatabaseVersion reads this version and runs the later updates.
            l_sql.Add("INSERT INTO application_settings (setting_name, setting_value) VALUES ('database_version', '1')")
            If Not g_connectionDb.ExecuteSQLBatch(l_sql, True) Then
                g_connectionDb.ShowLastError(Me.Name, "OpenConnectionDatabase", l_fileName)
            End If
            ' Stored in the invariant sortable format, the same culture frmMain_Load parses it
            ' with.
            g_connectionDb(clsDatabase.AppSettings.InstallDate) = Now.ToString("s", Globalization.CultureInfo.InvariantCulture)
        End If

        ' Runs on every start, so an existing file is raised to the current version as well.
        clsDatabaseUpdates.CheckDatabaseVersion(g_connectionDb)
    End Sub

    ''' <summary>
    ''' Connects to the last connection when auto-connect is on; otherwise the connection list
    ''' opens.
    ''' </summary>
    Private Sub frmMain_PostOpen() Handles Me.PostOpen
        Dim l_message As String = ""
        Try
            ' The saved connection opens directly only when auto-connect is on, an ID is stored
            ' and the connect succeeds; any failure falls through to the dialog.
            If My.Settings.AutoDatabaseConnect AndAlso My.Settings.LastConnectionId <> "" AndAlso ConnectToDatabase(My.Settings.LastConnectionId, l_message) Then
                Exit Sub
            End If
            ' Opens the connection list, so the user can choose a connection.
            tsbConnect_Click(tsbConnect, Nothing)

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "frmMain_PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Cancelling a save prompt keeps the form open.
            If Not CheckSaveTabs() Then
                e.Cancel = True
                Exit Sub
            End If
            ' Stores the tab text so it comes back on the next start.
            SaveTabData()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "frmMain_FormClosing", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Goes through FormClosing, so the save prompts still run.
        Me.Close()
    End Sub

    ' F5 runs the SQL and F2 opens the SQL builder; KeyPreview sends the keys here first.
    Private Sub frmMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.F5 Then
                btnGo_Click(btnGo, Nothing)
            ElseIf e.KeyCode = Keys.F2 Then
                btnSql_Click(btnSql, Nothing)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "KeyDown", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Status text shown in the status bar.
    ''' </summary>
    Public Sub SetStatus(ByVal a_statusText As String)
        lblStatus.Text = a_statusText
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click, tsbAbout.Click
        Try
            Dim frm As New frmAbout()
            frm.ShowDialog(Me)
            frm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuHelpAbout_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region " Connect "

    ''' <summary>
    ''' Saves tabs and asks about unsaved files before the connection list opens, since choosing a
    ''' connection there reloads the tabs.
    ''' </summary>
    Private Sub tsbConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbConnect.Click
        Try
            SaveTabData()
            If Not CheckSaveTabs() Then Exit Sub

            Dim frm As New frmConnections()
            frm.ShowDialog(Me)
            frm.Dispose()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tsbConnect_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Connects to the saved connection a_connectionId. On success it becomes g_database, its
    ''' tables fill the combo and its SQL tabs come back; on failure a_message tells why.
    ''' </summary>
    Public Function ConnectToDatabase(ByVal a_connectionId As String, ByRef a_message As String) As Boolean
        Dim l_table As New DataTable()
        Dim l_row As DataRow
        Dim l_database As clsDatabase
        Dim l_server As String

        Try
            ' The ID is passed as a parameter; a non-numeric ID becomes 0, which finds no row.
            Using l_command As SQLiteCommand = g_connectionDb.CreateCommand("SELECT * FROM connections WHERE connection_id = @p0", clsJALDANIX.ValInteger(a_connectionId, 0))
                l_table.Load(l_command.ExecuteReader())
            End Using
            ' An unknown ID leaves the current connection as it was.
            If l_table.Rows.Count = 0 Then
                a_message = "The connection [" & a_connectionId & "] was not found."
                Return False
            End If
            l_row = l_table.Rows(0)

            ' The stored type name picks the class; an unknown name, including Access, uses the
            ' OLE DB class.
            Select Case l_row("database_type").ToString
                Case "SQL Server"
                    l_database = New clsDatabaseSqlClient()
                Case "SQL Server CE"
                    l_database = New clsDatabaseSqlServerCe()
                Case "PostgreSQL"
                    l_database = New clsDatabasePostgreSQL()
                Case "SQLite"
                    l_database = New clsDatabaseSQLite()
                Case "ODBC"
                    l_database = New clsDatabaseODBC()
                Case Else
                    l_database = New clsDatabaseOleDB()
            End Select

            ' The tab the connection was edited on decides how it is built: server and database, a
            ' file, or a full connection string.
            Select Case clsJALDANIX.ValInteger(l_row("connection_tab_index").ToString, 0)
                Case uctConnectionsEditList.ConnectionTabs.ServerDatabase
                    l_server = l_row("server_name").ToString
                    ' PostgreSQL takes the port as a separate key, other servers as ",port":
                    ' server db1 with port 5433 gives "db1;Port=5433" or "db1,5433".
                    If clsJALDANIX.ValBoolean(l_row("use_custom_port").ToString) Then
                        If l_database.DatabaseType = clsDatabase.DatabaseTypes.PostgreSql Then
                            l_server &= ";Port=" & l_row("custom_port_number").ToString
                        Else
                            l_server &= "," & l_row("custom_port_number").ToString
                        End If
                    End If
                    ' Windows authentication is honoured only for SQL Server, through a connection
                    ' string built here; other types use the stored login.
                    If clsJALDANIX.ValBoolean(l_row("windows_authentication").ToString) AndAlso l_database.DatabaseType = clsDatabase.DatabaseTypes.SqlServer Then
                        l_database.ConnectString = "Data Source=" & l_server & ";Initial Catalog=" & l_row("database_name").ToString & ";Integrated Security=SSPI;"
                    Else
                        l_database.Server = l_server
                        l_database.Database = l_row("database_name").ToString
                        l_database.UserName = l_row("login_name").ToString
                        l_database.Password = l_row("login_password").ToString
                    End If
                Case uctConnectionsEditList.ConnectionTabs.FileName
                    Select Case l_row("database_type").ToString
                        Case "SQLite"
                            l_database.ConnectString = "Data Source=" & l_row("file_name").ToString & ";Version=3;"
                            ' The cast matches, as the type name "SQLite" created a
                            ' clsDatabaseSQLite above.
                            If l_row("file_password").ToString <> "" Then CType(l_database, clsDatabaseSQLite).SqlitePassword = l_row("file_password").ToString
                        Case "Access"
                            l_database.ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & l_row("file_name").ToString & ";Jet OLEDB:Database Password=" & l_row("file_password").ToString & ";"
                        Case Else
                            l_database.ConnectString = "Data Source=" & l_row("file_name").ToString & ";Password=" & l_row("file_password").ToString & ";"
                    End Select
                ' Any other tab index takes the stored connection string as it stands.
                Case Else
                    l_database.ConnectString = l_row("connection_string").ToString
            End Select

            ' Connect is tried before the old connection closes, so a failed attempt keeps the
            ' current connection and its result.
            If Not l_database.Connect() Then
                a_message = l_database.ErrorMessage
                Return False
            End If

            ' Only after the new connection succeeded: the old one is closed and its result
            ' released.
            If g_database IsNot Nothing Then g_database.Close()
            ClearCurrentDataSet()
            g_database = l_database
            g_database.ConnectionId = clsJALDANIX.ValInteger(a_connectionId, 0)
            g_database.ConnectionName = l_row("connection_description").ToString
            ' Remembered for the auto-connect in frmMain_PostOpen.
            My.Settings.LastConnectionId = a_connectionId

            ' A new collection per connection, so no table from the last database remains in the
            ' combo.
            g_tableColumnNames = New Collections.Specialized.NameValueCollection()
            g_database.GetSchema(g_tableColumnNames)
            LoadDatabaseTableNames()
            LoadTabs()
            SetFormText()
            Return True

        Catch ex As Exception
            ' Any exception is turned into the message; nothing is shown here, so the caller
            ' decides how to report it.
            a_message = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region " SQL Tabs "

    ''' <summary>
    ''' The editor on a tab page, or Nothing.
    ''' </summary>
    Private Function GetTabTextBox(ByVal a_page As TabPage) As TextEditorControl
        ' Returns the first editor on the page; each SQL page built by AddSqlTab has one.
        If a_page IsNot Nothing Then
            For Each ctrl As Control In a_page.Controls
                If TypeOf ctrl Is TextEditorControl Then Return CType(ctrl, TextEditorControl)
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing when no tab is selected; most handlers check for this before going on.
    ''' </summary>
    Public Function GetCurrentTextBox() As TextEditorControl
        Return GetTabTextBox(tabSQL.SelectedTab)
    End Function

    ''' <summary>
    ''' The editor options every SQL editor gets.
    ''' </summary>
    Public Sub SetupTextBoxHighlighting(ByVal a_textBox As TextEditorControl)
        ' Turns off the editor's whitespace markers and vertical ruler.
        a_textBox.ShowEOLMarkers = False
        a_textBox.ShowSpaces = False
        a_textBox.ShowTabs = False
        a_textBox.ShowVRuler = False
    End Sub

    ''' <summary>
    ''' A tab without a file shows "SQL Statement"; a tab with one shows only the file name, not its
    ''' path.
    ''' </summary>
    Private Function GetTabCaption(ByVal a_tag As clsSQLTextboxTag) As String
        If a_tag.FileName = "" Then Return "SQL Statement"
        Return clsFile.GetFileName(a_tag.FileName)
    End Function

    ''' <summary>
    ''' Builds a tab page with one editor. Text is set before the Tag and the TextChanged handler,
    ''' so loading text does not mark the tab as modified.
    ''' </summary>
    Private Function AddSqlTab(ByVal a_tag As clsSQLTextboxTag, ByVal a_sql As String) As TextEditorControl
        Dim l_page As New TabPage(GetTabCaption(a_tag))
        Dim l_textBox As New TextEditorControl()

        l_textBox.Dock = DockStyle.Fill
        l_textBox.ContextMenuStrip = ctxTextBox
        SetupTextBoxHighlighting(l_textBox)
        l_textBox.Text = a_sql
        l_textBox.Tag = a_tag
        ' From here on every edit goes through SetDataModified.
        AddHandler l_textBox.TextChanged, AddressOf TextBox_TextChanged
        l_page.Controls.Add(l_textBox)
        tabSQL.TabPages.Add(l_page)
        Return l_textBox
    End Function

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SetDataModified(CType(CType(sender, TextEditorControl).Tag, clsSQLTextboxTag))
    End Sub

    ''' <summary>
    ''' Shows the SQL tabs saved for the connected database in their order, or one empty tab.
    ''' </summary>
    Private Sub LoadTabs()
        Dim l_table As New DataTable()
        Dim l_tag As clsSQLTextboxTag

        ' Pages from the previous connection are removed before this connection's tabs are loaded.
        tabSQL.TabPages.Clear()
        ' Restarted, then raised past each loaded tab.
        g_database.NextTabOrderIndex = 0
        Using l_command As SQLiteCommand = g_connectionDb.CreateCommand("SELECT tab_id, tab_order, file_name, sql_text FROM tabs WHERE connection_id = @p0 ORDER BY tab_order", g_database.ConnectionId)
            l_table.Load(l_command.ExecuteReader())
        End Using
        For Each l_row As DataRow In l_table.Rows
            l_tag = New clsSQLTextboxTag()
            l_tag.TabId = CInt(l_row("tab_id"))
            l_tag.TabOrder = clsJALDANIX.ValInteger(l_row("tab_order").ToString, 0)
            l_tag.FileName = l_row("file_name").ToString
            AddSqlTab(l_tag, l_row("sql_text").ToString)
            ' Rows come sorted by tab_order, so this ends one past the highest: orders 0, 2 and 5
            ' give 6.
            g_database.NextTabOrderIndex = l_tag.TabOrder + 1
        Next
        ' A connection with no saved tabs gets one empty tab.
        If tabSQL.TabCount = 0 Then tsbNew_Click(tsbNew, Nothing)
    End Sub

    ''' <summary>
    ''' Writes every tab whose data changed into the tabs table of the settings database.
    ''' </summary>
    Public Sub SaveTabData()
        Dim l_textBox As TextEditorControl
        Dim l_tag As clsSQLTextboxTag

        Try
            ' Tabs are stored per connection, so nothing is saved before the first connection.
            If g_database Is Nothing Then Exit Sub
            For Each l_page As TabPage In tabSQL.TabPages
                l_textBox = GetTabTextBox(l_page)
                l_tag = CType(l_textBox.Tag, clsSQLTextboxTag)
                If l_tag.IsDataModified Then
                    ' INSERT OR REPLACE on the tab_id primary key stores new tabs and updates
                    ' existing ones with one statement.
                    Using l_command As SQLiteCommand = g_connectionDb.CreateCommand("INSERT OR REPLACE INTO tabs (tab_id, connection_id, tab_order, file_name, sql_text) VALUES (@p0, @p1, @p2, @p3, @p4)", _
                                                                                    l_tag.TabId, g_database.ConnectionId, l_tag.TabOrder, l_tag.FileName, l_textBox.Text)
                        l_command.ExecuteNonQuery()
                    End Using
                    ' Cleared only after the row was written, so a failed write is tried again on
                    ' the next save.
                    l_tag.IsDataModified = False
                End If
            Next

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "SaveTabData", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' The title shows the connection and the current tab's file, with " *" while the file has
    ''' unsaved changes.
    ''' </summary>
    Public Sub SetFormText()
        ' For a connection named Sales and a changed file C:\q.sql the title reads the app title,
        ' " - Sales - C:\q.sql *".
        Dim l_text As String = g_appTitle
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Dim l_tag As clsSQLTextboxTag

        If g_database IsNot Nothing Then l_text &= " - " & g_database.ConnectionName
        If l_textBox IsNot Nothing Then
            l_tag = CType(l_textBox.Tag, clsSQLTextboxTag)
            ' The tab caption is refreshed as well, for a file just opened or saved under a new
            ' name.
            tabSQL.SelectedTab.Text = GetTabCaption(l_tag)
            If l_tag.FileName <> "" Then
                l_text &= " - " & l_tag.FileName
                If l_tag.IsFileModified Then l_text &= " *"
            End If
        End If
        Me.Text = l_text
    End Sub

    ''' <summary>
    ''' Adds an empty tab for the current connection and writes it to the settings database at once.
    ''' </summary>
    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Dim l_tag As New clsSQLTextboxTag()

        Try
            If g_database Is Nothing Then Exit Sub
            ' Tab IDs come from the shared sequence, so they stay unique across connections.
            l_tag.TabId = CInt(g_connectionDb.GetNextSequence("tab_id"))
            l_tag.TabOrder = g_database.NextTabOrderIndex
            g_database.NextTabOrderIndex += 1
            ' Marked so SaveTabData inserts the tab row now.
            l_tag.IsDataModified = True
            AddSqlTab(l_tag, "")
            tabSQL.SelectedIndex = tabSQL.TabCount - 1
            ' Written at once, so an empty new tab also survives a restart.
            SaveTabData()
            SetFormText()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tsbNew_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current tab after an optional save of its file; Cancel keeps the tab. The tab row
    ''' is deleted from the settings database, so the tab does not come back on reconnect.
    ''' </summary>
    Private Sub tsbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClose.Click
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Dim l_tag As clsSQLTextboxTag
        Dim l_page As TabPage

        Try
            If l_textBox Is Nothing Then Exit Sub
            l_tag = CType(l_textBox.Tag, clsSQLTextboxTag)
            ' Only tabs with a file and unsaved file changes are asked about; plain SQL tabs close
            ' without a prompt.
            If l_tag.FileName <> "" AndAlso l_tag.IsFileModified Then
                Select Case MsgBox("Save Changes to the file [" & l_tag.FileName & "]?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Data Changed")
                    Case MsgBoxResult.Yes
                        Call mnuFileSave_Click(mnuFileSave, Nothing)
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End If

            ' The row is deleted before the page is removed.
            Using l_command As SQLiteCommand = g_connectionDb.CreateCommand("DELETE FROM tabs WHERE tab_id = @p0", l_tag.TabId)
                l_command.ExecuteNonQuery()
            End Using
            ' The next tab is shown first: under Mono, taking out the shown page leaves none on screen.
            l_page = tabSQL.SelectedTab
            If tabSQL.SelectedIndex < tabSQL.TabCount - 1 Then tabSQL.SelectedIndex += 1
            tabSQL.TabPages.Remove(l_page)
            SetFormText()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tsbClose_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current tab one place left.
    ''' </summary>
    Private Sub tsbLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLeft.Click
        MoveCurrentTab(-1)
    End Sub

    Private Sub tsbRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRight.Click
        MoveCurrentTab(1)
    End Sub

    ''' <summary>
    ''' Moves the current tab one place and swaps its TabOrder with the tab it passes.
    ''' </summary>
    Private Sub MoveCurrentTab(ByVal a_step As Integer)
        Dim l_index As Integer = tabSQL.SelectedIndex
        Dim l_page As TabPage
        Dim l_tag, l_otherTag As clsSQLTextboxTag
        Dim l_tabOrder As Integer

        Try
            ' Stops at either end and when no tab is selected.
            If l_index < 0 OrElse l_index + a_step < 0 OrElse l_index + a_step >= tabSQL.TabCount Then Exit Sub
            l_page = tabSQL.TabPages(l_index + a_step)
            l_tag = CType(GetTabTextBox(tabSQL.TabPages(l_index)).Tag, clsSQLTextboxTag)
            l_otherTag = CType(GetTabTextBox(l_page).Tag, clsSQLTextboxTag)
            ' The TabOrder values are swapped, so the saved order matches the page order after
            ' reconnect.
            l_tabOrder = l_tag.TabOrder
            l_tag.TabOrder = l_otherTag.TabOrder
            l_otherTag.TabOrder = l_tabOrder
            ' Both tabs are marked, so SaveTabData writes both new orders.
            l_tag.IsDataModified = True
            l_otherTag.IsDataModified = True

            ' The tab passed moves, not the current one: under Mono, taking out the shown page can
            ' leave another page on screen.
            m_slidingTabs = True
            ' Pages A, B, C with B current and a step of 1: C is removed and inserted at 1, giving
            ' A, C, B, and index 2 selects B.
            tabSQL.TabPages.Remove(l_page)
            tabSQL.TabPages.Insert(l_index, l_page)
            tabSQL.SelectedIndex = l_index + a_step
            SaveTabData()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "MoveCurrentTab", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        Finally
            ' Reset in the Finally, so a failure does not leave title updates switched off.
            m_slidingTabs = False
        End Try
    End Sub

#End Region

#Region " SQL Files "

    ''' <summary>
    ''' Opens a .sql file into a new tab.
    ''' </summary>
    Private Sub tsbFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFileOpen.Click
        Dim l_fileName As String
        Dim l_textBox As TextEditorControl

        Try
            If g_database Is Nothing Then Exit Sub
            l_fileName = clsFile.GetOpenFileName(My.Settings.LastPath, "", "sql", "SQL Files (*.sql)|*.sql|All files (*.*)|*.*", Me)
            If l_fileName = "" Then Exit Sub

            ' A new tab is made first; with g_database set, it becomes the current tab read below.
            tsbNew_Click(tsbNew, Nothing)
            l_textBox = GetCurrentTextBox()
            ' The text is set while FileName is still empty, so SetDataModified marks the data but
            ' not the file as modified.
            l_textBox.Text = clsFile.ReadFile(l_fileName)
            ' The file name is stored last, so the tab is saved with its name and shows no " *".
            CType(l_textBox.Tag, clsSQLTextboxTag).FileName = l_fileName
            My.Settings.LastPath = clsFile.GetPath(l_fileName)
            SetFormText()
            SaveTabData()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tsbFileOpen_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Dim l_tag As clsSQLTextboxTag
        Dim l_fileName As String
        Dim l_sql As String

        Try
            If l_textBox Is Nothing Then Exit Sub
            l_tag = CType(l_textBox.Tag, clsSQLTextboxTag)
            ' The dialog suggests the tab's current file name, if it has one.
            l_fileName = clsFile.GetSaveFileName(My.Settings.LastPath, clsFile.GetFileName(l_tag.FileName), "sql", "SQL Files (*.sql)|*.sql|All files (*.*)|*.*", Me)
            If l_fileName = "" Then Exit Sub

            l_sql = l_textBox.Text
            clsFile.SaveDataToFile(l_fileName, l_sql, False)
            l_tag.FileName = l_fileName
            l_tag.IsFileModified = False
            ' Marked so SaveTabData stores the new file name for this tab.
            l_tag.IsDataModified = True
            My.Settings.LastPath = clsFile.GetPath(l_fileName)
            SetFormText()
            SaveTabData()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuFileSaveAs_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region " Edit "

    ''' <summary>
    ''' Cut puts the first selection on the clipboard and then passes an empty string to
    ''' TextBoxInsert.
    ''' </summary>
    Private Sub tsbCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCut.Click
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Try
            If l_textBox IsNot Nothing AndAlso l_textBox.ActiveTextAreaControl.SelectionManager.HasSomethingSelected Then
                Clipboard.SetText(l_textBox.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).SelectedText)
                ' The same TextBoxInsert paste uses, here with an empty string.
                TextBoxInsert(l_textBox, "")
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbCut_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies only the first selection.
    ''' </summary>
    Private Sub tsbCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Try
            If l_textBox IsNot Nothing AndAlso l_textBox.ActiveTextAreaControl.SelectionManager.HasSomethingSelected Then
                Clipboard.SetText(l_textBox.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).SelectedText)
            End If
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbCopy_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pastes the clipboard text into the current editor through TextBoxInsert.
    ''' </summary>
    Private Sub tsbPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPaste.Click
        Dim l_textBox As TextEditorControl = GetCurrentTextBox()
        Try
            If l_textBox IsNot Nothing Then TextBoxInsert(l_textBox, Clipboard.GetText)
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "tsbPaste_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Comments out the selected lines of the current editor.
    ''' </summary>
    Private Sub tsbComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbComment.Click
        If GetCurrentTextBox() IsNot Nothing Then TextBoxComment(GetCurrentTextBox())
    End Sub

    Private Sub tsbUncomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbUncomment.Click
        If GetCurrentTextBox() IsNot Nothing Then TextBoxUncomment(GetCurrentTextBox())
    End Sub

    ''' <summary>
    ''' Public entry points for the comment and uncomment actions.
    ''' </summary>
    Public Sub TextBoxComment(ByVal a_textBox As TextEditorControl)
        CommentLines(a_textBox, True)
    End Sub

    Public Sub TextBoxUncomment(ByVal a_textBox As TextEditorControl)
        CommentLines(a_textBox, False)
    End Sub

    ''' <summary>
    ''' Adds or removes a leading "--" on each selected line, or on the caret's line, and selects
    ''' those lines.
    ''' </summary>
    Private Sub CommentLines(ByVal a_textBox As TextEditorControl, ByVal a_comment As Boolean)
        Dim l_lines() As String
        Dim l_firstLine, l_lastLine As Integer

        Try
            With a_textBox.ActiveTextAreaControl
                If .SelectionManager.HasSomethingSelected Then
                    ' Lines are counted from 0, as Y of the editor positions.
                    l_firstLine = .SelectionManager.SelectionCollection(0).StartPosition.Y
                    ' The last selected character, not the end offset, decides the last line, so a
                    ' selection ending at the start of a line leaves that line out.
                    l_lastLine = a_textBox.Document.OffsetToPosition(.SelectionManager.SelectionCollection(0).Offset + .SelectionManager.SelectionCollection(0).Length - 1).Y
                Else
                    l_firstLine = .Caret.Position.Y
                    l_lastLine = l_firstLine
                End If
            End With

            ' Split on LF only; each line keeps its CR, and joining with LF below gives back the
            ' same line breaks.
            l_lines = a_textBox.Text.Split(ControlChars.Lf)
            For i As Integer = l_firstLine To l_lastLine
                If a_comment Then
                    l_lines(i) = "--" & l_lines(i)
                ElseIf l_lines(i).TrimStart.StartsWith("--") Then
                    ' The first "--" follows only whitespace, so "  --x" becomes "  x" and the
                    ' indent stays.
                    l_lines(i) = l_lines(i).Remove(l_lines(i).IndexOf("--"), 2)
                End If
            Next
            a_textBox.Text = String.Join(ControlChars.Lf, l_lines)
            ' The selection ends at the last line's end, not counting its CR.
            a_textBox.ActiveTextAreaControl.SelectionManager.SetSelection(New Point(0, l_firstLine), New Point(l_lines(l_lastLine).TrimEnd(ControlChars.Cr).Length, l_lastLine))

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "CommentLines", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region " Run SQL "

    ''' <summary>
    ''' Runs the current tab's SQL, or only its selected text when ExecuteSelectedTextOnly is on. A
    ''' SELECT fills the grid; anything else runs as a batch.
    ''' </summary>
    Friend Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Dim nRecordCount As Long
        Dim l_textBox As TextEditorControl
        Dim sSQL As String
        Dim nStart As Integer

        Try
            ' Tab text is saved before the run, so a crash during the query does not lose the SQL.
            SaveTabData()
            l_textBox = GetCurrentTextBox()
            If l_textBox Is Nothing OrElse g_database Is Nothing Then Exit Sub

            ' Only the first selection runs, and only when ExecuteSelectedTextOnly is on.
            If My.Settings.ExecuteSelectedTextOnly AndAlso l_textBox.ActiveTextAreaControl.SelectionManager.HasSomethingSelected Then
                sSQL = l_textBox.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).SelectedText
            Else
                sSQL = l_textBox.Text
            End If
            ' Stripping comments first lets a leading comment line sit above a SELECT: "-- note"
            ' plus a line break plus "SELECT 1" leaves an empty first line, which FirstCharIndex
            ' skips.
            If My.Settings.StripSQLChars1 Then RemoveSingleLineComments(sSQL, "--")
            If My.Settings.StripSQLChars2 Then RemoveSingleLineComments(sSQL, "/*")

            btnSql.Enabled = False
            btnGo.Enabled = False
            btnRetrieveAll.Enabled = False
            btnRetrieveFirst100.Enabled = False
            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True

            ' The old result is released before the new query runs.
            Me.ClearCurrentDataSet()

            Dim dblTime As Double = DateAndTime.Timer
            ' The index of the first character that is not a space, CR or LF.
            nStart = FirstCharIndex(sSQL)
            ' SELECT is matched in any case: "  select * from t" gives index 2 and "SELECT".
            If nStart >= 0 AndAlso sSQL.Length >= nStart + 6 AndAlso sSQL.Substring(nStart, 6).ToUpper = "SELECT" Then
                bExecuteSelectSQL(sSQL, nRecordCount)
                ' A negative count means the error was already shown; the status and
                ' sLastSQLStatement then keep their values.
                If nRecordCount >= 0 Then
                    clsJALDANIX.SetStatus(Format(nRecordCount, "###,###,###,##0") & CStr(IIf(nRecordCount = 1, " Record", " Records")) & "  -  " & Format(DateAndTime.Timer - dblTime, "####0.000"))
                    sLastSQLStatement = sSQL
                End If
            ElseIf bExecuteBatchSQL(sSQL, nRecordCount) Then
                ' The status shows the count the database layer reports as affected by the batch.
                clsJALDANIX.SetStatus(Format(g_database.RecordsAffected, "###,###,###,##0") & " Records Affected  -  " & Format(DateAndTime.Timer - dblTime, "####0.000"))
            End If

            l_textBox.Focus()

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnGo_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Finally
            btnSql.Enabled = True
            btnGo.Enabled = True
            btnRetrieveAll.Enabled = True
            btnRetrieveFirst100.Enabled = True

            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Drops everything from a_marker to the end of each line.
    ''' </summary>
    Private Sub RemoveSingleLineComments(ByRef a_sql As String, ByVal a_marker As String)
        ' Split on LF, so a comment ends at the line break and the CR before it is cut off with
        ' it.
        Dim l_lines() As String = a_sql.Split(ControlChars.Lf)
        Dim l_pos As Integer

        For i As Integer = 0 To l_lines.Length - 1
            l_pos = l_lines(i).IndexOf(a_marker)
            If l_pos >= 0 Then l_lines(i) = l_lines(i).Substring(0, l_pos)
        Next
        a_sql = String.Join(ControlChars.Lf, l_lines)
    End Sub

    ''' <summary>
    ''' Reads every row of the chosen table.
    ''' </summary>
    Private Sub btnRetrieveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieveAll.Click
        Try
            SelectDataFromTable(cboTables.Text, True)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnRetrieveAll_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' The SQL builder opens only when a tab is open.
    ''' </summary>
    Private Sub btnSql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSql.Click
        Try
            If GetCurrentTextBox() Is Nothing Then Exit Sub
            Dim frm As New frmSqlBuilder()
            frm.ShowDialog(Me)
            frm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnSql_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

End Class
