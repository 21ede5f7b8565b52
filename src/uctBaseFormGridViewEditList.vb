''' <summary>
''' Pairs an edit form with a grid list and links them through events: selecting a grid row raises
''' EditRecord, and the Save, New, Delete and Close buttons raise SaveRecord, SetDefaults,
''' EditRecord and CloseParentForm, while the loading and saving are done by handlers outside the
''' class. State is shared through protected properties: EditListOpenMode tells whether the form is
''' adding, editing or deleting, EditRow holds the grid index being edited (-1 for none), and
''' DataChanged marks unsaved edits. A SaveRecord handler must set DataSaved before it returns,
''' because callers test it right after raising the event. CheckSave runs before New, Close and
''' CanClose and asks whether to save pending edits. After PostOpen the form starts in Add mode.
''' </summary>
Public Class uctBaseFormGridViewEditList

#Region "Event Declarations"

    Public Event SetButtons()
    Public Event SetDefaults()
    Public Event SaveRecord(ByVal a_addNew As Boolean)
    Public Event EditRecord()
    Public Event Retrieve()
    Public Event CloseParentForm()

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Grid index of the record loaded in the form, or -1 when none is loaded, as in Add mode;
    ''' SelectionChanged compares the current row against it.
    ''' </summary>
    Private m_editRow As Integer

    Private m_dataChanged As Boolean = False
    Private m_dataSaved As Boolean = False
    Private m_retrieving As Boolean = False
    ''' <summary>
    ''' True only while CheckSave reloads the record after a failed save, so EditRecord handlers can
    ''' tell that reload apart from a user's row change.
    ''' </summary>
    Private m_overrideEditProcessing As Boolean = False

    ''' <summary>
    ''' Stays None until PostOpen, so CheckSave prompts for nothing before the screen has opened.
    ''' </summary>
    Private m_editListOpenMode As uctBaseForm.EditOpenModes = uctBaseForm.EditOpenModes.None

#End Region

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Control Methods"

    Public Overrides ReadOnly Property CanClose() As Boolean
        Get
            Try

                ' Closing is refused while the Close button is disabled, for example during
                ' RaiseEnableButtons(False), or when the user cancels or a save fails in
                ' CheckSave.
                If Not btnClose.Enabled OrElse Not CheckSave() Then
                    Return False
                End If

                Return True

            Catch ex As Exception
                Me.ErrorHandlerPrivate(ex, "Closing", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
                ' An error while checking blocks the close, which keeps unsaved data.
                Return False
            End Try
        End Get
    End Property

    Protected Overridable Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Try

            If CheckSave() Then
                ' Handlers get CloseParentForm before CloseForm runs, and only after pending edits
                ' were saved or discarded.
                RaiseEvent CloseParentForm()
                Me.CloseForm()
            End If

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "btnClose_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Overridable Sub btnSave_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles btnSave.Click

        RaiseSaveRecord(True)

    End Sub

    Private Sub uct_FormDisplayed() Handles MyBase.FormDisplayed

        Try

            ' Enter on the host form triggers Save, and Esc triggers Close. Setting CancelButton gives
            ' btnClose the DialogResult Cancel, which would close a modal host past CheckSave.
            Me.ParentForm.AcceptButton = btnSave
            Me.ParentForm.CancelButton = btnClose
            btnClose.DialogResult = DialogResult.None

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "FormDisplayed", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Public Overrides Sub RaiseEnableButtons(ByVal a_enabled As Boolean)

        Try

            ' Delete is enabled here along with the other buttons, and RaiseSetButtons may then
            ' turn it off again depending on the mode.
            btnNew.Enabled = a_enabled
            btnSave.Enabled = a_enabled
            btnDelete.Enabled = a_enabled
            btnClose.Enabled = a_enabled

            MyBase.RaiseEnableButtons(a_enabled)

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "EnableButtons", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Private Sub uct_PostOpen() Handles MyBase.PostOpen

        Try

            ' After opening, the screen starts in Add mode with defaults filled in, and no row
            ' is being edited, so a click on any row loads it.
            Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add
            Me.EditRow = -1
            RaiseEvent SetDefaults()

            RaiseEnableButtons(True)
            RaiseSetButtons()

            clsJALDANIX.UseWaitCursor = False

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "PostOpen", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Overridable Sub btnNew_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles btnNew.Click

        Try

            If Not CheckSave() Then Exit Sub

            Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add
            ' RetrievingData makes SelectionChanged ignore the deselect below, so clearing the
            ' selection does not load a record.
            Me.RetrievingData = True
            Me.EditRow = -1
            Me.DataChanged = False
            dgvMain.SelectRow(-1)
            Me.RetrievingData = False
            RaiseEvent SetDefaults()
            ' Clears any change flagged while SetDefaults filled in the controls, so a fresh Add
            ' form does not prompt to save.
            Me.DataChanged = False
            RaiseSetButtons()

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "btnNew_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Overridable Function CheckSave() As Boolean

        Try

            ' In None or Delete mode, and whenever DataChanged is False, nothing is asked and the
            ' result is True.
            If Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add OrElse _
                        Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit Then

                If Me.DataChanged Then

                    Select Case MsgBox("Save Changes?", _
                                        MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, _
                                        clsJALDANIX.GetAppTitle())

                        Case MsgBoxResult.Yes

                            ' False is passed here, while the Save button passes True.
                            RaiseSaveRecord(False)

                            ' if save error occurs, reselect current row to keep focus
                            If Not Me.DataSaved Then

                                If Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add Then
                                    dgvMain.SelectRow(-1)

                                ElseIf Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit Then
                                    ' Raised around the reload so EditRecord handlers can read
                                    ' OverrideEditProcessing as True while the failed record is
                                    ' restored with its row selected again.
                                    m_overrideEditProcessing = True
                                    CancelRowChange()
                                    RaiseEditRecord()
                                    m_overrideEditProcessing = False

                                End If

                                ' A successful save drops out of the Select and returns True
                                ' below, so the pending action goes ahead.
                                Return False

                            End If

                        Case MsgBoxResult.No
                            Me.DataChanged = False

                            Return True

                        ' Cancel restores the grid selection to the record being edited, or clears
                        ' it in Add mode, and blocks the action.
                        Case MsgBoxResult.Cancel

                            If Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit Then
                                dgvMain.SelectRow(Me.EditRow)

                            ElseIf Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add Then
                                dgvMain.SelectRow(-1)

                            End If

                            Return False

                    End Select

                End If

            End If

            Return True

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "CheckSave", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
            Return False
        End Try

    End Function

    Protected Overridable Sub btnDelete_Click(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles btnDelete.Click

        Try

            If MsgBox("Delete the current record?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                        "Delete Record") = MsgBoxResult.Yes Then

                ' Delete mode is set before SaveRecord is raised, so the save handler can tell a
                ' deletion from a save.
                Me.EditListOpenMode = uctBaseForm.EditOpenModes.Delete
                RaiseSaveRecord(False)

                If Not Me.DataSaved Then
                    ' A failed delete puts the form back in Edit mode so the record stays
                    ' editable, and a successful one raises EditRecord so handlers can refresh the
                    ' form.
                    Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit
                Else
                    RaiseEvent EditRecord()
                End If

            End If

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "btnDelete_Click", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Overridable Sub dgvMain_SelectionChanged(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles dgvMain.SelectionChanged

        ' A Static local in an instance method is kept per instance; it blocks reentry if an
        ' EditRecord handler changes the selection, and Finally resets it even after an error.
        Static blnBusy As Boolean

        If blnBusy Then Exit Sub
        blnBusy = True

        Try

            ' If grid row is the same, do not do anything.
            If dgvMain.CurrentRowNumber >= 0 AndAlso Not Me.RetrievingData AndAlso _
                        dgvMain.CurrentRowNumber <> Me.EditRow Then

                RaiseEvent EditRecord()

            End If

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "uclvmain_SelectedIndexChanged", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")

        Finally
            blnBusy = False

        End Try

    End Sub

    Private Sub dgvMain_Sorted(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles dgvMain.Sorted

        Try

            ' Sorting can move the edited record to a new index, so EditRow takes the grid's
            ' current row (for example 2 becomes 7), and SelectionChanged will not treat it as a
            ' new choice.
            If EditRow >= 0 Then
                dgvMain.EnsureRowVisible(dgvMain.CurrentRowNumber)
                EditRow = dgvMain.CurrentRowNumber
            End If

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "dgvMain_Sorted", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Overridable Sub CancelRowChange()

        Try

            If Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add OrElse _
                                Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit Then

                ' Example: in Edit mode with EditRow 3, if the grid moved to row 5 or to no row,
                ' row 3 is selected again; in Add mode the selection is cleared to -1.
                If dgvMain.CurrentRowNumber < 0 OrElse _
                            dgvMain.CurrentRowNumber <> Me.EditRow Then

                    ' IIf evaluates both arguments and returns Object, hence the CInt.
                    dgvMain.SelectRow(CInt(IIf(Me.EditListOpenMode = uctBaseForm.EditOpenModes.Add, _
                                -1, Me.EditRow)))

                End If

            End If

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "CancelRowChange", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    Protected Sub RaiseSetButtons()

        Try
            ' Delete is available only while an existing record is being edited, and handlers of
            ' SetButtons can then adjust the other buttons.
            If Me.EditListOpenMode = uctBaseForm.EditOpenModes.Edit Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If

            RaiseEvent SetButtons()

        Catch ex As Exception
            Me.ErrorHandlerPrivate(ex, "SetButtons", True, "", clsJALDANIX.ErrorModes.ErrorMode, "")
        End Try

    End Sub

    ''' <summary>
    ''' A VB event can be raised only inside its declaring class, so these protected wrappers let
    ''' derived classes raise SaveRecord, EditRecord and Retrieve.
    ''' </summary>
    Protected Sub RaiseSaveRecord(ByVal bAddNew As Boolean)
        RaiseEvent SaveRecord(bAddNew)
    End Sub

    Protected Sub RaiseEditRecord()
        RaiseEvent EditRecord()
    End Sub

    Protected Sub RaiseRetrieve()
        RaiseEvent Retrieve()
    End Sub

#End Region

#Region " Properties "

    Protected Property EditListOpenMode() As uctBaseForm.EditOpenModes
        Get
            Return m_editListOpenMode
        End Get
        Set(ByVal value As uctBaseForm.EditOpenModes)
            m_editListOpenMode = value
        End Set
    End Property

    Protected Property EditRow() As Integer
        Get
            Return Me.m_editRow
        End Get
        Set(ByVal Value As Integer)
            Me.m_editRow = Value
        End Set
    End Property

    Protected Property DataChanged() As Boolean
        Get
            Return Me.m_dataChanged
        End Get
        Set(ByVal Value As Boolean)
            Me.m_dataChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by CheckSave and btnDelete_Click right after raising SaveRecord, so its value must come
    ''' from that save.
    ''' </summary>
    Protected Property DataSaved() As Boolean
        Get
            Return Me.m_dataSaved
        End Get
        Set(ByVal Value As Boolean)
            Me.m_dataSaved = Value
        End Set
    End Property

    ''' <summary>
    ''' While True, grid selection changes do not raise EditRecord.
    ''' </summary>
    Protected Property RetrievingData() As Boolean
        Get
            Return Me.m_retrieving
        End Get
        Set(ByVal Value As Boolean)
            Me.m_retrieving = Value
        End Set
    End Property

    Protected ReadOnly Property OverrideEditProcessing() As Boolean
        Get
            Return Me.m_overrideEditProcessing
        End Get
    End Property

#End Region

End Class
