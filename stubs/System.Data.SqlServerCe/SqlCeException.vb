' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeException, with its Errors collection of SqlCeError items (Message, NativeError, Source):
' every SQLite failure that goes through this library is turned into one of these, because the
' program formats SqlCeException (by exact type name) differently from other exceptions.

Imports System.Collections.ObjectModel
Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A database error reported through the SQL Server CE stand-in.</summary>
    Public NotInheritable Class SqlCeException
        Inherits DbException

        Private ReadOnly m_errors As SqlCeErrorCollection

        Friend Sub New(ByVal message As String, ByVal errors As SqlCeErrorCollection, ByVal inner As Exception)
            MyBase.New(message, inner)
            m_errors = errors
        End Sub

        ''' <summary>The errors behind this exception; there is always at least one.</summary>
        Public ReadOnly Property Errors As SqlCeErrorCollection
            Get
                Return m_errors
            End Get
        End Property

        ''' <summary>Builds the exception for one error raised by this library itself.</summary>
        Friend Shared Function Create(ByVal message As String, ByVal nativeError As Integer, ByVal source As String) As SqlCeException
            Dim list As New List(Of SqlCeError) From {New SqlCeError(message, nativeError, source)}
            Dim ex As New SqlCeException(message, New SqlCeErrorCollection(list), Nothing)
            ex.Source = source
            Return ex
        End Function

        ''' <summary>
        ''' Builds the exception for a SQLite failure. The SQLite message becomes the single error's
        ''' Message, and the SQLite result code its NativeError.
        ''' </summary>
        Friend Shared Function FromSQLite(ByVal ex As SQLiteException) As SqlCeException
            Dim message As String = NormalizeMessage(ex.Message)
            Dim source As String = If(String.IsNullOrEmpty(ex.Source), "System.Data.SQLite", ex.Source)
            Dim list As New List(Of SqlCeError) From {New SqlCeError(message, CInt(ex.ResultCode), source)}
            Dim result As New SqlCeException(message, New SqlCeErrorCollection(list), ex)
            result.Source = source
            Return result
        End Function

        ''' <summary>
        ''' SQLite messages are two lines ("SQL logic error" then the detail); they are joined with
        ''' the platform's line ending so the program's message box shows them as they are.
        ''' </summary>
        Private Shared Function NormalizeMessage(ByVal message As String) As String
            If message Is Nothing Then Return ""
            Return message.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, Environment.NewLine).Trim()
        End Function

        ''' <summary>
        ''' Runs a piece of work and turns a SQLite failure inside it into a SqlCeException. Other
        ''' exceptions pass through unchanged.
        ''' </summary>
        Friend Shared Function Translate(Of T)(ByVal work As Func(Of T)) As T
            Try
                Return work()
            Catch ex As SQLiteException
                Throw FromSQLite(ex)
            End Try
        End Function

        ''' <summary>Same as Translate(Of T) for work without a result.</summary>
        Friend Shared Sub Translate(ByVal work As Action)
            Try
                work()
            Catch ex As SQLiteException
                Throw FromSQLite(ex)
            End Try
        End Sub

    End Class

    ''' <summary>One error inside a SqlCeException.</summary>
    Public NotInheritable Class SqlCeError

        Private ReadOnly m_message As String
        Private ReadOnly m_nativeError As Integer
        Private ReadOnly m_source As String

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer, ByVal source As String)
            m_message = If(message, "")
            m_nativeError = nativeError
            m_source = If(source, "")
        End Sub

        ''' <summary>The error text (for SQLite errors, SQLite's own message).</summary>
        Public ReadOnly Property Message As String
            Get
                Return m_message
            End Get
        End Property

        ''' <summary>The SQLite result code, or 0 for errors raised by this library itself.</summary>
        Public ReadOnly Property NativeError As Integer
            Get
                Return m_nativeError
            End Get
        End Property

        ''' <summary>Where the error came from.</summary>
        Public ReadOnly Property Source As String
            Get
                Return m_source
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_message
        End Function

    End Class

    ''' <summary>The read-only list of errors of a SqlCeException, indexed from 0.</summary>
    Public NotInheritable Class SqlCeErrorCollection
        Inherits ReadOnlyCollection(Of SqlCeError)

        Friend Sub New(ByVal errors As IList(Of SqlCeError))
            MyBase.New(errors)
        End Sub

    End Class

End Namespace
