' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeException, with its Errors list of SqlCeError items (Message, NativeError, Source): every
' SQLite failure met when a command runs or a connection opens is turned into one of these,
' because the program formats SqlCeException (by exact type name) differently from other
' exceptions.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A database error reported through the SQL Server CE stand-in.</summary>
    Public NotInheritable Class SqlCeException
        Inherits DbException

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer, ByVal source As String, ByVal inner As Exception)
            MyBase.New(message, inner)
            Me.Source = source
            Errors = New List(Of SqlCeError) From {New SqlCeError(message, nativeError, source)}
        End Sub

        ''' <summary>The errors behind this exception: here always one.</summary>
        Public ReadOnly Property Errors As List(Of SqlCeError)

        ''' <summary>Runs a piece of work and turns a SQLite failure inside it into a SqlCeException.</summary>
        Friend Shared Function Run(Of T)(ByVal work As Func(Of T)) As T
            Try
                Return work()
            Catch ex As SQLiteException
                ' The SQLite result code is the native error.
                Throw New SqlCeException(ex.Message, CInt(ex.ResultCode), ex.Source, ex)
            End Try
        End Function

    End Class

    ''' <summary>One error inside a SqlCeException.</summary>
    Public NotInheritable Class SqlCeError

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer, ByVal source As String)
            Me.Message = message
            Me.NativeError = nativeError
            Me.Source = source
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property NativeError As Integer
        Public ReadOnly Property Source As String

    End Class

End Namespace
