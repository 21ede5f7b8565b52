Partial Public Class frmMain
    Inherits frmBase

    Friend WithEvents tsbConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgMain As System.Windows.Forms.DataGrid

    'the datatable used to updated the database
    Private fobjDataTable As System.Data.DataTable
    Private sLastSQLStatement As String
    Private fnCellRow As Integer
    Private m_slidingTabs As Boolean

#Region " Execute SQL "
    Friend Sub ClearCurrentDataSet()
        'this will allow for garbage collection
        '--------------------------------------
        Try

            If Not fobjDataTable Is Nothing Then fobjDataTable.Dispose()
            fobjDataTable = Nothing
            dgMain.DataSource = Nothing
            ' Reset to the first row of the fresh grid, to match the row-change check in
            ' dgMain_CurrentCellChanged.
            fnCellRow = 0
            If Not g_database Is Nothing Then g_database.ClearLastAdapter()

            clsJALDANIX.TriggerGarbageCollection(True)

            ' Cleared so an export after a failed or empty query does not reuse an older table
            ' name.
            sLastSQLStatement = ""

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ClearCurrentDataSet", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub

    ''' <summary>
    ''' Only LF, CR and space count as blank; a tab is returned as the first character. "CRLF + two
    ''' spaces + SELECT" gives 4. Empty or all-blank text gives the length, and an exception gives
    ''' -1.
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

            Return a_sql.Length
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FirstCharIndex", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Fills fobjDataTable and binds it to dgMain. With GridCellEditingEnabled on, the grid is
    ''' editable unless the database layer reports it read-only or the query failed.
    ''' </summary>
    Private Function bExecuteSelectSQL(ByRef sSQL As String, ByRef nRecordCount As Long) As Boolean
        'this will execute the select SQL Statement
        'this will return a datatable
        '--------------------------------------------
        Try
            Dim bIsReadOnly As Boolean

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
                    'format the column lengths
                    '--------------------------
                    FormatDataGridColumns(dgMain, fobjDataTable)

                    'this is the inital association between the datatable and the datagrid
                    '---------------------------------------------------------------------
                    dgMain.SetDataBinding(fobjDataTable, "")
                End If

                dgMain.ReadOnly = bIsReadOnly

            Else
                dgMain.ReadOnly = True
                nRecordCount = g_database.GetDataTable(sSQL, fobjDataTable)

                If nRecordCount < 0 Then
                    g_database.ShowLastError(Me.Name, "bExecuteSelectSQL", "")
                    'there has been an error that should have been reported
                Else
                    'format the column lengths
                    '--------------------------
                    FormatDataGridColumns(dgMain, fobjDataTable)

                    'this is the inital association between the datatable and the datagrid
                    '---------------------------------------------------------------------
                    dgMain.DataSource = fobjDataTable
                End If
            End If

            ' True only means no exception was thrown. A database error still returns True with
            ' nRecordCount below zero, so callers must check the count rather than this result.
            Return True

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "bExecuteSelectSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Statements are split on SQLSeparatorText. With UseDBTransactions on, they commit together or
    ''' are rolled back together.
    ''' </summary>
    Private Function bExecuteBatchSQL(ByRef sSQL As String, ByRef nRecordCount As Long) As Boolean
        'for access allow the transactions to be deactivated because it is not supported
        '-------------------------------------------------------------------------------
        Try
            Dim i As Integer
            Dim sStatements() As String

            'There is no need to execute in batches when there is no return
            '---------------------------------------------------------------

            If sSQL.IndexOf(My.Settings.SQLSeparatorText) < 0 Then
                ' SQL with no separator runs as one call outside any transaction, even when
                ' UseDBTransactions is on.
                If Not g_database.ExecuteSQL(sSQL) Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
                Return True
            End If

            If My.Settings.UseDBTransactions Then
                If Not g_database.StartTransaction() Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
            End If

            sStatements = Split(sSQL, My.Settings.SQLSeparatorText)
            For i = 0 To sStatements.GetUpperBound(0)
                ' Empty pieces are skipped. Splitting "a;b;" on ";" gives "a", "b" and "", and the
                ' trailing separator would otherwise send an empty statement.
                If sStatements(i).Trim <> "" AndAlso Not g_database.ExecuteSQL(sStatements(i)) Then
                    g_database.ShowLastError(Me.Name, "bExecuteBatchSQL", "")
                    'there has been an error that should have been reported
                    Return False
                End If
            Next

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
                g_database.RollbackTransaction(True)
            End If

            ErrorHandlerPrivate(ex, "bExecuteBatchSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        Finally
            ' Any early Return between StartTransaction and CommitTransaction leaves the
            ' transaction open. This rolls it back, so statements that ran before a failing one
            ' are not left pending on the connection.
            If g_database.InTransaction Then g_database.RollbackTransaction(True)
        End Try
    End Function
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

                    ' DateTime columns get a fixed month-first, 24-hour format only when
                    ' FormatDateTimeFields is set. Other columns use the default format.
                    If a_dataTable.Columns(i).DataType.Name = "DateTime" AndAlso My.Settings.FormatDateTimeFields Then
                        objTextBoxColumn.Format = "MM/dd/yyyy HH:mm:ss"
                    Else
                        objTextBoxColumn.Format = ""
                    End If

                    objTextBoxColumn.Width = 115
                    objTableStyle.GridColumnStyles.Add(objTextBoxColumn)
                Next i

                ' A grid cannot hold two table styles with the same MappingName, so the previous
                ' style is removed before the new one is added.
                a_dataGrid.TableStyles.Clear()
                a_dataGrid.TableStyles.Add(objTableStyle)

            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormatDataGridColumns", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub
    Private Sub SelectDataFromTable(ByVal a_tableName As String, ByVal a_selectAll As Boolean)
        Dim nRecordCount As Long

        Try
            SaveTabData()

            If String.IsNullOrEmpty(a_tableName) Then
                clsJALDANIX.SetStatus("Please select a table from the ComboBox.")
                Exit Sub
            End If

            btnSql.Enabled = False
            btnGo.Enabled = False
            btnRetrieveAll.Enabled = False
            btnRetrieveFirst100.Enabled = False

            ' Lets the disabled buttons repaint before the query blocks the UI thread.
            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True

            SaveTabData()

            Me.ClearCurrentDataSet()

            Dim dblTime As Double = Timer
            Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
            Dim sSQL As String = ""

            If a_selectAll Then
                ' The table name is placed into the SQL exactly as typed in the combo box, so any
                ' quoting the database needs must already be in it.
                sSQL = "SELECT * FROM " & a_tableName
            Else
                ' PostgreSQL and SQLite take LIMIT. Every other database type is given TOP syntax.
                Select Case g_database.DatabaseType
                    Case clsDatabase.DatabaseTypes.PostgreSql,
                        clsDatabase.DatabaseTypes.SQLite
                        sSQL = "SELECT * FROM " & a_tableName & " LIMIT 100"
                    Case Else
                        sSQL = "SELECT TOP 100 * FROM " & a_tableName
                End Select
            End If


            bExecuteSelectSQL(sSQL, nRecordCount)

            ' A zero or negative count leaves sLastSQLStatement as the "" set in
            ' ClearCurrentDataSet. A later SQL export then names the table "<Unknown>".
            If nRecordCount > 0 Then

                Dim sSuffix As String
                sSuffix = " Record"
                If nRecordCount > 1 Then sSuffix = " Records"

                ' The count is grouped and the time has three decimals, so 1234 rows in a quarter
                ' second shows "1,234 Records  -  0.250".
                clsJALDANIX.SetStatus(Format(nRecordCount, "###,###,###,##0") & sSuffix & "  -  " & Format(Timer - dblTime, "####0.000"))

                ' Remembered so the SQL export can take the table name from this statement.
                sLastSQLStatement = sSQL
            End If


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

    Private Sub btnRetrieveFirst100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieveFirst100.Click
        'Get the first 100 records for a table
        '-------------------------------------
        Try
            SelectDataFromTable(cboTables.Text, False)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "btnRetrieveFirst100_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub dgMain_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'this will check if there is a change in the data.
        'if changes are pending then the changes will be processed
        '--------------------------------------------------------
        Try
            ' Pending edits are pushed only when the current row changes, not on every cell move.
            ' fnCellRow starts at 0 after ClearCurrentDataSet, so edits to the first row are sent
            ' when the user leaves it.
            If fobjDataTable Is Nothing OrElse fnCellRow = dgMain.CurrentRowIndex Then Exit Sub

            ' GetChanges returns Nothing when no row is added, changed or deleted, so an unchanged
            ' table makes no database call.
            If Not fobjDataTable.GetChanges() Is Nothing Then g_database.UpdateDataTable(fobjDataTable)
            fnCellRow = dgMain.CurrentRowIndex

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "dgMain_CurrentCellChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        End Try
    End Sub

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
                sPath = My.Settings.LastPath
                If sPath = "" Then sPath = clsFile.MyDocumentsDirectory()

                If nDelimiterType = DelimiterType.SQLDelimited Then
                    sFileName = clsFile.GetSaveFileName(sPath, "", "sql", "SQL Files (*.sql)|*.sql|All files (*.*)|*.*", Me)
                Else
                    sFileName = clsFile.GetSaveFileName(sPath, "", "txt", "Text Files (*.txt)|*.txt|All files (*.*)|*.*", Me)
                End If

                ' An empty name means the dialog was cancelled. The Finally block still resets the
                ' wait cursor.
                If sFileName = "" Then Exit Sub
                ' Overwrites any existing file and writes in the system's default ANSI code page,
                ' not UTF-8.
                objStreamWriter = New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.Default)
            End If

            clsJALDANIX.DoEvents()
            clsJALDANIX.UseWaitCursor = True

            'set up the default header if it is being used
            '----------------------------------
            If nDelimiterType = DelimiterType.SQLDelimited Then
                ' The header is built once and put before every row. For columns Id and Name of
                ' table Orders it is "INSERT INTO Orders (Id, Name)" followed by CRLF and "VALUES
                ' (".
                sHeader = "INSERT INTO " & sGetSQLTableName(sLastSQLStatement) & " ("

                'add the field names
                '-------------------
                For nStartField = 0 To fobjDataTable.Columns.Count - 1
                    If fobjDataTable.Columns(nStartField).ToString = "" Then
                        MsgBox("A blank column name was found.  When exporting to a SQL Statement all column names must have a name.  Please update your SQL Statement and try again.", MsgBoxStyle.Information, "Export Warning")
                        ' The file may already be created by this point. The Finally block still
                        ' closes the writer and resets the wait cursor.
                        Exit Sub
                    End If
                    sHeader = sHeader & fobjDataTable.Columns(nStartField).ToString & ", "
                Next nStartField
                sHeader = sHeader.Substring(0, sHeader.Length - 2) + ")" & vbCrLf & "VALUES ("

            ElseIf My.Settings.ExportColumnNames Then
                'add the field names when using a delimited file
                '---------------------------------------------
                objStringBuilder.Length = 0
                For nStartField = 0 To fobjDataTable.Columns.Count - 1
                    AppendLineValue(objStringBuilder, fobjDataTable.Columns.Item(nStartField).ToString(), nDelimiterType, "String")
                Next
                ' Drops the delimiter left after the last column name.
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
                ' Drops the delimiter after the last field. In SQL output this is the comma that
                ' would otherwise come before the closing parenthesis.
                objStringBuilder.Length -= 1

                'add the last field to the string.  This dataset will not contain a comma
                '------------------------------------------------------------------------
                If nDelimiterType = DelimiterType.SQLDelimited Then
                    objStringBuilder.Append(")")
                    ' Each INSERT ends with the same SQLSeparatorText that bExecuteBatchSQL splits
                    ' on, so an exported file can be run back as one batch.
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
                ' nRecordCount holds the last row index, so the count shown is nRecordCount + 1.
                ' An empty table gives -1 here, the loop does not run, and 0 is reported.
                MsgBox(Format(nRecordCount + 1, "###,###,###,##0") & " records copied to the clipboard.", MsgBoxStyle.Information, g_appTitle)
            Else
                If Not objStreamWriter Is Nothing Then
                    ' The writer is closed before the message, so the file is complete when the
                    ' user is told. Setting it to Nothing stops the Finally block from closing it
                    ' twice.
                    objStreamWriter.Close()
                    objStreamWriter = Nothing
                End If

                MsgBox("Exported " & Format(nRecordCount + 1, "###,###,###,##0") & " records to " & sFileName & ".", MsgBoxStyle.Information, g_appTitle)
            End If

        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ExportData", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Finally
            Try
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

    Private Function sGetSQLTableName(ByVal sSQL As String) As String
        Dim nStartPos As Integer
        Dim nEndPos As Integer
        Dim nPos As Integer

        Try
            If My.Settings.StripSQLChars1 Then RemoveSingleLineComments(sSQL, "--")
            If My.Settings.StripSQLChars2 Then RemoveSingleLineComments(sSQL, "/*")

            'replace the cr/lf with a space and tabs and multiple spaces
            '-----------------------------------------------------------
            sSQL = sSQL.Replace(vbCrLf, " ")
            sSQL = sSQL.Replace(vbTab, " ")

            ' One Replace pass only halves runs of spaces: five spaces become three, then two.
            ' Looping until no double space remains leaves single spaces, so the space search
            ' below finds the end of the name.
            nStartPos = sSQL.IndexOf("  ")
            While nStartPos >= 0
                sSQL = sSQL.Replace("  ", " ")
                nStartPos = sSQL.IndexOf("  ")
            End While

            'assign the end positions to the length of the string.  This will be replaced 
            'by a value of less than the length of the string has been loaded
            '---------------------------------------------------------------------------
            nStartPos = sSQL.ToUpper.IndexOf(" FROM ") + 6
            nEndPos = sSQL.Length

            ' The table name ends at the first space or comma after FROM, or at the end of the
            ' text. "SELECT * FROM Orders, Items" gives "Orders". ToUpper is used only to find
            ' FROM, so the name keeps its original case.
            nPos = sSQL.IndexOf(" ", nStartPos)
            If nPos >= 0 AndAlso nPos < nEndPos Then nEndPos = nPos

            nPos = sSQL.IndexOf(",", nStartPos)
            If nPos >= 0 AndAlso nPos < nEndPos Then nEndPos = nPos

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
    ''' Every branch that completes appends exactly one trailing comma or tab. Callers remove it
    ''' with Length -= 1, so a branch that adds no delimiter would cut the last character of the
    ''' value.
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
                ' In SQL output a null becomes the NULL keyword, unquoted. In comma and tab output
                ' it becomes an empty value.
                If nDelimiterType = DelimiterType.SQLDelimited Then
                    strStringBuilder.Append("NULL,")
                    Exit Sub
                Else
                    strTemp = ""
                End If
            Else
                strTemp = CStr(objValue)
            End If

            If nDelimiterType = DelimiterType.CommaDelimited Then
                strStringBuilder.Append(""""c)
                strStringBuilder.Append(strTemp)
                strStringBuilder.Append(""""c)
                strStringBuilder.Append(","c)
            ElseIf nDelimiterType = DelimiterType.TabDelimited Then
                strStringBuilder.Append(strTemp)
                strStringBuilder.Append(vbTab)
            Else
                Select Case sDataType
                    Case "String"
                        strStringBuilder.Append(g_database.AddQuotes(strTemp))
                    Case "Date", "DateTime"
                        strStringBuilder.Append(g_database.GetDateTime(strTemp))
                    ' Boolean and bit values are written as the quoted text '1' or '0', not as
                    ' TRUE or FALSE.
                    Case "Boolean", "Bit"
                        If clsJALDANIX.ValBoolean(strTemp) Then
                            strStringBuilder.Append("'1'")
                        Else
                            strStringBuilder.Append("'0'")
                        End If
                    ' Any other type is written unquoted, as CStr gives it.
                    Case Else
                        strStringBuilder.Append(CStr(objValue))
                End Select
                strStringBuilder.Append(","c)
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "AppendLineValue", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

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
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
        Try
            'if nothing was selected then exit
            '---------------------------------
            myTextEditorControl = GetCurrentTextBox()
            If myTextEditorControl Is Nothing Then Exit Sub

            ' The tab's Tag must hold a clsSQLTextboxTag. Any other value throws, and the Catch
            ' below reports it.
            Dim objTextBoxTag As clsSQLTextboxTag = DirectCast(myTextEditorControl.Tag, clsSQLTextboxTag)
            Dim sFileName As String = objTextBoxTag.FileName

            ' Saves in place only when the tab has a file name that still exists on disk. A new
            ' tab, or one whose file is gone, goes to Save As.
            If Not sFileName Is Nothing AndAlso sFileName <> "" AndAlso clsFile.FileExists(sFileName) Then
                clsFile.SaveDataToFile(sFileName, myTextEditorControl.Text, False)
                objTextBoxTag.IsFileModified = False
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


    Private Sub ConnectToAnotherDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToAnotherDatabaseToolStripMenuItem.Click
        Try
            Me.tsbConnect_Click(Me.tsbConnect, Nothing)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ConnectToAnotherDatabaseToolStripMenuItem_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub tabSQL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSQL.SelectedIndexChanged
        Dim myTextEditorControl As ICSharpCode.TextEditor.TextEditorControl
        Try
            myTextEditorControl = GetCurrentTextBox()
            If Not myTextEditorControl Is Nothing Then
                myTextEditorControl.Focus()
                ' While m_slidingTabs is set, only focus moves and the form title is left
                ' unchanged.
                If Not m_slidingTabs Then
                    SetFormText()
                End If
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "tabSQL_SelectedIndexChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuToolsRecordCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsRecordCount.Click
        Try
            SaveTabData()
            Dim myForm As New frmRecordCount
            myForm.ShowDialog(Me)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            myForm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuToolsRecordCount_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Sub mnuToolsBulkExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsBulkExecute.Click
        Try
            SaveTabData()
            Dim myForm As New frmBulkSqlExecute
            myForm.ShowDialog(Me)
            ' Disposed for the same reason, because ShowDialog does not dispose the form on close.
            myForm.Dispose()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "mnuToolsBulkExecute_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

End Class
