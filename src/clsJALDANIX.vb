' Gathers shared helpers for a Windows Forms application: error reporting, value and string
' conversion, text measuring and wrapping, resource loading, and business-day arithmetic. Most
' helpers catch their own exceptions, report them through ErrorHandlerPrivate and return a
' fallback value. ErrorHandlerPrivate puts the class name in front of the method name and passes
' everything to ErrorHandlerGlobal. ErrorHandlerGlobal builds a detailed text with GetVBError,
' logs it only in ErrorMode, and shows a shorter text through ShowErrorForm. The text-measuring
' helpers create hidden controls and their Graphics objects the first time they run, keep them in
' shared fields and reuse them. BusinessDays and AddBusinessDays both get holiday lists from
' AddUsaHolidays for every year they may touch.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.Collections.Specialized
Imports System.Text
Imports System.Text.RegularExpressions

Public Class clsJALDANIX

#Region "Enums"

#Region "ErrorModes"
    ''' <summary>
    ''' Puts "clsJALDANIX." in front of the method name so reports from this class show where they
    ''' came from, then passes every other argument to ErrorHandlerGlobal unchanged.
    ''' </summary>
    Private Shared Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMsg As String = "", Optional ByVal a_errorMode As ErrorModes = ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        ErrorHandlerGlobal(a_ex, "clsJALDANIX." & a_functionName, a_showError, a_additionalMsg, a_errorMode, a_title)
    End Sub
    ''' <summary>
    ''' ErrorHandlerGlobal logs a report only when its mode is ErrorMode. The mode is also passed to
    ''' the error form through SetMode.
    ''' </summary>
    Public Enum ErrorModes
        InformationMode
        WarningMode
        ErrorMode
    End Enum
#End Region
#End Region '/Enums/

#Region "Variables"

    ''' <summary>
    ''' Created on the first GetRandomInteger call and reused afterwards, so values come from one
    ''' seeded sequence rather than from a new Random each call.
    ''' </summary>
    Private Shared m_random As Random

    Private Shared m_initializeControl As Control  'Reusable item for GetWrappedText calculations
    Private Shared m_drawControl As Control  'Reusable item for GetStringArrayHeight calculations
    ''' <summary>
    ''' Graphics of m_initializeControl, used only by GetWrappedText.
    ''' </summary>
    Private Shared m_measureGraphics As Graphics
    ''' <summary>
    ''' A 1×1 bitmap created on first use by ScreenDPI and kept for later calls.
    ''' </summary>
    Private Shared m_graphicBitmap As Bitmap
    ''' <summary>
    ''' Graphics of m_drawControl, used only by GetStringArrayHeight.
    ''' </summary>
    Private Shared m_drawGraphics As Graphics

#End Region

#Region "App/Window Helpers"

    ''' <summary>
    ''' Does nothing if the main form is not set yet or the text is Nothing. An empty string is
    ''' replaced by the default "Ready..." status.
    ''' </summary>
    Public Shared Sub SetStatus(ByVal a_statusText As String)
        If g_frmMain IsNot Nothing AndAlso a_statusText IsNot Nothing Then
            If a_statusText.Length = 0 Then
                a_statusText = "Ready..."
            End If
            g_frmMain.SetStatus(a_statusText)
        End If
    End Sub

#Region "Structured Error Handling"
    ''' <summary>
    ''' Integer division by a variable holding zero throws DivideByZeroException. Nothing here
    ''' catches it, so calling this method always raises that exception to whatever handler is above
    ''' the caller.
    ''' </summary>
    Public Shared Sub UnhandledError()
        Dim l_zero As Integer = 0
        Dim l_result As Integer = 1 \ l_zero
    End Sub


    Public Shared Sub ErrorHandlerGlobal(ByRef a_exception As Exception, ByVal a_moduleName As String, Optional ByVal a_showError As Boolean = True, Optional ByVal a_additionalMessage As String = "", Optional ByVal a_errorMode As ErrorModes = ErrorModes.ErrorMode, Optional ByVal a_title As String = "")
        Try
            ' Resets the cursor before a dialog may be shown, so a wait cursor set by the failing
            ' code does not stay on.
            UseWaitCursor = False
            Dim l_errForLog As String
            Dim l_errText As String
            ' The additional message alone is used when there is no exception, or when the
            ' exception has no Source, such as one created but never thrown.
            If a_exception Is Nothing OrElse
               (a_additionalMessage <> "" AndAlso a_exception.Source Is Nothing) Then        'Additional logging
                l_errForLog = a_additionalMessage
                l_errText = a_additionalMessage
            Else
                l_errForLog = GetVBError(a_exception, a_moduleName) & CStr(IIf(a_additionalMessage = "", "", vbCrLf & a_additionalMessage))
                ' A report needs some text, so the module name is used when both the exception
                ' message and the extra message are empty.
                If a_exception.Message = "" And a_additionalMessage = "" Then
                    l_errText = "Unknown Error in " & a_moduleName
                Else
                    l_errText = a_exception.Message & CStr(IIf(a_additionalMessage = "", "", vbCrLf & a_additionalMessage))
                End If
            End If

            If a_errorMode = ErrorModes.ErrorMode Then LogError(l_errForLog)

            If a_showError Then ShowErrorForm(l_errText, a_moduleName, a_title, a_errorMode)
        Catch ex As Exception
            LogError("Error in ErrorHandler:" & vbCrLf & ex.ToString)
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Error in ErrorHandler")
        End Try
    End Sub

    Public Shared Sub ShowErrorForm(ByVal a_errorText As String, ByVal a_moduleName As String, ByVal a_title As String, ByVal a_errorMode As ErrorModes)
        Try
            Dim l_frm As New frmError
            ' An explicit title wins. Otherwise the title is the application title with the module
            ' name in brackets.
            l_frm.Text = CStr(IIf(a_title <> "", a_title, GetAppTitle() & "  [" & a_moduleName & "]"))
            l_frm.txtError.Text = a_errorText
            ' Clearing the selection keeps the error text from appearing fully highlighted when
            ' the dialog opens.
            l_frm.txtError.SelectionStart = 0
            l_frm.txtError.SelectionLength = 0
            l_frm.SetMode(a_errorMode)
            ' With the main form available, the dialog is modal to it and centred over it.
            ' Otherwise it is centred on the screen.
            If g_frmMain IsNot Nothing Then       'main may not even be visible yet!
                l_frm.StartPosition = FormStartPosition.CenterParent
                l_frm.ShowDialog(g_frmMain)
            Else 'must be early in the startup process.
                l_frm.StartPosition = FormStartPosition.CenterScreen
                l_frm.ShowDialog()
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            l_frm.Dispose()
        Catch ex As Exception
            MsgBox("[ShowErrorForm]: " & ex.ToString & vbCrLf & vbCrLf & a_title & " [" & a_moduleName & "]: " & a_errorText, MsgBoxStyle.Exclamation, GetAppTitle())
        End Try
    End Sub

    ''' <summary>
    ''' Builds the text in the function's own return variable, line by line: the message without a
    ''' trailing carriage return, the module line, the source and the exception type.
    ''' </summary>
    Public Shared Function GetVBError(ByRef a_exception As Exception, ByVal a_module As String) As String
        Try
            GetVBError = ""
            GetVBError += If(a_exception.Message.EndsWith(vbCr), a_exception.Message.Substring(0, a_exception.Message.Length - 1), a_exception.Message) & vbCrLf
            If a_module <> "" Then GetVBError += "Error In " & a_module & vbCrLf
            ' Prefers the Source of the innermost (base) exception and falls back to the outer
            ' exception's Source when that is Nothing.
            GetVBError += "Source:" & CStr(IIf(a_exception.GetBaseException.Source Is Nothing, a_exception.Source, a_exception.GetBaseException.Source)) & " [" & a_exception.GetType.FullName & "]" & vbCrLf
            If Not a_exception.InnerException Is Nothing Then
                ' Recurses with an empty module name, so the "Error In" line appears only once
                ' while every nested exception adds its own block.
                GetVBError += vbCrLf & vbCrLf & "InnerException:" & vbCrLf & GetVBError(a_exception.InnerException, "")
            End If
        Catch ex As Exception
            GetVBError = "Error in GetVBError: " & ex.ToString
        End Try
    End Function
