''' ----------------------------------------------------------------------------------------------------
''' <summary>
''' This class is used to build common SQL strings in a database independent way.
''' </summary>
''' ----------------------------------------------------------------------------------------------------
Public Class clsSQLBuilder

#Region " Class Specific Code "
    ''' <summary>
    ''' Shared setup that every constructor runs first. The table name and database type are then
    ''' set only by the overloads that take them; otherwise they keep the empty name and SQL Server
    ''' defaults from the field initializers.
    ''' </summary>
    Private Sub Initialize()
        m_databaseCase = DatabaseCases.NoCase
    End Sub

    Public Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' The database type decides how reserved names are quoted and, for PostgreSQL, whether
    ''' backslashes are doubled in every value the Build methods later format.
    ''' </summary>
    Public Sub New(ByVal a_databaseType As clsDatabase.DatabaseTypes)
        Initialize()
        m_databaseType = a_databaseType
    End Sub
    Public Sub New(ByVal a_tableName As String)
        Initialize()
        m_tableName = a_tableName
    End Sub
    Public Sub New(ByVal a_tableName As String, ByVal a_databaseType As clsDatabase.DatabaseTypes)
        Initialize()
        m_tableName = a_tableName
        m_databaseType = a_databaseType
    End Sub
#End Region

#Region " Member Variables, Public Accessors "

    ''' <summary>
    ''' Class used to store column data.
    ''' </summary>
    Public Class SqlBuilderStruct
        ''' <summary>
        ''' One column entry. Name is the text written into SQL, already case-adjusted by FixCase.
        ''' Value is the raw text as supplied. DataType and MaxLength decide how ValueFormatted
        ''' turns that text into a SQL literal.
        ''' </summary>
        Public Name As String
        Public Value As String
        Public DataType As SQLDataTypes
        Public MaxLength As Integer
        Public IsPrimaryKey As Boolean
        Public IsReservedColumnName As Boolean

        ''' <summary>
        ''' Default property whose index is the database type. It works on a copy of Value in three
        ''' passes: numeric cleanup, length trimming, then quoting or NULL substitution by DataType.
        ''' The Build methods call it once for each column they emit.
        ''' </summary>
        Default Public ReadOnly Property ValueFormatted(ByVal a_databaseType As clsDatabase.DatabaseTypes) As String
            'Builds a formatted value suitable for use in a SQL statement.
            Get
                Try
                    Dim l_value As String = Me.Value

                    'Set to fixed precision
                    If Me.DataType = SQLDataTypes.Numeric AndAlso l_value IsNot Nothing Then
                        ' Accepts accounting-style text: "($1,234.50)" becomes "-1234.50". A missing
                        ' value is left to become NULL below.
                        l_value = l_value.Replace(",", "")
                        l_value = l_value.Replace("$", "")
                        If l_value.StartsWith("(") = True AndAlso l_value.EndsWith(")") = True Then
                            l_value = "-" & l_value.Substring(1, l_value.Length - 2)
                        End If
                    End If

                    'Trim any excess characters.
                    If Me.MaxLength > 0 Then
                        ' Numeric values keep their rightmost characters and other text keeps its
                        ' leftmost; with MaxLength 3, the number "12345" becomes "345" while the
                        ' string "abcde" becomes "abc". Trimming happens before quoting, so added
                        ' quotes and doubled apostrophes never count toward the limit.
                        Select Case Me.DataType
                            Case SQLDataTypes.DateValue, SQLDataTypes.Bit, SQLDataTypes.Bool, SQLDataTypes.Other 'Do not trim

                            Case SQLDataTypes.Numeric
                                l_value = Right(l_value, Me.MaxLength)
                            Case Else
                                l_value = Left(l_value, Me.MaxLength)
                        End Select
                    End If

                    'Add quotes if necessary.
                    Select Case Me.DataType
                        ' In VB a Nothing string compares equal to "", so both a missing value and
                        ' an empty one become the unquoted keyword NULL rather than ''.
                        Case SQLDataTypes.StringAutoNull
                            If l_value = "" Then
                                l_value = "NULL"
                            Else
                                l_value = AddQuotesPrivate(l_value, a_databaseType)
                            End If

                        ' Always quoted, so an empty value is written as '' and never as NULL.
                        Case SQLDataTypes.StringNoNull
                            l_value = AddQuotesPrivate(l_value, a_databaseType)

                        ' Numeric text stays unquoted; anything IsNumeric rejects, such as "abc"
                        ' or a missing value, is written as NULL.
                        Case SQLDataTypes.Numeric
                            If IsNumeric(l_value) = False Then
                                l_value = "NULL"
                            End If

                        ' Valid dates are rewritten in a fixed year-month-day, 24-hour layout
                        ' inside quotes, so the output does not depend on the local date format.
                        ' Empty text or text that is not a date becomes NULL.
                        Case SQLDataTypes.DateValue
                            If l_value IsNot Nothing AndAlso l_value.Length > 0 AndAlso IsDate(l_value) = True Then
                                l_value = "'" & Format(CDate(l_value), "yyyy-MM-dd HH:mm:ss") & "'"
                            Else
                                l_value = "NULL"
                            End If

                        ' Text that ValBooleanPrivate reads as true gives '1'; everything else,
                        ' including a missing value, gives '0'. For example, "yes" becomes '1' and
                        ' "no" becomes '0'.
                        Case SQLDataTypes.Bit
                            If ValBooleanPrivate(l_value) = True Then
                                l_value = AddQuotesPrivate("1", a_databaseType)
                            Else
                                l_value = AddQuotesPrivate("0", a_databaseType)
                            End If

                        ' Writes the Boolean's ToString text in quotes, so the result is 'True' or
                        ' 'False'.
                        Case SQLDataTypes.Bool
                            l_value = AddQuotesPrivate(ValBooleanPrivate(l_value).ToString, a_databaseType)

                    End Select

                    ' Other and TempValue have no case above, so their text goes out unquoted,
                    ' exactly as stored; TempValue is still cut to MaxLength. An Other value must
                    ' therefore already be a complete SQL literal or expression.
                    Return l_value
                Catch ex As Exception
                    Throw New Exception("Error in SqlBuilderStruct.ValueFormatted.", ex)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Only names flagged as reserved are quoted, after trimming: Access gets square brackets
        ''' and every other database type gets double quotes. Unflagged names are returned
        ''' untouched, surrounding spaces included.
        ''' </summary>
        Public ReadOnly Property NameFormatted(ByVal a_databaseType As clsDatabase.DatabaseTypes) As String
            Get
                Try
                    If Me.IsReservedColumnName = True Then
                        If a_databaseType = clsDatabase.DatabaseTypes.Access Then
                            Return "[" & Me.Name.Trim & "]"
                        Else
                            Return """" & Me.Name.Trim & """"
                        End If
                    Else
                        Return Me.Name
                    End If
                Catch Ex As Exception
                    Throw New Exception("Error in SqlBuilderStruct.NameFormatted.", Ex)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' PostgreSQL also doubles backslashes, so O'Brien\x becomes 'O''Brien\\x' there but
        ''' 'O''Brien\x' elsewhere.
        ''' </summary>
        Private Function AddQuotesPrivate(ByVal a_value As String, ByVal a_databaseType As clsDatabase.DatabaseTypes) As String
            'Adds single quotes to the front and back of the string.  All single quotes within the
            'string are changed to double single quotes for use in a SQL string statement.
            'i.e.   X   --->   'X'
            '       X'Y   --->   'X''Y'

            Try
                If a_databaseType = clsDatabase.DatabaseTypes.PostgreSql Then
                    'Also need to replace all \ with \\
                    Return "'" & a_value.Replace("'", "''").Replace("\", "\\") & "'"
                Else
                    Return "'" & a_value.Replace("'", "''") & "'"
                End If
            Catch ex As Exception
                Throw New Exception("Error in clsSQLBuilder.AddQuotesPrivate.", ex)
            End Try
        End Function

        ''' <summary>
        ''' The value is trimmed and uppercased before testing, so " yes " and "Xyz" count as true,
        ''' while "0", "", Nothing and anything unrecognised count as false; any exception also
        ''' gives false.
        ''' </summary>
        Private Function ValBooleanPrivate(ByVal a_value As String) As Boolean
            Try

                If a_value Is Nothing Then
                    Return False
                End If

                a_value = a_value.Trim.ToUpper
                'True, 1, Yes, Mark or Access bit
                If a_value.StartsWith("T") = True OrElse a_value = "1" OrElse a_value.StartsWith("Y") = True OrElse a_value.StartsWith("X") = True OrElse a_value = "-1" Then
                    Return True
                Else
                    Return False
                End If
            Catch
                Return False
            End Try
        End Function

    End Class

    ''' <summary>
    ''' FixCase reads this when a column is added. It changes only the stored Name, never the lookup
    ''' key.
    ''' </summary>
    Public Enum DatabaseCases
        NoCase
        UpperCase
        LowerCase
    End Enum

    ''' <summary>
    ''' TempValue columns stay in the collection and appear in the grid and list view output, but
    ''' the INSERT, UPDATE and WHERE builders skip them.
    ''' </summary>
    Public Enum SQLDataTypes
        StringAutoNull
        StringNoNull
        Numeric
        DateValue
        Bit
        Bool
        Other
        TempValue
    End Enum

    Private m_databaseCase As DatabaseCases
    ''' <summary>
    ''' Keys are lowercased column names, so lookups ignore case and two names differing only in
    ''' case collide. Every Build method and the numeric indexer walk the columns in alphabetical
    ''' key order, not in the order they were added.
    ''' </summary>
    Private m_data As New SortedList(Of String, SqlBuilderStruct)
    Private m_tableName As String = ""
    Private m_databaseType As clsDatabase.DatabaseTypes = clsDatabase.DatabaseTypes.SqlServer
    Public Property TableName() As String
        Get
            Return m_tableName
        End Get
        Set(ByVal value As String)
            m_tableName = value
        End Set
    End Property

    Public Property DatabaseCase() As DatabaseCases
        'Determines the letter case used to store column/table names within the database.
        Get
            Return m_databaseCase
        End Get
        Set(ByVal value As DatabaseCases)
            m_databaseCase = value
        End Set
    End Property

    Public Property DatabaseType() As clsDatabase.DatabaseTypes
        'Used to define the type of database.  Affects the way quotations are added around
        'column and table names.
        Get
            Return m_databaseType
        End Get
        Set(ByVal value As clsDatabase.DatabaseTypes)
            m_databaseType = value
        End Set
    End Property

    ''' <summary>
    ''' This indexer is used to retrieve a structure containing the data and formatting
    ''' rules for the specified column name.
    ''' </summary>
    ''' <param name="a_columnName">The name of the column to retrieve.</param>
    ''' <value>The value parameter is not used.</value>
    ''' <returns>Structure containing the data for the specified column.</returns>
    ''' <remarks>
    ''' Created : 10/27/2005
    ''' Modified:
    ''' </remarks>
    Default Public Property Item(ByVal a_columnName As String) As SqlBuilderStruct
        Get
            ' An unknown name throws KeyNotFoundException, so call Exists first when the column
            ' may be absent. The setter adds a new entry when the key is not present.
            Return m_data.Item(a_columnName.ToLower)
        End Get
        Set(ByVal value As SqlBuilderStruct)
            m_data.Item(a_columnName.ToLower) = value
        End Set
    End Property

    Default Public Property Item(ByVal a_columnNumber As Integer) As SqlBuilderStruct
        Get
            ' Positions follow the sorted key order, so index 0 is the alphabetically first
            ' column, not the first one added.
            Return m_data.Values(a_columnNumber)
        End Get
        Set(ByVal value As SqlBuilderStruct)
            ' Replaces the entry at that position but keeps its old key, so a value whose Name
            ' differs is still looked up under the previous name.
            m_data.Item(m_data.Keys(a_columnNumber)) = value
        End Set
    End Property

    Public ReadOnly Property Exists(ByVal a_columnName As String) As Boolean
        Get
            Return m_data.ContainsKey(a_columnName.ToLower)
        End Get
    End Property

    ''' <summary>
    ''' FixCase adjusts the stored Name at this point, so DatabaseCase must be set before columns
    ''' are added; changing it later leaves existing names as they were.
    ''' </summary>
    Public Sub AddColumn(ByVal a_columnName As String, _
               ByVal a_fieldValue As String, _
               ByVal a_dataType As SQLDataTypes, _
               Optional ByVal a_isPrimaryKey As Boolean = False, _
               Optional ByVal a_maxLength As Integer = 0, _
               Optional ByVal a_isReservedColumnName As Boolean = False)
        'Adds a column to the list of columns used when building the SQL string.
        Try
            Dim l_column As New SqlBuilderStruct
            l_column.Name = FixCase(a_columnName)
            l_column.IsPrimaryKey = a_isPrimaryKey
            l_column.Value = a_fieldValue
            l_column.DataType = a_dataType
            l_column.MaxLength = a_maxLength
            l_column.IsReservedColumnName = a_isReservedColumnName

            ' The key is always lowercase, whatever DatabaseCase is. A name already present in any
            ' letter case makes Add throw, and that error is rethrown wrapped.
            m_data.Add(a_columnName.ToLower, l_column)

        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.AddColumn.", ex)
        End Try
    End Sub 'AddColumn

    Public Sub RemoveColumn(ByVal a_columnName As String)
        'Removes a column from the list of columns to be used when building the SQL string.
        Try
            ' Removing an absent column is an error. The not-found exception is itself caught
            ' below and wrapped again, so callers see it as the inner exception.
            If m_data.ContainsKey(a_columnName.ToLower) = True Then
                m_data.Remove(a_columnName.ToLower)
            Else
                Throw New Exception("Error in clsSQLBuilder.RemoveColumn.  Column Name '" & _
                a_columnName & "' Not Found.")
            End If
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.RemoveColumn.", ex)
        End Try
    End Sub 'RemoveColumn

    Public Sub Clear()
        m_data.Clear()
    End Sub

    ''' <summary>
    ''' Makes two passes over the same sorted list so that names and values line up by position. For
    ''' example, id = "5" (Numeric) and name = "Bob" (StringAutoNull) on table t give INSERT INTO t
    ''' (id, name), a line break, then VALUES (5, 'Bob').
    ''' </summary>
    Public Function BuildInsertSQL() As String
        'Builds an SQL Insert string withing the existing object.
        Dim l_string As New System.Text.StringBuilder

        Try
            l_string.Append("INSERT INTO " & m_tableName & " (")

            For x As Integer = 0 To m_data.Count - 1
                If m_data.Values(x).DataType = SQLDataTypes.TempValue Then
                    'Do not add column
                Else
                    l_string.Append(m_data.Values(x).NameFormatted(m_databaseType))
                    l_string.Append(", ")
                End If
            Next

            ' Drops the ", " left after the last name; the same step follows the values below.
            l_string.Length -= 2
            l_string.AppendLine(")")

            l_string.Append("VALUES (")
            For x As Integer = 0 To m_data.Count - 1
                If m_data.Values(x).DataType = SQLDataTypes.TempValue Then
                    'Do not add column
                Else
                    l_string.Append(m_data.Values(x).ValueFormatted(m_databaseType))
                    l_string.Append(", ")
                End If
            Next

            l_string.Length -= 2
            l_string.Append(")")

            Return l_string.ToString
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildInsertSQL.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Primary-key columns are left out of SET and used only in the WHERE clause. With the insert
    ''' example's columns and id marked as key, the result is UPDATE t SET, then name = 'Bob', then
    ''' WHERE id = 5, each on its own line.
    ''' </summary>
    Public Function BuildUpdateSQL() As String
        'Builds an SQL Update string within the existing object.
        Dim l_string As New System.Text.StringBuilder

        Try
            l_string.AppendLine("UPDATE " & m_tableName & " SET ")

            For x As Integer = 0 To m_data.Count - 1
                If m_data.Values(x).IsPrimaryKey = False AndAlso _
                   m_data.Values(x).DataType <> SQLDataTypes.TempValue Then
                    l_string.Append(m_data.Values(x).NameFormatted(m_databaseType))
                    l_string.Append(" = ")
                    l_string.Append(m_data.Values(x).ValueFormatted(m_databaseType))
                    l_string.AppendLine(", ")
                End If
            Next

            ' Removes the trailing ", " plus the line break from AppendLine. At least one non-key
            ' column is expected.
            l_string.Length -= 2 + Environment.NewLine.Length

            ' BuildWhereClause starts with its own line break, so WHERE begins on a new line after
            ' the last assignment.
            l_string.Append(Me.BuildWhereClause)

            Return l_string.ToString
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildUpdateSQL.", ex)
        End Try
    End Function 'BuildUpdateSQL

    Public Function BuildDeleteSQL() As String
        'Builds an SQL Delete string within the existing object.
        Try
            ' The WHERE clause comes only from primary-key columns; with none marked, the
            ' statement has no condition and applies to every row of the table.
            Return "DELETE FROM " & m_tableName & Me.BuildWhereClause
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildDeleteSQL.", ex)
        End Try
    End Function 'BuildDeleteSQL

    ''' <summary>
    ''' Used by both the UPDATE and DELETE builders. Each key column goes on its own line, the first
    ''' prefixed WHERE and the rest AND, and is compared with its formatted value. With no
    ''' primary-key column it returns an empty string.
    ''' </summary>
    Private Function BuildWhereClause() As String
        'Builds the where clause for an SQL statement.
        Dim l_string As New System.Text.StringBuilder
        Dim l_isFirstPrimaryKey As Boolean
        Dim x As Integer

        Try
            'Add the primary key portion of the statement.
            l_isFirstPrimaryKey = True

            For x = 0 To m_data.Count - 1
                If m_data.Values(x).IsPrimaryKey = True AndAlso
   m_data.Values(x).DataType <> SQLDataTypes.TempValue Then
                    l_string.AppendLine("")
                    If l_isFirstPrimaryKey = True Then
                        l_string.Append("WHERE ")
                    Else
                        l_string.Append("AND ")
                    End If
                    l_string.Append(m_data.Values(x).NameFormatted(m_databaseType))
                    l_string.Append(" = ")
                    l_string.Append(m_data.Values(x).ValueFormatted(m_databaseType))
                    l_isFirstPrimaryKey = False
                End If
            Next

            'End of primary key portion.

            Return l_string.ToString
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildWhereClause.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Comma-separated overload. Splitting leaves surrounding spaces, which the list overload trims
    ''' from each name.
    ''' </summary>
    Public Function BuildGridRowArray(ByVal a_columnNames As String) As String()

        Try
            Dim l_columns As New List(Of String)
            l_columns.AddRange(Split(a_columnNames, ","))

            Return BuildGridRowArray(l_columns)

        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildGridRowArray.", ex)
        End Try
    End Function 'BuildGridRowArray

    ''' <summary>
    ''' A name that matches a column yields that column's raw Value, not the SQL-formatted one;
    ''' enclosing single quotes are removed only for Other columns. A name that matches no column is
    ''' emitted as literal text with its enclosing quotes removed, so "id, 'N/A'" gives the id value
    ''' followed by N/A.
    ''' </summary>
    Public Function BuildGridRowArray(ByVal a_columnNames As List(Of String)) As String()
        'Returns an array of string values that may be inserted into a grid row.

        Try
            Dim l_array As New List(Of String)

            For Each l_columnName As String In a_columnNames
                l_columnName = l_columnName.Trim

                If Me.Exists(l_columnName) = True Then
                    ' Other values are stored as ready-made SQL literals, so their quotes are
                    ' stripped for display.
                    If Me.Item(l_columnName.ToLower).DataType = SQLDataTypes.Other Then
                        l_array.Add(RemoveQuotesPrivate(Me.Item(l_columnName.ToLower).Value))
                    Else
                        l_array.Add(Me.Item(l_columnName.ToLower).Value)
                    End If
                Else
                    l_array.Add(RemoveQuotesPrivate(l_columnName))
                End If
            Next

            Return l_array.ToArray
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildGridRowArray.", ex)
        End Try
    End Function 'BuildGridRowArray

    ''' <summary>
    ''' Same value rules as BuildGridRowArray, but the values are joined with tabs instead of
    ''' returned as an array.
    ''' </summary>
    Public Function BuildGridRowString(ByVal a_columnNames As String) As String
        'Returns tab delimited values that may be imported into a grid.

        Try
            Dim l_rowValues As New System.Text.StringBuilder
            Dim l_columns As New List(Of String)
            l_columns.AddRange(Split(a_columnNames, ","))

            For Each l_columnName As String In l_columns
                l_columnName = l_columnName.Trim

                If Me.Exists(l_columnName) = True Then
                    If Me.Item(l_columnName.ToLower).DataType = SQLDataTypes.Other Then
                        l_rowValues.Append(RemoveQuotesPrivate(Me.Item(l_columnName.ToLower).Value))
                    Else
                        l_rowValues.Append(Me.Item(l_columnName.ToLower).Value)
                    End If
                Else
                    l_rowValues.Append(RemoveQuotesPrivate(l_columnName))
                End If
                l_rowValues.Append(vbTab)
            Next

            ' Each entry appended one tab, and Split always yields at least one entry, so this
            ' removes exactly the final tab.
            l_rowValues.Length -= 1

            Return l_rowValues.ToString
        Catch Ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildGridRowString.", Ex)
        End Try
    End Function 'BuildGridRowString

    ''' <summary>
    ''' Same value rules as BuildGridRowArray. The first value becomes the item's Text and each
    ''' following one becomes a subitem, matching ListView column order.
    ''' </summary>
    Public Function BuildListViewRow(ByVal a_columnNames As String) As ListViewItem
        'Returns a list view item that may be inserted into a listview object.

        Try
            Dim l_value As String = ""
            Dim l_lvi As New ListViewItem
            Dim l_columns As New List(Of String)
            l_columns.AddRange(Split(a_columnNames, ","))

            Dim l_isFirstValue As Boolean = True

            For Each l_columnName As String In l_columns
                l_columnName = l_columnName.Trim

                If Me.Exists(l_columnName) = True Then
                    If Me.Item(l_columnName.ToLower).DataType = SQLDataTypes.Other Then
                        l_value = (RemoveQuotesPrivate(Me.Item(l_columnName.ToLower).Value))
                    Else
                        l_value = Me.Item(l_columnName.ToLower).Value
                    End If
                Else
                    l_value = RemoveQuotesPrivate(l_columnName)
                End If

                If l_isFirstValue = True Then
                    l_lvi.Text = l_value
                    l_isFirstValue = False
                Else
                    l_lvi.SubItems.Add(l_value)
                End If
            Next

            Return l_lvi

        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.BuildListViewRow.", ex)
        End Try
    End Function 'BuildListViewRow

    ''' <summary>
    ''' Strips one pair of enclosing single quotes and turns doubled quotes back into single ones,
    ''' so 'it''s' gives it's. A value shorter than two characters, or not enclosed in quotes, is
    ''' returned as passed, untrimmed.
    ''' </summary>
    Private Function RemoveQuotesPrivate(ByVal a_value As String) As String
        'Removes the single quotes from the ends of strings.
        Try
            Dim l_value As String = Trim(a_value)
            If Len(l_value) > 1 Then
                If Left(l_value, 1) = "'" AndAlso _
                   Right(l_value, 1) = "'" Then
                    a_value = Mid(l_value, 2, Len(l_value) - 2)
                    Return Replace(a_value, "''", "'")
                End If
            End If

            Return a_value
        Catch Ex As Exception
            Throw New Exception("Error in clsSQLBuilder.RemoveQuotesPrivate.", Ex)
        End Try
    End Function

    ''' <summary>
    ''' Applied only to the Name stored by AddColumn; NoCase leaves the name as given.
    ''' </summary>
    Private Function FixCase(ByVal a_value As String) As String
        'Changes the case of a string of the database requires it.
        Try
            Select Case m_databaseCase
                Case DatabaseCases.UpperCase
                    Return a_value.ToUpper
                Case DatabaseCases.LowerCase
                    Return a_value.ToLower
                Case Else
                    Return a_value
            End Select
        Catch ex As Exception
            Throw New Exception("Error in clsSQLBuilder.FixCase.", ex)
        End Try
    End Function
#End Region

End Class
