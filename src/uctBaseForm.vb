''' <summary>
''' The base of every screen hosted in a dialog. The host raises PostOpen and FormDisplayed once it is
''' shown, and asks CanClose before it closes.
''' </summary>
Public Class uctBaseForm
    Inherits System.Windows.Forms.UserControl

#Region "Enumerations"

    Public Enum EditOpenModes
        None
        Add
        Edit
        Delete
    End Enum

#End Region

#Region "Event Declarations"

    Public Event FormDisplayed()
    Public Event PostOpen()
    Public Event EnableButtons(ByVal a_enabled As Boolean)

#End Region

#Region "Host Methods"

    ''' <summary>
    ''' Asked by the host form before it closes. The base never refuses.
    ''' </summary>
    Public Overridable ReadOnly Property CanClose() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub RaisePostOpen()
        Try
            RaiseEvent PostOpen()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "RaisePostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Sub RaiseFormDisplayed()
        Try
            RaiseEvent FormDisplayed()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "RaiseFormDisplayed", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Public Overridable Sub RaiseEnableButtons(ByVal a_enabled As Boolean)
        Try
            RaiseEvent EnableButtons(a_enabled)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "RaiseEnableButtons", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form hosting this control. The host's closing asks CanClose, which may still refuse.
    ''' </summary>
    Public Sub CloseForm()
        Dim frmHost As Form

        Try
            frmHost = Me.ParentForm
            If frmHost IsNot Nothing AndAlso Not frmHost.IsDisposed Then frmHost.Close()
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "CloseForm", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

#End Region