#End Region '/StructureErrorHandling/

    Public Shared Sub LogError(ByVal a_error As String)
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Processes pending window messages. Event handlers can therefore run inside the caller before
    ''' this returns.
    ''' </summary>
    Public Shared Sub DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Busy-waits instead of blocking the thread: every a_sleep milliseconds it pumps messages, so
    ''' the UI stays responsive during the wait. Timer counts seconds since midnight as a Double, so
    ''' fractional seconds work.
    ''' </summary>
    Public Shared Sub AppSleep(ByVal a_seconds As Single, Optional ByVal a_sleep As Integer = 5)
        Try
            Dim l_timer As Double = Microsoft.VisualBasic.DateAndTime.Timer
            Do While Math.Abs(Microsoft.VisualBasic.DateAndTime.Timer - l_timer) < a_seconds
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(a_sleep)
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the cursor for the current UI thread and makes sure it is visible. Callers pair True
    ''' and False, as OpenURL does in Try and Finally.
    ''' </summary>
    Public Shared WriteOnly Property UseWaitCursor() As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                Cursor.Current = Cursors.WaitCursor
            Else
                Cursor.Current = Cursors.Default
            End If
            Cursor.Show()
        End Set
    End Property

#End Region '/App/Window Helpers/

#Region "Value Conversion"
    ''' <summary>
    ''' IsNumeric filters out text that CInt would reject. Numeric input that is out of range, such
    ''' as "1e10", still throws on CInt and is caught, so either way the caller gets a_errorReturn.
    ''' CInt rounds halves to even: "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Shared Function ValInteger(ByVal a_value As Object, Optional ByVal a_errorReturn As Integer = 0) As Integer
        Try
            If IsNumeric(a_value) Then 'avoid error behavior of CInt
                Return CInt(a_value)
            Else
                Return a_errorReturn
            End If
        Catch ex As Exception
            Return a_errorReturn
        End Try
    End Function

    Shared Function ValLong(ByVal a_value As Object, Optional ByVal a_errorReturn As Long = 0) As Long
        Try
            If IsNumeric(a_value) Then
                Return CLng(a_value)
            Else
                Return a_errorReturn
            End If
        Catch ex As Exception
            Return a_errorReturn
        End Try
    End Function

    ''' <summary>
    ''' Val reads the leading numeric part and stops at the first character it cannot use. "12abc"
    ''' gives 12 and "abc" gives 0, not a_errorReturn, which is returned only if Val throws.
    ''' </summary>
    Shared Function ValNum(ByVal a_value As Object, Optional ByVal a_errorReturn As Double = 0) As Double
        Try
            Return Val(a_value)
        Catch ex As Exception
            Return a_errorReturn
        End Try
    End Function

    ''' <summary>
    ''' After trimming and upper-casing, any text starting with T, Y or X, or exactly "1" or "-1",
    ''' is True. So "yes", "true", "x" and " -1 " are True, while "0", "no" and empty text are
    ''' False.
    ''' </summary>
    Shared Function ValBoolean(ByVal a_value As String) As Boolean
        Try
            If a_value Is Nothing Then Return False
            a_value = a_value.Trim.ToUpper
            If a_value.StartsWith("T") OrElse
               a_value = "1" OrElse
               a_value.StartsWith("Y") OrElse
               a_value.StartsWith("X") OrElse
               a_value = "-1" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only values above the upper limits are clamped; zero or negative parts are not. Anything the
    ''' DateTime constructor still rejects, such as a month of 0 or day 31 in a 30-day month, is
    ''' caught and replaced by the fixed midnight value built in the Catch block.
    ''' </summary>
    Public Shared Function ValDateTime(ByVal a_year As Integer, ByVal a_month As Integer, ByVal a_day As Integer, ByVal a_hour As Integer, ByVal a_minute As Integer, ByVal a_second As Integer) As DateTime
        Try
            If a_year > 3000 Then a_year = 2000
            If a_month > 12 Then a_month = 12
            If a_day > 31 Then a_day = 31
            If a_hour > 23 Then a_hour = 23
            If a_minute > 59 Then a_minute = 59
            If a_second > 59 Then a_second = 59
            Dim l_dateTime As New DateTime(a_year, a_month, a_day, a_hour, a_minute, a_second)
            Return l_dateTime
        Catch ex As Exception
            Dim l_dateTime As New DateTime(2000, 1, 1, 0, 0, 0)
            Return l_dateTime
        End Try
    End Function

    ''' <summary>
    ''' Looks up a public instance property by name through reflection. A missing property, a
    ''' Nothing object or any failure while reading gives a_defaultValue.
    ''' </summary>
    Public Shared Function GetProperty(ByVal a_object As Object, ByVal a_propertyName As String, ByVal a_defaultValue As Object) As Object
        Try
            'get the indicated property value for a regular object
            Dim l_property As System.Reflection.PropertyInfo = a_object.GetType.GetProperty(a_propertyName)
            If l_property IsNot Nothing Then Return l_property.GetValue(a_object, Nothing)
        Catch

        End Try
        Return a_defaultValue
    End Function

    Public Shared Function SetProperty(ByVal a_object As Object, ByVal a_propertyName As String, ByVal a_value As Object) As Boolean
        Try
            'set the indicated property value on a regular object
            Dim l_property As System.Reflection.PropertyInfo = a_object.GetType.GetProperty(a_propertyName)
            If l_property Is Nothing Then Return False
            ' Convert.ChangeType converts the value to the property's type, so the text "5" can
            ' set an Integer property. A value that cannot be converted ends in the Catch block
            ' and returns False.
            a_value = Convert.ChangeType(a_value, l_property.PropertyType)
            l_property.SetValue(a_object, a_value, Nothing)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Random.Next excludes its upper bound, so one is added to make a_high inclusive: (1, 6) calls
    ''' Next(1, 7) and yields 1 to 6. If a_low is greater than a_high, Next throws; the error is
    ''' reported and the function returns 0.
    ''' </summary>
    Public Shared Function GetRandomInteger(ByVal a_low As Integer, ByVal a_high As Integer) As Integer
        Try
            If m_random Is Nothing Then m_random = New Random
            Return m_random.Next(a_low, a_high + 1)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetRandomNumber(low,high)")
        End Try
    End Function

    ''' <summary>
    ''' Returns a value from 0 to Integer.MaxValue - 1 through the ranged overload.
    ''' </summary>
    Public Shared Function GetRandomInteger() As Integer
        Try
            Return GetRandomInteger(0, Integer.MaxValue - 1)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetRandomNumber")
        End Try
    End Function

#End Region '/ValueConversion/


#Region "String Conversions"
    Public Shared Function IsBlank(ByVal a_value As String) As Boolean
        Return String.IsNullOrEmpty(a_value)
    End Function

    ''' <summary>
    ''' Uses Encoding.Default, so the result depends on the machine's default code page.
    ''' StringToByteArray uses the same encoding, which lets the two calls round-trip characters
    ''' that the code page can represent.
    ''' </summary>
    Public Shared Function ByteArrayToString(ByRef a_byteArray() As Byte) As String
        Try
            If a_byteArray Is Nothing Then Return ""
            Return System.Text.Encoding.Default.GetString(a_byteArray, 0, a_byteArray.Length)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ByteArrayToString")
            Return ""
        End Try
    End Function

    Public Shared Function StringToByteArray(ByRef a_value As String) As Byte()
        Try
            Return System.Text.Encoding.Default.GetBytes(a_value)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "StringToByteArray")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Trims first, then pads with the first character of a_fillChar and cuts to exactly a_length.
    ''' Left justification is used for anything not starting with "R". Cutting keeps the rightmost
    ''' characters when right-justified ("abcdef", 4, "0", "R" gives "cdef") and the leftmost
    ''' otherwise ("ab", 4, "*" gives "ab**").
    ''' </summary>
    Public Shared Function FormatString(ByVal a_value As String, ByVal a_length As Integer, ByVal a_fillChar As String, Optional ByVal a_justify As String = "") As String
        'Example: FormatString ("asdf",8,"0",'R') --> "0000asdf"
        Dim l_result As String
        Try
            a_value = a_value.Trim
            If a_justify.ToUpper.StartsWith("R") Then
                a_value = StrDup(a_length, a_fillChar) & a_value
                l_result = a_value.Substring(a_value.Length - a_length)
            Else 'a_justify="L"
                a_value = a_value & StrDup(a_length, a_fillChar)
                l_result = a_value.Substring(0, a_length)
            End If
            Return l_result
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormatString")
            Return ""
        End Try
    End Function
