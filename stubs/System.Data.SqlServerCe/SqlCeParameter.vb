' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeParameter: a named parameter ("@name") of a SqlCeCommand. It only holds its settings; the
' command binds its name and value to SQLite each time it runs, and the value decides how SQLite
' stores it, so the SqlDbType given is not kept.

Namespace System.Data.SqlServerCe

    ''' <summary>A parameter of a SqlCeCommand.</summary>
    Public NotInheritable Class SqlCeParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        ''' <summary>A parameter with a name, a type and a size (as Parameters.Add(name, type, size)).</summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType, ByVal size As Integer)
            Me.ParameterName = parameterName
            Me.Size = size
        End Sub

        ''' <summary>A parameter with every setting given.</summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType, ByVal size As Integer,
                       ByVal direction As ParameterDirection, ByVal isNullable As Boolean,
                       ByVal precision As Byte, ByVal scale As Byte, ByVal sourceColumn As String,
                       ByVal sourceVersion As DataRowVersion, ByVal value As Object)
            Me.New(parameterName, dbType, size)
            Me.Direction = direction
            Me.IsNullable = isNullable
            Me.SourceColumn = sourceColumn
            Me.SourceVersion = sourceVersion
            Me.Value = value
        End Sub

        Public Overrides Property ParameterName As String = ""
        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub

    End Class

End Namespace
