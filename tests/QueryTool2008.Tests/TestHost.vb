Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program on one UI thread, as its users run it, and answers the modal dialogs it shows.
''' The settings database and My.Settings live in a temporary LocalApplicationData folder.
''' </summary>
Public Module TestHost

    Private ReadOnly m_queue As New BlockingCollection(Of Action)
    Private ReadOnly m_answers As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private m_thread As Thread
    Private m_timer As System.Windows.Forms.Timer
    Private m_unansweredSince As Date = Date.MaxValue

    ''' <summary>The temporary LocalApplicationData folder.</summary>
    Public DataFolder As String
    ''' <summary>Texts of dialogs that no test answered; they were closed after a few seconds.</summary>
    Public ReadOnly UnexpectedDialogs As New List(Of String)
    Public ReadOnly PgPort As String = If(Environment.GetEnvironmentVariable("QT2008_PG_PORT"), "54329")

    ''' <summary>
    ''' Runs a_action on the UI thread and waits for it.
    ''' </summary>
    Public Sub Run(ByVal a_action As Action)
        Dim l_error As Exception = Nothing
        Dim l_done As New ManualResetEventSlim()

        SyncLock m_queue
            If m_thread Is Nothing Then
                DataFolder = IO.Path.Combine(IO.Path.GetTempPath(), "qt2008-tests-" & Guid.NewGuid.ToString("N"))
                IO.Directory.CreateDirectory(DataFolder)
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", DataFolder)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", DataFolder)
                m_thread = New Thread(AddressOf UiLoop)
                m_thread.SetApartmentState(ApartmentState.STA)
                m_thread.IsBackground = True
                m_thread.Start()
            End If
        End SyncLock
        m_queue.Add(Sub()
                        Try
                            a_action()
                        Catch ex As Exception
                            l_error = ex
                        End Try
                        l_done.Set()
                    End Sub)
        If Not l_done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The UI action did not end.")
        If l_error IsNot Nothing Then Throw New Exception(l_error.Message, l_error)
    End Sub

    Private Sub UiLoop()
        m_timer = New System.Windows.Forms.Timer()
        m_timer.Interval = 50
        AddHandler m_timer.Tick, AddressOf AnswerDialogs
        m_timer.Start()
        For Each l_action As Action In m_queue.GetConsumingEnumerable()
            l_action()
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Answers the next modal form whose type name is a_typeName (MessageBoxForm for a MsgBox).
    ''' </summary>
    Public Sub Answer(ByVal a_typeName As String, ByVal a_answer As Action(Of Form))
        SyncLock m_answers
            m_answers.Add(New KeyValuePair(Of String, Action(Of Form))(a_typeName, a_answer))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Answers the next MsgBox with a_result and hands its text to a_text.
    ''' </summary>
    Public Sub AnswerMessageBox(ByVal a_result As DialogResult, Optional ByVal a_text As Action(Of String) = Nothing)
        Answer("MessageBoxForm", Sub(f)
                                     If a_text IsNot Nothing Then a_text(DialogText(f))
                                     f.DialogResult = a_result
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Answers the next error, warning or information dialog and hands its text to a_text.
    ''' </summary>
    Public Sub AnswerError(Optional ByVal a_text As Action(Of String) = Nothing)
        Answer("frmError", Sub(f)
                               If a_text IsNot Nothing Then a_text(CType(f, frmError).txtError.Text)
                               CType(f, frmError).btnOK.PerformClick()
                           End Sub)
    End Sub

    Private Function DialogText(ByVal a_form As Form) As String
        Dim l_field = a_form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If l_field IsNot Nothing Then Return CStr(l_field.GetValue(a_form))
        Return a_form.Text
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_open As New List(Of Form)
        For Each l_form As Form In Application.OpenForms
            If l_form.Visible AndAlso l_form.Modal Then l_open.Add(l_form)
        Next
        If l_open.Count = 0 Then
            m_unansweredSince = Date.MaxValue
            Exit Sub
        End If
        Dim l_top As Form = l_open(l_open.Count - 1)
        Dim l_answer As Action(Of Form) = Nothing
        SyncLock m_answers
            For i As Integer = 0 To m_answers.Count - 1
                If m_answers(i).Key = l_top.GetType().Name Then
                    l_answer = m_answers(i).Value
                    m_answers.RemoveAt(i)
                    Exit For
                End If
            Next
        End SyncLock
        If l_answer IsNot Nothing Then
            m_unansweredSince = Date.MaxValue
            m_timer.Stop()
            Try
                l_answer(l_top)
            Finally
                m_timer.Start()
            End Try
        ElseIf m_unansweredSince = Date.MaxValue Then
            m_unansweredSince = Now
        ElseIf (Now - m_unansweredSince).TotalSeconds > 5 Then
            m_unansweredSince = Date.MaxValue
            UnexpectedDialogs.Add(l_top.GetType().Name & ": " & If(TypeOf l_top Is frmError, CType(l_top, frmError).txtError.Text, DialogText(l_top)))
            l_top.DialogResult = DialogResult.Cancel
            l_top.Close()
        End If
    End Sub

    ''' <summary>
    ''' Starts the program once, as My.MyApplication does: frmMain, the trial dialog (Continue
    ''' Trial) and the connection list (closed).
    ''' </summary>
    Public Function MainForm() As frmMain
        Run(Sub()
                If g_frmMain Is Nothing Then
                    Answer("frmRegister", Sub(f) CType(f, frmRegister).btnCancel.PerformClick())
                    Answer("frmConnections", Sub(f) f.Close())
                    Dim l_form As New frmMain()
                    l_form.Show()
                    Application.DoEvents()
                End If
            End Sub)
        Return g_frmMain
    End Function

    ''' <summary>
    ''' Saves a connection in the settings database and connects to it through the program.
    ''' </summary>
    Public Sub Connect(ByVal a_type As String, ByVal a_tabIndex As Integer, ByVal a_value As String, Optional ByVal a_database As String = "")
        Dim l_main As frmMain = MainForm()
        Run(Sub()
                Dim l_id As Long = g_connectionDb.GetNextSequence("connection_id")
                Using l_command = g_connectionDb.CreateCommand("INSERT INTO connections (connection_id, connection_description, database_type, connection_tab_index, server_name, database_name, use_custom_port, custom_port_number, windows_authentication, login_name, file_name, connection_string) " & _
                                                               "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, @p6, 0, 'postgres', @p4, @p4)", l_id, a_type & " test", a_type, a_tabIndex, a_value, a_database, PgPort)
                    l_command.ExecuteNonQuery()
                End Using
                Dim l_message As String = ""
                If Not l_main.ConnectToDatabase(l_id.ToString, l_message) Then Throw New Exception(l_message)
            End Sub)
    End Sub

    ''' <summary>
    ''' Connects to a new SQLite file holding the table items (id, name, price) with three rows.
    ''' </summary>
    Public Function ConnectSQLite() As String
        MainForm()
        Dim l_file As String = IO.Path.Combine(DataFolder, "data" & Guid.NewGuid.ToString("N") & ".db")
        Using l_connection As New Data.SQLite.SQLiteConnection("Data Source=" & l_file & ";Version=3;")
            l_connection.Open()
            Using l_command = l_connection.CreateCommand()
                l_command.CommandText = "CREATE TABLE items (id INTEGER PRIMARY KEY, name VARCHAR(50), price NUMERIC); CREATE TABLE other (x INTEGER); " & _
                                        "INSERT INTO items VALUES (1, 'apple', 1.5); INSERT INTO items VALUES (2, 'pear', 2); INSERT INTO items VALUES (3, 'plum', 3)"
                l_command.ExecuteNonQuery()
            End Using
        End Using
        Connect("SQLite", 1, l_file)
        Return l_file
    End Function

    ''' <summary>
    ''' The text of the current SQL tab; setting it types the SQL.
    ''' </summary>
    Public Property CurrentSql() As String
        Get
            Dim l_text As String = ""
            Run(Sub() l_text = g_frmMain.GetCurrentTextBox().Text)
            Return l_text
        End Get
        Set(ByVal value As String)
            Run(Sub() g_frmMain.GetCurrentTextBox().Text = value)
        End Set
    End Property

End Module