#End Region

#Region "Garbage Collection"
    Public Shared Sub TriggerGarbageCollection(Optional ByVal a_waitUntilFinished As Boolean = False)
        Try
            'Need to do regular garbage collection then free it again so that I can dispose of the font objects
            GC.Collect()
            ' WaitForPendingFinalizers blocks until finalizers queued by the collection have run.
            If a_waitUntilFinished Then GC.WaitForPendingFinalizers()
        Catch ex As Exception
            'ignore errors
        End Try
    End Sub
#End Region

#Region "ArrayList wrapper"
    ''' <summary>
    ''' The ByRef argument always receives a new list, so any earlier contents are dropped. Nothing
    ''' data leaves an empty list, while an empty string gives one empty item, because Strings.Split
    ''' returns a single empty element for it.
    ''' </summary>
    Public Shared Sub LoadArrayList(ByRef a_arrayList As ArrayList, ByVal a_data As String, ByVal a_splitValue As String)
        Try
            a_arrayList = New ArrayList
            If a_data Is Nothing Then Return
            a_arrayList.AddRange(Strings.Split(a_data, a_splitValue))
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "LoadArrayList")
        End Try
    End Sub

    Public Shared Sub LoadStringCollection(ByRef a_stringCollection As StringCollection, ByVal a_data As String, ByVal a_splitValue As String)
        Try
            a_stringCollection = New StringCollection
            If a_data Is Nothing Then Return
            a_stringCollection.AddRange(Strings.Split(a_data, a_splitValue))
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "LoadStringCollection")
        End Try
    End Sub

    ''' <summary>
    ''' Joins items with the delimiter. The result can be read back with LoadArrayList using the
    ''' same delimiter, as long as no item contains that delimiter.
    ''' </summary>
    Public Shared Function ArrayListToString(ByRef a_arrayList As ArrayList, ByVal a_delimiter As String) As String
        Try
            Return Strings.Join(a_arrayList.ToArray, a_delimiter)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ArrayListToString")
            Return ""
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Builds a decimal number from Major and Minor, dividing Minor by a power of ten chosen from
    ''' its digit count.
    ''' </summary>
    Public Shared Function GetAppVersion(Optional ByVal a_longVersion As Boolean = True) As String
        Dim l_ver As Double
        Try
            l_ver = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major
            Select Case System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor.ToString.Length
                Case 0
                Case 1, 2
                    ' For example, Major 2 and Minor 5 give 2.05, Minor 123 gives 2.123 and
                    ' Minor 1234 gives 2.1234.
                    l_ver += (System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor / 100)
                Case 3
                    l_ver += (System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor / 1000)
                Case Else
                    l_ver += (System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor / 10000)
            End Select
            ' The build number is padded to at least three digits, so Major 2, Minor 5 and Build 7
            ' give "2.05.007" in long form and "2.05" in short form.
            If a_longVersion Then
                Return (Format(l_ver, "##0.00###") & "." & Format(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build, "###000"))
            Else
                Return Format(l_ver, "##0.00###")
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetAppVersion")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed title, which ShowErrorForm and its fallback message box use.
    ''' </summary>
    Public Shared Function GetAppTitle() As String
        Return "Query Tool 2008"
    End Function

