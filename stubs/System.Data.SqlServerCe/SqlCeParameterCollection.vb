' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' SqlCeParameterCollection: the parameters of one SqlCeCommand, found by position or by name
' (names compared without regard to case).

Imports System.Collections

Namespace System.Data.SqlServerCe

    ''' <summary>The parameters of a SqlCeCommand.</summary>
    Public NotInheritable Class SqlCeParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_items As New List(Of SqlCeParameter)
        Private ReadOnly m_syncRoot As New Object()

        Friend Sub New()
        End Sub

        ''' <summary>The parameter at a position.</summary>
        Default Public Shadows Property Item(ByVal index As Integer) As SqlCeParameter
            Get
                Return m_items(index)
            End Get
            Set(ByVal value As SqlCeParameter)
                m_items(index) = Checked(value)
            End Set
        End Property

        ''' <summary>The parameter with a name (for example Parameters("@sequence_id")).</summary>
        Default Public Shadows Property Item(ByVal parameterName As String) As SqlCeParameter
            Get
                Return m_items(RequireIndex(parameterName))
            End Get
            Set(ByVal value As SqlCeParameter)
                m_items(RequireIndex(parameterName)) = Checked(value)
            End Set
        End Property

        ''' <summary>Adds a parameter and returns it.</summary>
        Public Overloads Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            m_items.Add(Checked(value))
            Return value
        End Function

        ''' <summary>Adds a new parameter with a name, a type and a size, and returns it.</summary>
        Public Overloads Function Add(ByVal parameterName As String, ByVal type As SqlDbType, ByVal size As Integer) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, type, size))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            m_items.Add(Checked(value))
            Return m_items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            If values Is Nothing Then Throw New ArgumentNullException(NameOf(values))
            For Each value As Object In values
                Add(value)
            Next
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return m_items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return m_syncRoot
            End Get
        End Property

        Public Overrides ReadOnly Property IsFixedSize As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Clear()
            m_items.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(m_items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return m_items.GetEnumerator()
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Dim parameter As SqlCeParameter = TryCast(value, SqlCeParameter)
            If parameter Is Nothing Then Return -1
            Return m_items.IndexOf(parameter)
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            For i As Integer = 0 To m_items.Count - 1
                If String.Equals(m_items(i).ParameterName, parameterName, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_items.Insert(index, Checked(value))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            Dim index As Integer = IndexOf(value)
            If index < 0 Then Throw New ArgumentException("The parameter is not in this collection.", NameOf(value))
            m_items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            m_items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            m_items.RemoveAt(RequireIndex(parameterName))
        End Sub

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_items(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return m_items(RequireIndex(parameterName))
        End Function

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_items(index) = Checked(value)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_items(RequireIndex(parameterName)) = Checked(value)
        End Sub

        ''' <summary>The parameters in order, for the command to bind.</summary>
        Friend ReadOnly Property Items As List(Of SqlCeParameter)
            Get
                Return m_items
            End Get
        End Property

        Private Function RequireIndex(ByVal parameterName As String) As Integer
            Dim index As Integer = IndexOf(parameterName)
            If index < 0 Then Throw New IndexOutOfRangeException("There is no parameter named '" & parameterName & "'.")
            Return index
        End Function

        Private Shared Function Checked(ByVal value As Object) As SqlCeParameter
            If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))
            Dim parameter As SqlCeParameter = TryCast(value, SqlCeParameter)
            If parameter Is Nothing Then Throw New InvalidCastException("Only SqlCeParameter objects can be added.")
            Return parameter
        End Function

    End Class

End Namespace