#Region "Control Helpers"

    ''' <summary>
    ''' Blanks every text box, combo box and check box on this control, skipping the named controls
    ''' and whatever they contain. Radio buttons are left as they are.
    ''' </summary>
    Protected Sub ClearAllControls(ByVal ParamArray a_skipControlNames() As String)
        ClearAllControls(Me, a_skipControlNames)
    End Sub

    ''' <summary>
    ''' As above, for the controls inside a_container, e.g. a tab page that is not currently shown.
    ''' </summary>
    Protected Sub ClearAllControls(ByVal a_container As Control, ByVal ParamArray a_skipControlNames() As String)
        Try
            For Each ctl As Control In a_container.Controls
                If Not IsSkipped(ctl, a_skipControlNames) Then
                    If TypeOf ctl Is TextBoxBase Then
                        ctl.Text = ""
                    ElseIf TypeOf ctl Is ComboBox Then
                        DirectCast(ctl, ComboBox).SelectedIndex = -1
                        If DirectCast(ctl, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then ctl.Text = ""
                    ElseIf TypeOf ctl Is CheckBox Then
                        DirectCast(ctl, CheckBox).Checked = False
                    ElseIf ctl.HasChildren AndAlso Not TypeOf ctl Is UpDownBase AndAlso Not TypeOf ctl Is DataGridView Then
                        ' The text box inside an up-down control or a grid is not a field of its own.
                        ClearAllControls(ctl, a_skipControlNames)
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ClearAllControls", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try
    End Sub

    Private Function IsSkipped(ByVal a_control As Control, ByVal a_skipControlNames() As String) As Boolean
        If a_skipControlNames Is Nothing OrElse a_control.Name = "" Then Return False
        For Each sName As String In a_skipControlNames
            If String.Equals(sName, a_control.Name, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Runs a_sql and copies row 0 into the controls named by a three-letter prefix and the column
    ''' name (txtConnection_ID for connection_id, also cbo). a_database Nothing means
    ''' g_database. Returns False, with the error shown, when the query fails or finds no row.
    ''' </summary>
    Protected Function FillFromSQL(ByVal a_sql As String, ByRef a_dataResult As clsDataResult, ByVal a_database As clsDatabase) As Boolean
        Dim iColumn As Integer
        Dim sValue As String
        Dim ctl As Control

        Try
            If a_database Is Nothing Then a_database = modApplication.g_database

            If a_database.GetDataResult(a_sql, a_dataResult) < 0 Then
                a_database.ShowLastError(Me.Name, "FillFromSQL", "")
                Return False
            End If
            If a_dataResult.RowCount < 1 Then
                ErrorHandlerPrivate(Nothing, "FillFromSQL", True, "The record could not be found. It may have been deleted.", clsJALDANIX.ErrorModes.ErrorMode, "")
                Return False
            End If

            For iColumn = 0 To a_dataResult.ColumnCount - 1
                sValue = a_dataResult.Item(0, iColumn)
                For Each sPrefix As String In New String() {"txt", "cbo"}
                    ctl = FindNamedControl(sPrefix & a_dataResult.ColumnName(iColumn))
                    If TypeOf ctl Is TextBoxBase Then
                        ctl.Text = sValue
                    ElseIf TypeOf ctl Is ComboBox Then
                        SetComboBox(DirectCast(ctl, ComboBox), sValue)
                    End If
                Next
            Next

            Return True
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FillFromSQL", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a_sql again and compares it with a_originalDataResult through clsDataResult.HasChanged,
    ''' which fills the ByRef outputs with the first difference. A failed read, a missing record or an
    ''' error counts as changed, so the caller reloads instead of overwriting.
    ''' </summary>
    Protected Function HasDataResultChanged(ByVal a_originalDataResult As clsDataResult, ByVal a_sql As String, _
                ByRef a_changedColumnName As String, ByRef a_originalColumnValue As String, _
                ByRef a_currentColumnValue As String, ByRef a_changedRowNumber As Integer, _
                ByVal a_database As clsDatabase) As Boolean
        Dim drCurrent As clsDataResult = Nothing

        Try
            If a_database Is Nothing Then a_database = modApplication.g_database

            If a_database.GetDataResult(a_sql, drCurrent) < 0 Then
                a_database.ShowLastError(Me.Name, "HasDataResultChanged", "")
                Return True
            End If
            ' A record deleted (or duplicated) since it was read is a change, not an error.
            If a_originalDataResult IsNot Nothing AndAlso drCurrent.RowCount <> a_originalDataResult.RowCount Then
                Return True
            End If

            Return drCurrent.HasChanged(a_originalDataResult, a_changedColumnName, a_originalColumnValue, a_currentColumnValue, a_changedRowNumber)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "HasDataResultChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Looks the name up among the child controls, then among the control members the designer
    ''' declares, which also reach controls on tab pages currently taken out of their tab control.
    ''' </summary>
    Private Function FindNamedControl(ByVal a_name As String) As Control
        Dim found() As Control
        Dim prop As System.Reflection.PropertyInfo

        found = Me.Controls.Find(a_name, True)
        If found.Length > 0 Then Return found(0)

        Try
            prop = Me.GetType.GetProperty(a_name, System.Reflection.BindingFlags.Instance Or _
                        System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or _
                        System.Reflection.BindingFlags.IgnoreCase)
        Catch ex As System.Reflection.AmbiguousMatchException
            ' Two members differing only in case: neither is taken.
            Return Nothing
        End Try
        If prop IsNot Nothing AndAlso GetType(Control).IsAssignableFrom(prop.PropertyType) AndAlso _
                    prop.GetIndexParameters.Length = 0 Then
            Return DirectCast(prop.GetValue(Me, Nothing), Control)
        End If

        Return Nothing
    End Function

    Private Sub SetComboBox(ByVal a_comboBox As ComboBox, ByVal a_value As String)
        Dim iIndex As Integer = a_comboBox.FindStringExact(a_value)

        If iIndex >= 0 OrElse a_comboBox.DropDownStyle = ComboBoxStyle.DropDownList Then
            a_comboBox.SelectedIndex = iIndex
        Else
            a_comboBox.SelectedIndex = -1
            a_comboBox.Text = a_value
        End If
    End Sub

#End Region

#Region "Error Handling"

    Protected Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As clsJALDANIX.ErrorModes = clsJALDANIX.ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        clsJALDANIX.ErrorHandlerGlobal(a_ex, Me.Name & "." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub

#End Region

End Class