#Region "Image file loading"

    ''' <summary>
    ''' A Bitmap built from a file path keeps that file locked while the image exists. A missing
    ''' file returns Nothing without any error report.
    ''' </summary>
    Public Shared Function LoadImage(ByVal a_fileName As String) As Image
        Try
            If clsFile.FileExists(a_fileName) Then
                Return New Bitmap(a_fileName)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "LoadImage")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as LoadImage, but typed as Bitmap. Its errors are reported under the name LoadImage.
    ''' </summary>
    Public Shared Function LoadBitmap(ByVal a_fileName As String) As Bitmap
        Try
            If clsFile.FileExists(a_fileName) Then
                Return New Bitmap(a_fileName)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "LoadImage")
            Return Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Reads the horizontal resolution of the cached 1×1 bitmap and rounds it to an Integer. After
    ''' a failure, the error is reported and 0 is returned.
    ''' </summary>
    Public Shared Function ScreenDPI() As Integer
        Try
            If m_graphicBitmap Is Nothing Then m_graphicBitmap = New Bitmap(1, 1)
            Return CInt(m_graphicBitmap.HorizontalResolution)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "ScreenDPI")
        End Try
    End Function

    ''' <summary>
    ''' Counts occurrences that do not overlap, because each search resumes after the whole previous
    ''' hit: "aaaa" searched for "aa" gives 2. Nothing text or search text is caught and returns -1.
    ''' The cHIT_DISTANCE of 0 makes the loop run while IndexOf finds a match.
    ''' </summary>
    Public Shared Function GetStringOccurrances(ByRef a_text As String, ByVal a_find As String) As Integer
        Try
            Const cHIT_DISTANCE As Integer = 0
            Dim l_occurrances As Integer = 0
            Dim l_position As Integer
            Dim l_hitLength As Integer
            l_hitLength = a_find.Length
            ' An empty search text is found nowhere; IndexOf would find it at every position.
            If l_hitLength = 0 Then Return 0
            l_position = a_text.IndexOf(a_find)
            While l_position >= cHIT_DISTANCE
                l_occurrances += 1
                l_position = a_text.IndexOf(a_find, l_position + l_hitLength)
            End While
            Return l_occurrances
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetStringOccurrances")
            Return -1
        End Try
    End Function

