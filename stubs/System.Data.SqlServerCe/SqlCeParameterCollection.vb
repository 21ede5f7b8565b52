' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008; it runs on SQLite.
'
' SqlCeParameterCollection: the parameters of one SqlCeCommand, found by position or by name
' (names compared without regard to case).

Namespace System.Data.SqlServerCe

    ''' <summary>The parameters of a SqlCeCommand.</summary>
    Public NotInheritable Class SqlCeParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_items As New List(Of SqlCeParameter)

        Friend Sub New()
        End Sub

        ''' <summary>Adds a new parameter with a name, a type and a size, and returns it.</summary>
        Public Overloads Function Add(ByVal parameterName As String, ByVal type As SqlDbType, ByVal size As Integer) As SqlCeParameter
            Dim parameter As New SqlCeParameter(parameterName, type, size)
            m_items.Add(parameter)
            Return parameter
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            m_items.Add(CType(value, SqlCeParameter))
            Return m_items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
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
                Return m_items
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
            Return m_items.IndexOf(TryCast(value, SqlCeParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return m_items.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_items.Insert(index, CType(value, SqlCeParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            m_items.Remove(CType(value, SqlCeParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            m_items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            m_items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_items(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return m_items(IndexOf(parameterName))
        End Function

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_items(index) = CType(value, SqlCeParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_items(IndexOf(parameterName)) = CType(value, SqlCeParameter)
        End Sub

    End Class

End Namespace
