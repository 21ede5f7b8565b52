' Stand-in for SQL Server CE (System.Data.SqlServerCe), written for QueryTool2008 from the calls
' clsDatabaseSQLServerCE.vb makes; it runs on SQLite (System.Data.SQLite) over the file that the
' connection string's Data Source names.
'
' Rewrites the two SQL Server CE forms that the program sends and SQLite does not understand:
'   SELECT [DISTINCT|ALL] TOP n ... / TOP (n) / TOP (@p)  ->  SELECT ... LIMIT n
'   information_schema.columns                            ->  a subquery over sqlite_master and
'                                                             pragma_table_info
' Everything else is passed to SQLite unchanged. String literals, quoted identifiers and comments
' are never touched.

Imports System.Text
Imports System.Text.RegularExpressions

Namespace System.Data.SqlServerCe

    Friend Module SqlCeSqlTranslator

        ''' <summary>
        ''' What information_schema.columns becomes: one row per column of every user table, with
        ''' table_name and column_name (the two columns the program reads) and a few more.
        ''' </summary>
        Private Const ColumnsSubquery As String =
            "(SELECT m.name AS table_name, p.name AS column_name, p.cid + 1 AS ordinal_position, " &
            "p.type AS data_type, CASE WHEN p.""notnull"" = 0 THEN 'YES' ELSE 'NO' END AS is_nullable, " &
            "p.dflt_value AS column_default " &
            "FROM sqlite_master AS m JOIN pragma_table_info(m.name) AS p " &
            "WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite\_%' ESCAPE '\')"

        Private ReadOnly TopPattern As New Regex(
            "\bSELECT\s+(?:(?:DISTINCT|ALL)\s+)?(?<top>TOP\s*(?:\(\s*(?<n>\d+|@\w+)\s*\)|(?<n>\d+)))(?!\s*(?:PERCENT\b|WITH\s+TIES\b))",
            RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

        Private ReadOnly ColumnsPattern As New Regex(
            "(?<![\w.])information_schema\s*\.\s*columns(?!\w)",
            RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

        ''' <summary>Returns the SQL that SQLite should run for the given SQL Server CE text.</summary>
        Public Function Translate(ByVal sql As String) As String
            If String.IsNullOrEmpty(sql) Then Return sql
            Dim result As String = TranslateTop(sql)
            result = TranslateInformationSchema(result)
            Return result
        End Function

        ''' <summary>
        ''' Removes each "TOP n" after a SELECT and adds " LIMIT n" where that SELECT ends: at the
        ''' closing parenthesis of the subquery it is in, at a semicolon on its own level, or at the
        ''' end of the text.
        ''' </summary>
        Private Function TranslateTop(ByVal sql As String) As String
            Dim code As String = MaskLiterals(sql)
            Dim matches As MatchCollection = TopPattern.Matches(code)
            If matches.Count = 0 Then Return sql

            ' (position, characters removed, text inserted), applied from the end backwards so the
            ' earlier positions stay valid.
            Dim edits As New List(Of Tuple(Of Integer, Integer, String))
            For Each m As Match In matches
                Dim topGroup As Group = m.Groups("top")
                Dim count As String = m.Groups("n").Value
                ' The space before TOP stays, the one after it goes with it.
                Dim removeEnd As Integer = topGroup.Index + topGroup.Length
                While removeEnd < code.Length AndAlso Char.IsWhiteSpace(code(removeEnd))
                    removeEnd += 1
                End While
                edits.Add(Tuple.Create(topGroup.Index, removeEnd - topGroup.Index, ""))
                edits.Add(Tuple.Create(FindStatementEnd(code, removeEnd), 0, " LIMIT " & count))
            Next

            edits.Sort(Function(a, b) b.Item1.CompareTo(a.Item1))
            Dim builder As New StringBuilder(sql)
            For Each e In edits
                If e.Item2 > 0 Then builder.Remove(e.Item1, e.Item2)
                If e.Item3.Length > 0 Then builder.Insert(e.Item1, e.Item3)
            Next
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' The index where the SELECT that contains <paramref name="start"/> ends, moved back over
        ''' trailing white space.
        ''' </summary>
        Private Function FindStatementEnd(ByVal code As String, ByVal start As Integer) As Integer
            Dim depth As Integer = 0
            Dim index As Integer = start
            While index < code.Length
                Dim c As Char = code(index)
                If c = "("c Then
                    depth += 1
                ElseIf c = ")"c Then
                    If depth = 0 Then Exit While
                    depth -= 1
                ElseIf c = ";"c AndAlso depth = 0 Then
                    Exit While
                End If
                index += 1
            End While
            While index > start AndAlso Char.IsWhiteSpace(code(index - 1))
                index -= 1
            End While
            Return index
        End Function

        ''' <summary>Replaces each information_schema.columns reference by a SQLite subquery.</summary>
        Private Function TranslateInformationSchema(ByVal sql As String) As String
            Dim code As String = MaskLiterals(sql)
            Dim matches As MatchCollection = ColumnsPattern.Matches(code)
            If matches.Count = 0 Then Return sql

            Dim builder As New StringBuilder(sql)
            For i As Integer = matches.Count - 1 To 0 Step -1
                builder.Remove(matches(i).Index, matches(i).Length)
                builder.Insert(matches(i).Index, ColumnsSubquery)
            Next
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' Returns a copy of the SQL of the same length in which string literals, quoted
        ''' identifiers ("..." and [...]) and comments are blanked out, so that patterns matched on
        ''' the copy only ever see SQL code and their positions hold in the original.
        ''' </summary>
        Private Function MaskLiterals(ByVal sql As String) As String
            Dim chars As Char() = sql.ToCharArray()
            Dim i As Integer = 0
            While i < chars.Length
                Dim c As Char = chars(i)
                Dim closing As String = Nothing
                If c = "'"c Then
                    closing = "'"
                ElseIf c = """"c Then
                    closing = """"
                ElseIf c = "["c Then
                    closing = "]"
                ElseIf c = "-"c AndAlso i + 1 < chars.Length AndAlso chars(i + 1) = "-"c Then
                    closing = vbLf
                ElseIf c = "/"c AndAlso i + 1 < chars.Length AndAlso chars(i + 1) = "*"c Then
                    closing = "*/"
                End If

                If closing Is Nothing Then
                    i += 1
                    Continue While
                End If

                ' Blank from the opening mark up to and including the closing one. A doubled quote
                ' inside a literal ('it''s') simply closes and reopens it, which masks the same way.
                Dim startIndex As Integer = i
                Dim endIndex As Integer = sql.IndexOf(closing, i + If(closing.Length = 2 OrElse closing = vbLf, 2, 1), StringComparison.Ordinal)
                If endIndex < 0 Then
                    endIndex = chars.Length
                Else
                    endIndex += closing.Length
                End If
                For j As Integer = startIndex To endIndex - 1
                    If chars(j) <> vbLf(0) Then chars(j) = " "c
                Next
                i = endIndex
            End While
            Return New String(chars)
        End Function

    End Module

End Namespace