#Region "Measuring Test"
    ''' <summary>
    ''' Wraps words greedily to fit a_width pixels, keeping a 4-pixel margin, and returns the height
    ''' of the result through a_height. Text that already fits is returned unchanged. Otherwise each
    ''' line already in the text is wrapped separately, and every line started by wrapping begins
    ''' with a_addWrapChars.
    ''' </summary>
    Public Shared Function GetWrappedText(ByVal a_text As String, ByVal a_width As Integer, ByRef a_drawFont As Font, Optional ByRef a_height As Single = 0, Optional ByVal a_getSumOfLineHeight As Boolean = True, Optional ByVal a_addWrapChars As String = "") As String
        Dim l_sb As StringBuilder
        Dim l_lineIndex As Integer
        Dim l_words As StringBuilder
        Dim l_size As New SizeF
        Dim l_lines() As String
        Dim l_wordArray() As String
        Dim l_wordIndex As Integer
        Try
            If m_initializeControl Is Nothing Then
                'I cannot reuse the m_drawControl control because graphics.MeasureString
                'requires a control and overwriting the reference to m_drawControl 
                'would force the reallocation of
                'objects in the measure() call.
                m_initializeControl = New Control
                m_measureGraphics = m_initializeControl.CreateGraphics
            End If
            l_sb = New StringBuilder
            l_words = New StringBuilder
            l_size = m_measureGraphics.MeasureString(a_text, a_drawFont)
            ' For example, with a_width 100, text measuring 97 does not fit because 97 + 4 is more
            ' than 100, so it goes through the wrapping branch even though it is narrower than the
            ' width.
            If l_size.Width + 4 <= a_width Then  'pad to prevent cut text
                ' When lines are summed, text that has its own line breaks is measured line by
                ' line through GetStringArrayHeight, so the height matches the wrapped branch.
                If a_getSumOfLineHeight AndAlso a_text.IndexOf(vbCrLf) >= 0 Then
                    a_height = GetStringArrayHeight(Strings.Split(a_text, vbCrLf), a_drawFont)
                Else
                    a_height = l_size.Height
                End If
                Return a_text
            Else
                l_lines = Strings.Split(a_text, vbCrLf)
                a_text = ""
                For l_lineIndex = 0 To l_lines.GetUpperBound(0)
                    l_wordArray = Strings.Split(l_lines(l_lineIndex), " ")
                    For l_wordIndex = 0 To l_wordArray.GetUpperBound(0)
                        ' The first word of a line is always taken, even if it is wider than
                        ' a_width on its own. A long word is therefore never split and sits on its
                        ' own line.
                        If l_words.Length = 0 Then
                            l_words.Append(l_wordArray(l_wordIndex))
                        Else
                            ' Measures the line as it would look with the next word added. With
                            ' a_width 100, if "aaa bbb" plus " ccc" measures 104, the current line
                            ' ends as "aaa bbb" and "ccc" starts the next one.
                            l_size = m_measureGraphics.MeasureString(l_words.ToString & " " & l_wordArray(l_wordIndex), a_drawFont)
                            If l_size.Width + 4 <= a_width Then 'pad to prevent cut text
                                l_words.Append(" " & l_wordArray(l_wordIndex))
                            Else
                                l_sb.Append(l_words.ToString & vbCrLf)
                                l_words.Length = 0
                                l_words.Append(a_addWrapChars & l_wordArray(l_wordIndex))
                            End If
                        End If
                    Next
                    If l_words.Length > 0 Then
                        l_sb.Append(l_words.ToString)
                        l_words.Length = 0
                    End If
                    ' Every original line ends with a CrLf here, so blank lines in the input stay
                    ' blank in the output.
                    l_sb.Append(vbCrLf)
                Next
                ' Removes the final two-character CrLf that the loop added after the last line.
                l_sb.Length -= 2
                ' A failure while measuring the height only sets a_height to 0 and still returns
                ' the wrapped text.
                Try
                    If a_getSumOfLineHeight Then
                        a_height = GetStringArrayHeight(Strings.Split(l_sb.ToString, vbCrLf), a_drawFont)
                    Else
                        a_height = m_measureGraphics.MeasureString(l_sb.ToString, a_drawFont).Height
                    End If
                Catch ex As Exception
                    a_height = 0
                End Try
                Return l_sb.ToString
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetWrappedText")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds up the measured height of each line using its own hidden control and Graphics, separate
    ''' from GetWrappedText's. An empty line is measured as "p", so it still adds one line of
    ''' height. A failure is reported and returns 0.
    ''' </summary>
    Public Shared Function GetStringArrayHeight(ByVal a_array() As String, ByVal a_font As Font) As Single
        Dim l_lineIndex As Integer
        Dim l_result As Single
        Try
            If m_drawControl Is Nothing Then
                m_drawControl = New Control
                m_drawGraphics = m_drawControl.CreateGraphics
            End If
            l_result = 0
            For l_lineIndex = 0 To a_array.GetUpperBound(0)
                If a_array(l_lineIndex) = "" Then
                    l_result += m_drawGraphics.MeasureString("p", a_font).Height
                Else
                    l_result += m_drawGraphics.MeasureString(a_array(l_lineIndex), a_font).Height
                End If
            Next
            Return l_result
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetStringArrayHeight")
            Return 0
        End Try
    End Function
#End Region

    ''' <summary>
    ''' The list of processes with the current process name includes this process, so an upper bound
    ''' above 0 means at least one other instance is running. After a failure, the error is reported
    ''' and the default False is returned.
    ''' </summary>
    Public Shared Function IsRunning() As Boolean
        Try
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "IsRunning")
        End Try
    End Function

    ''' <summary>
    ''' Splits one CSV line with an anchored regex. Each field is either quoted, where it may
    ''' contain commas and doubled quotes, or unquoted, where it may contain no comma or quote.
    ''' Spaces or tabs are allowed before the opening quote of every field except the first. Form
    ''' feeds and carriage returns are accepted in no field.
    ''' </summary>
    Public Shared Function DecodeCSV(ByVal strLine As String) As String()
        Dim l_csvMatch As Match = Regex.Match(strLine, _
            "^(?:""(?<value>(?:""""|[^""\f\r])*)""|(?<value>[^,\f\r""]*))(?:,(?:[ \t]*""(?<value>(?:""""|[^""\f\r])*)""|(?<value>[^,\f\r""]*)))*$")
        If l_csvMatch.Success Then
            ' All alternatives capture into the same named group, so its Captures hold every field
            ' in line order. For example, a,"b,c","d""e" gives a, b,c and d"e, and an empty line
            ' gives one empty field.
            Dim matchedGroup As Group = l_csvMatch.Groups.Item("value")
            Dim count As Integer = matchedGroup.Captures.Count
            Dim result(count - 1) As String
            For i As Integer = 0 To count - 1
                result(i) = matchedGroup.Captures(i).Value.Replace("""""", """")
            Next
            Return result
        Else
            ' A line that does not match throws instead of returning a partial result, for example
            ' when an unquoted field contains a quote.
            Throw New Exception("Bad CSV line: " + strLine)
        End If
    End Function

    ''' <summary>
    ''' Shows "X" for any text ValBoolean treats as true. ValBoolean also reads "X" as true, so the
    ''' displayed value converts back.
    ''' </summary>
    Public Shared Function BitDisplayValue(ByVal a_value As String) As String
        If ValBoolean(a_value) Then Return "X"
        Return ""
    End Function

    Public Shared Function BitDisplayValue(ByVal a_value As Boolean) As String
        If a_value Then Return "X"
        Return ""
    End Function
    ''' <summary>
    ''' Mod keeps the sign of the dividend, so -3 gives -1 and is odd, while -4 gives 0 and is even.
    ''' </summary>
    Public Shared Function IsEvenNumber(ByVal a_value As Integer) As Boolean
        Return (a_value Mod 2) = 0
    End Function

    ''' <summary>
    ''' Manifest resource names carry a namespace prefix, so matching by suffix finds a resource
    ''' without knowing that prefix. The first name in enumeration order that ends with the text
    ''' wins, and no match returns Nothing.
    ''' </summary>
    Public Shared Function GetEmbeddedResourceStream(ByVal resource As String) As System.IO.Stream
        Dim l_assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        For Each l_resourceName In l_assembly.GetManifestResourceNames()
            If l_resourceName.EndsWith(resource) Then
                Return l_assembly.GetManifestResourceStream(l_resourceName)
            End If
        Next
        Return Nothing
    End Function


    Public Shared Function GetEmbeddedResourceImage(ByVal a_imageName As String) As Image
        Dim l_img As System.IO.Stream = GetEmbeddedResourceStream(a_imageName)
        If l_img Is Nothing Then Return Nothing
        Return New Bitmap(l_img)
    End Function

    Private Shared m_asmName As String

    ''' <summary>
    ''' Caches the part of the entry point type's full name before the first dot. A type named
    ''' "App.frmMain" gives "App", and a name without dots is used whole.
    ''' </summary>
    Public Shared Function GetAssemblyName() As String
        If m_asmName Is Nothing Then
            m_asmName = System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.ReflectedType.ToString.Split("."c)(0)
        End If
        Return m_asmName
    End Function

    Public Shared Function GetMyResourceImage(ByVal a_imageName As String) As Image
        Try
            ' The resource set is looked up by the name GetAssemblyName returns with ".Resources"
            ' added. If no such resource set exists, the lookup throws, and the error is reported
            ' with the full resource name.
            Dim l_man As New System.Resources.ResourceManager(GetAssemblyName() & ".Resources", Reflection.Assembly.GetExecutingAssembly)
            Dim l_resource As Object
            l_resource = l_man.GetObject(a_imageName, Nothing)
            ' CType fails when the object is not a Bitmap; that failure is reported the same way
            ' as a missing resource.
            Return CType(l_resource, Bitmap)
        Catch ex As System.Exception
            ErrorHandlerPrivate(ex, "GetMyResourceImage", True, "Resource Not Found: " & GetAssemblyName() & ".Resources." & a_imageName)
            Return Nothing
        End Try
    End Function

    Public Shared Function IsExecutingFromIDE() As Boolean

    End Function

    Private Shared Function SetTrue(ByRef a_value As Boolean) As Boolean
        a_value = True
        Return True
    End Function
    ''' <summary>
    ''' Command() returns the arguments without the program path. Splitting on single spaces breaks
    ''' quoted arguments that contain spaces, and repeated spaces give empty entries. With no
    ''' arguments, the result is one empty string.
    ''' </summary>
    Public Shared Function GetCommandLineArgs() As String()
        Dim l_cmd As String = Command()
        Dim l_result() As String
        Dim l_delim As String = " "

        l_result = l_cmd.Split(l_delim.ToCharArray)
        Return l_result
    End Function
    ''' <summary>
    ''' The weighted sum is compared with the threshold through 255 - luminance &lt; 105, so
    ''' luminance above 150 gets black text. A white background (255) gets black, while mid grey
    ''' (128, 128, 128), with luminance 128, gets white.
    ''' </summary>
    Public Function IdealTextForeColor(ByVal a_backColor As System.Drawing.Color) As System.Drawing.Color
        ' Counting the perceptive luminance - human eye favors green color...
        Dim l_luminance As Integer = Convert.ToInt32((a_backColor.R * 0.299) + (a_backColor.G * 0.587) + (a_backColor.B * 0.114))
        Return CType(IIf(255 - l_luminance < 105, Color.Black, Color.White), System.Drawing.Color)
    End Function

    ''' <summary>
    ''' The logon server variable holds a name starting with two backslashes. Those are removed
    ''' before the DNS lookup. Any failure, including a missing variable, returns False.
    ''' </summary>
    Public Shared Function HasConnectivity() As Boolean
        Try
            Dim l_server As String = Environment.GetEnvironmentVariable("logonserver")
            System.Net.Dns.GetHostEntry(l_server.Remove(0, 2))
            Return True
        Catch
            Return False
        End Try
    End Function

#Region "Dates"

    ''' <summary>
    ''' Counts weekdays from a_startDate to a_endDate, including both ends, ignoring time of day,
    ''' and optionally subtracts holidays. Monday to Friday of the same week gives 5. Monday to the
    ''' following Monday gives 8 days in total: one whole week (5) plus one remaining Monday, so 6.
    ''' </summary>
    Public Shared Function BusinessDays(ByVal a_startDate As Date, ByVal a_endDate As Date, ByVal a_removeUsaHolidays As Boolean) As Integer

        Dim EndDatePlusOne As Date
        Dim TotalDays As Integer
        Dim TotalWeeks As Integer
        Dim Remainder As Integer
        Dim i As Integer

        Dim l_currentDate As Date

        'Truncate the dates to keep only the date part
        a_startDate = a_startDate.Date
        a_endDate = a_endDate.Date

        'Add 1 day to the end date to compensate for checking the final day
        'at the bottom of the For loop below
        EndDatePlusOne = a_endDate.AddDays(1)

        'If the start date is greater than the end date, we have an error
        If EndDatePlusOne < a_startDate Then
            ' An end date exactly one day before the start still passes this check, but then
            ' TotalDays is 0 and the result is also 0.
            Return 0
        End If

        'Create a list of all possible US holidays for the years in range
        Dim l_holidayDates As New List(Of Date)

        If a_removeUsaHolidays Then
            ' DateDiff by year counts year boundaries crossed, so one set of holidays is added for
            ' the start year and each later year up to the day after the end. Holidays outside the
            ' range are filtered out further down.
            Dim l_dateDiffYears As Integer = CInt(DateDiff(Microsoft.VisualBasic.DateInterval.Year, a_startDate, EndDatePlusOne))
            For l_yearIncrement As Integer = 0 To l_dateDiffYears
                AddUsaHolidays(a_startDate.Year + l_yearIncrement, l_holidayDates)
            Next
        End If

        'Get the total number of days between the two dates
        TotalDays = CInt(DateDiff(Microsoft.VisualBasic.DateInterval.Day, a_startDate, EndDatePlusOne))

        'Find out how many whole weeks by dividing the total by 7
        TotalWeeks = TotalDays \ 7

        'Find out the remainder by getting the demainder of that fraction
        Remainder = TotalDays Mod 7

        'Set our return value to zero (0)
        BusinessDays = 0

        'Each whole week is 5 business days, so only the
        'remaining days need to be checked one by one
        For i = 0 To Remainder - 1

            ' Any 7 consecutive days hold exactly 5 weekdays, so checking just the first Remainder
            ' days one by one and adding 5 for each whole week gives the right count wherever the
            ' weeks fall.
            l_currentDate = DateAdd(Microsoft.VisualBasic.DateInterval.Day, i, a_startDate)

            'Now we look at that remainder we gathered before, let loop through and 
            'tally all the business days until we are at the end date.
            Select Case l_currentDate.DayOfWeek
                Case DayOfWeek.Saturday, DayOfWeek.Sunday
                    'Do nothing. It's the weekend
                Case Else
                    BusinessDays += 1
            End Select
        Next

        'Take the rough total (number of whole weeks multiplied by five (5)
        'and add that to our Business Dates total gathered in the For loop above
        BusinessDays += TotalWeeks * 5

        'Now remove any applicable holidays
        For Each holiday As Date In l_holidayDates
            ' Only weekday holidays are subtracted, because weekend days were never counted. A
            ' holiday observed on a nearby weekday is not considered.
            Select Case holiday.DayOfWeek
                Case DayOfWeek.Saturday, DayOfWeek.Sunday
                    'If the actual holiday falls on a weekend
                    'then do no adjustments
                Case Else
                    'If the holiday falls on a weekdat,
                    'see if it's within our date range and 
                    'deduct it from our BusinessDays
                    If holiday >= a_startDate AndAlso holiday <= a_endDate Then
                        BusinessDays -= 1
                    End If
            End Select
        Next

        'Return the result
        Return BusinessDays
    End Function

    ''' <summary>
    ''' Appends this year's holidays to the caller's list, with fixed dates as they are and floating
    ''' holidays found by stepping day by day. Memorial Day steps back from May 31 to the first
    ''' Monday it reaches, and Labor Day steps forward from September 1.
    ''' </summary>
    Private Shared Sub AddUsaHolidays(ByVal a_holidayYear As Integer, ByRef a_holidayDates As List(Of Date))
        Dim l_currentDate As Date

        'New years day is January 1
        a_holidayDates.Add(DateSerial(a_holidayYear, 1, 1))

        'Memorial Day is the last monday in May
        l_currentDate = DateSerial(a_holidayYear, 5, 31)
        Do
            If l_currentDate.DayOfWeek = DayOfWeek.Monday Then
                a_holidayDates.Add(l_currentDate)
                Exit Do
            End If
            l_currentDate = l_currentDate.AddDays(-1)
        Loop

        'Independence day is July 4th
        a_holidayDates.Add(DateSerial(a_holidayYear, 7, 4))

        'Labor Day is the first monday of September
        l_currentDate = DateSerial(a_holidayYear, 9, 1)
        Do
            If l_currentDate.DayOfWeek = DayOfWeek.Monday Then
                a_holidayDates.Add(l_currentDate)
                Exit Do
            End If
            l_currentDate = l_currentDate.AddDays(1)
        Loop

        'Thanksgiving Day is The 4th Thursday in November
        a_holidayDates.Add(DateSerial(a_holidayYear, 11, 29 - Weekday(DateSerial(a_holidayYear, 11, 1), FirstDayOfWeek.Friday)))

        'Christmas day is December 25
        a_holidayDates.Add(DateSerial(a_holidayYear, 12, 25))

    End Sub

    ''' <summary>
    ''' Steps forward one day at a time from the day after a_startDate. Only weekdays that are not
    ''' skipped holidays use up the count. Starting on a Friday with 1 business day gives the next
    ''' Monday, or Tuesday if that Monday is a listed holiday. The result keeps a_startDate's time
    ''' of day.
    ''' </summary>
    Public Shared Function AddBusinessDays(ByVal a_startDate As Date, ByVal a_businessDays As Integer, ByVal a_skipUsaHolidays As Boolean) As Date
        If a_businessDays <= 0 Then Return a_startDate

        Dim l_currentDate As Date

        'Create a list of all possible US holidays for the years from start to end
        Dim l_holidayDates As New List(Of Date)
        If a_skipUsaHolidays Then
            Dim l_year As Integer
            Dim l_maxYears As Integer
            ' Adds holidays for the start year and several more: 10 business days load years 0
            ' through 3 from the start year. One year holds fewer than 365 business days, so the
            ' range covers more years than the days can reach.
            l_maxYears = (a_businessDays \ 365) + 3  'the +3 is just insurance
            For l_year = 0 To l_maxYears
                AddUsaHolidays(a_startDate.Year + l_year, l_holidayDates)
            Next
        End If


        l_currentDate = a_startDate
        While a_businessDays > 0
            l_currentDate = l_currentDate.AddDays(1)
            If l_currentDate.DayOfWeek <> DayOfWeek.Saturday AndAlso
               l_currentDate.DayOfWeek <> DayOfWeek.Sunday Then
                If a_skipUsaHolidays AndAlso
                    l_holidayDates.Contains(l_currentDate.Date) Then Continue While
                a_businessDays -= 1
            End If
        End While
        Return l_currentDate
    End Function

#End Region


    Public Shared Function GetEmbeddedText(ByVal a_fileName As String) As String
        Try
            Dim l_sr As System.IO.Stream
            ' Resource names are built from a fixed namespace prefix and the file name, so
            ' a_fileName must match exactly, including any folder part. A missing resource returns
            ' an empty string.
            l_sr = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("QueryTool2008." & a_fileName)

            If l_sr Is Nothing Then Return ""
            Dim l_srdr As New IO.StreamReader(l_sr)

            Dim l_result As String = l_srdr.ReadToEnd()
            ' Closing the reader also closes the resource stream underneath it.
            l_srdr.Close() 'disposes
            Return l_result
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetEmbeddedText")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Hands the text to Process.Start. The wait cursor shown during the call is restored in
    ''' Finally, whether the start succeeds or fails.
    ''' </summary>
    Public Shared Sub OpenURL(ByVal a_URL As String)
        Try
            clsJALDANIX.UseWaitCursor = True
            System.Diagnostics.Process.Start(a_URL)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "OpenURL")
        Finally
            clsJALDANIX.UseWaitCursor = False
        End Try
    End Sub


End Class
