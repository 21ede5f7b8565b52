' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeParameter: a named parameter ("@name") of a SqlCeCommand. It only holds its settings; the
' command copies name, type and value into a SQLite parameter each time it runs. SQLite has no
' output parameters, so Output and ReturnValue parameters are not sent and keep their values.

Imports System.Data.SQLite

Namespace System.Data.SqlServerCe

    ''' <summary>A parameter of a SqlCeCommand.</summary>
    Public NotInheritable Class SqlCeParameter
        Inherits DbParameter

        Private m_name As String = ""
        Private m_dbType As DbType = DbType.String
        ' False until a type is given; the value then decides how SQLite stores it.
        Private m_typeSet As Boolean
        Private m_direction As ParameterDirection = ParameterDirection.Input
        Private m_isNullable As Boolean
        Private m_size As Integer
        Private m_precision As Byte
        Private m_scale As Byte
        Private m_sourceColumn As String = ""
        Private m_sourceColumnNullMapping As Boolean
        Private m_sourceVersion As DataRowVersion = DataRowVersion.Current
        Private m_value As Object

        Public Sub New()
        End Sub

        ''' <summary>A parameter with a name, a type and a size (as Parameters.Add(name, type, size)).</summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType, ByVal size As Integer)
            Me.ParameterName = parameterName
            SetSqlDbType(dbType)
            m_size = size
        End Sub

        ''' <summary>A parameter with every setting given.</summary>
        Public Sub New(ByVal parameterName As String, ByVal dbType As SqlDbType, ByVal size As Integer,
                       ByVal direction As ParameterDirection, ByVal isNullable As Boolean,
                       ByVal precision As Byte, ByVal scale As Byte, ByVal sourceColumn As String,
                       ByVal sourceVersion As DataRowVersion, ByVal value As Object)
            Me.ParameterName = parameterName
            SetSqlDbType(dbType)
            m_size = size
            m_direction = direction
            m_isNullable = isNullable
            m_precision = precision
            m_scale = scale
            m_sourceColumn = If(sourceColumn, "")
            m_sourceVersion = sourceVersion
            m_value = value
        End Sub

        Public Overrides Property ParameterName As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = If(value, "")
            End Set
        End Property

        Public Overrides Property DbType As DbType
            Get
                Return m_dbType
            End Get
            Set(ByVal value As DbType)
                m_dbType = value
                m_typeSet = True
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            m_dbType = DbType.String
            m_typeSet = False
        End Sub

        Public Overrides Property Direction As ParameterDirection
            Get
                Return m_direction
            End Get
            Set(ByVal value As ParameterDirection)
                m_direction = value
            End Set
        End Property

        Public Overrides Property IsNullable As Boolean
            Get
                Return m_isNullable
            End Get
            Set(ByVal value As Boolean)
                m_isNullable = value
            End Set
        End Property

        Public Overrides Property Size As Integer
            Get
                Return m_size
            End Get
            Set(ByVal value As Integer)
                m_size = value
            End Set
        End Property

        Public Overrides Property Precision As Byte
            Get
                Return m_precision
            End Get
            Set(ByVal value As Byte)
                m_precision = value
            End Set
        End Property

        Public Overrides Property Scale As Byte
            Get
                Return m_scale
            End Get
            Set(ByVal value As Byte)
                m_scale = value
            End Set
        End Property

        Public Overrides Property SourceColumn As String
            Get
                Return m_sourceColumn
            End Get
            Set(ByVal value As String)
                m_sourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping As Boolean
            Get
                Return m_sourceColumnNullMapping
            End Get
            Set(ByVal value As Boolean)
                m_sourceColumnNullMapping = value
            End Set
        End Property

        Public Overrides Property SourceVersion As DataRowVersion
            Get
                Return m_sourceVersion
            End Get
            Set(ByVal value As DataRowVersion)
                m_sourceVersion = value
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return m_value
            End Get
            Set(ByVal value As Object)
                m_value = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_name
        End Function

        ''' <summary>
        ''' The SQLite parameter to bind for this one, or Nothing for a parameter SQLite cannot
        ''' take (Output, ReturnValue). A name without a prefix gets "@".
        ''' </summary>
        Friend Function ToSQLite() As SQLiteParameter
            If m_direction = ParameterDirection.Output OrElse m_direction = ParameterDirection.ReturnValue Then
                Return Nothing
            End If
            Dim name As String = m_name
            If name <> "" AndAlso "@:$?".IndexOf(name(0)) < 0 Then name = "@" & name
            Dim result As SQLiteParameter
            If m_typeSet Then
                result = New SQLiteParameter(name, m_dbType)
            Else
                result = New SQLiteParameter(name)
            End If
            result.Value = If(m_value, DBNull.Value)
            Return result
        End Function

        Private Sub SetSqlDbType(ByVal sqlType As SqlDbType)
            Me.DbType = ToDbType(sqlType)
        End Sub

        ''' <summary>The DbType that carries values of a SqlDbType to SQLite.</summary>
        Private Shared Function ToDbType(ByVal sqlType As SqlDbType) As DbType
            Select Case sqlType
                Case SqlDbType.BigInt : Return DbType.Int64
                Case SqlDbType.Int : Return DbType.Int32
                Case SqlDbType.SmallInt : Return DbType.Int16
                Case SqlDbType.TinyInt : Return DbType.Byte
                Case SqlDbType.Bit : Return DbType.Boolean
                Case SqlDbType.Decimal, SqlDbType.Money, SqlDbType.SmallMoney : Return DbType.Decimal
                Case SqlDbType.Float : Return DbType.Double
                Case SqlDbType.Real : Return DbType.Single
                Case SqlDbType.DateTime, SqlDbType.SmallDateTime : Return DbType.DateTime
                Case SqlDbType.Date : Return DbType.Date
                Case SqlDbType.Time : Return DbType.Time
                Case SqlDbType.DateTime2 : Return DbType.DateTime2
                Case SqlDbType.DateTimeOffset : Return DbType.DateTimeOffset
                Case SqlDbType.Binary, SqlDbType.VarBinary, SqlDbType.Image, SqlDbType.Timestamp : Return DbType.Binary
                Case SqlDbType.UniqueIdentifier : Return DbType.Guid
                Case SqlDbType.Char, SqlDbType.NChar, SqlDbType.VarChar, SqlDbType.NVarChar,
                     SqlDbType.Text, SqlDbType.NText, SqlDbType.Xml
                    Return DbType.String
                Case Else : Return DbType.Object
            End Select
        End Function

    End Class

End Namespace
