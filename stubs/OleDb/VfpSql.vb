' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): this file turns Visual FoxPro's SQL dialect
' into SQLite's (literals, operators, function names, clause order, "?" parameters, "+" on strings).
Imports System.Text

Namespace OleDb

    Friend Enum TokKind
        Word
        Str
        Num
        Op
        LPar
        RPar
        Comma
        Param
        DateLit
    End Enum

    Friend Class Tok
        Public Kind As TokKind
        Public Text As String

        Public Sub New(ByVal kind As TokKind, ByVal text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub

        Public Function IsWord(ByVal ParamArray words() As String) As Boolean
            If Kind <> TokKind.Word Then Return False
            For Each w As String In words
                If String.Equals(Text, w, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Function IsOp(ByVal op As String) As Boolean
            Return Kind = TokKind.Op AndAlso Text = op
        End Function
    End Class

    Friend Class VfpSql

        ''' <summary>Functions whose result is a string: a "+" beside them joins strings.</summary>
        Private Shared ReadOnly StringFunctions As New HashSet(Of String)(New String() {
            "ALLTRIM", "LTRIM", "RTRIM", "TRIM", "UPPER", "LOWER", "STR", "SUBSTR", "LEFT", "RIGHT", "VFPLEFT", "VFPRIGHT",
            "PADR", "PADL", "SPACE", "DTOC", "DTOS", "TRANSF", "TRANSFORM", "CHR", "CHAR"}, StringComparer.OrdinalIgnoreCase)

        ''' <summary>An AS right after the position given (the number before it is a named column).</summary>
        Private Shared ReadOnly AsAfter As New RegularExpressions.Regex("\G\s+AS\s", RegularExpressions.RegexOptions.IgnoreCase)

        ''' <summary>Visual FoxPro names that SQLite knows under another name (or reads as a keyword).</summary>
        Private Shared ReadOnly Renames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"CNT", "COUNT"}, {"TRIM", "RTRIM"}, {"NVL", "IFNULL"}, {"LEFT", "VFPLEFT"}, {"RIGHT", "VFPRIGHT"},
            {"INT", "VFPINT"}, {"DATE", "VFPDATE"}, {"CHR", "CHAR"}}

        Public Shared Function Tokenize(ByVal sql As String) As List(Of Tok)
            Dim toks As New List(Of Tok)
            Dim n As Integer = sql.Length
            Dim i As Integer = 0
            While i < n
                Dim c As Char = sql(i)
                If Char.IsWhiteSpace(c) OrElse c = ";"c Then
                    i += 1
                ElseIf c = "'"c OrElse c = """"c Then
                    Dim j As Integer = sql.IndexOf(c, i + 1)
                    If j < 0 Then j = n
                    toks.Add(New Tok(TokKind.Str, sql.Substring(i + 1, j - i - 1)))
                    i = j + 1
                ElseIf c = "{"c Then
                    Dim j As Integer = sql.IndexOf("}"c, i + 1)
                    If j < 0 Then j = n
                    toks.Add(New Tok(TokKind.DateLit, sql.Substring(i + 1, j - i - 1)))
                    i = j + 1
                ElseIf c = "["c Then
                    Dim j As Integer = sql.IndexOf("]"c, i + 1)
                    If j < 0 Then j = n - 1
                    ' Bracketed text stays a word with its brackets, which SQLite reads as a
                    ' quoted name, whereas Visual FoxPro reads [text] as a character literal.
                    toks.Add(New Tok(TokKind.Word, sql.Substring(i, j - i + 1)))
                    i = j + 1
                ElseIf c = "."c AndAlso Logical(sql, i) IsNot Nothing Then
                    Dim lit As String = Logical(sql, i)
                    toks.Add(New Tok(TokKind.Num, If(lit = "NULL", "NULL", If(lit = "T", "1", "0"))))
                    i += lit.Length + 2
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1)) AndAlso Not PrevIsWord(toks)) Then
                    Dim j As Integer = i
                    While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                        j += 1
                    End While
                    Dim num As String = sql.Substring(i, j - i)
                    ' A whole number as a column (0 AS SUMDUE) is numeric, a Decimal column as the provider gives it.
                    If Not num.Contains(".") AndAlso AsAfter.IsMatch(sql, j) Then num &= ".0"
                    toks.Add(New Tok(TokKind.Num, num))
                    i = j
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                        j += 1
                    End While
                    toks.Add(New Tok(TokKind.Word, sql.Substring(i, j - i)))
                    i = j
                ElseIf c = "?"c Then
                    toks.Add(New Tok(TokKind.Param, "?"))
                    i += 1
                ElseIf c = "("c Then
                    toks.Add(New Tok(TokKind.LPar, "("))
                    i += 1
                ElseIf c = ")"c Then
                    toks.Add(New Tok(TokKind.RPar, ")"))
                    i += 1
                ElseIf c = ","c Then
                    toks.Add(New Tok(TokKind.Comma, ","))
                    i += 1
                Else
                    Dim two As String = If(i + 1 < n, sql.Substring(i, 2), "")
                    If two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "==" OrElse two = "||" Then
                        toks.Add(New Tok(TokKind.Op, two))
                        i += 2
                    Else
                        toks.Add(New Tok(TokKind.Op, c.ToString))
                        i += 1
                    End If
                End If
            End While
            Return toks
        End Function

        Private Shared Function PrevIsWord(ByVal toks As List(Of Tok)) As Boolean
            Return toks.Count > 0 AndAlso (toks(toks.Count - 1).Kind = TokKind.Word OrElse toks(toks.Count - 1).Kind = TokKind.RPar)
        End Function

        ''' <summary>.T. .F. .NULL. at position i, or Nothing.</summary>
        Private Shared Function Logical(ByVal sql As String, ByVal i As Integer) As String
            For Each lit As String In New String() {"T", "F", "NULL"}
                If i + lit.Length + 1 < sql.Length AndAlso String.Compare(sql, i + 1, lit, 0, lit.Length, StringComparison.OrdinalIgnoreCase) = 0 AndAlso sql(i + lit.Length + 1) = "."c Then Return lit
            Next
            Return Nothing
        End Function

        ''' <summary>{^2009-01-31}, {01/31/2009}, {} to SQLite's 'yyyy-mm-dd' text (an empty date is 1899-12-30).</summary>
        Public Shared Function DateText(ByVal lit As String) As String
            Dim s As String = lit.Trim.TrimStart("^"c).Trim
            If s.Replace("/", "").Replace("-", "").Replace(".", "").Replace(":", "").Trim = "" Then Return "1899-12-30"
            Dim d As Date
            ' Slash and dash dates without a year first are read month first, as in 01/31/2009,
            ' whatever the date setting, whereas Visual FoxPro reads such a literal in its SET
            ' DATE order.
            Dim formats() As String = {"yyyy-M-d", "yyyy/M/d", "yyyy-M-d H:m:s", "yyyy-M-d H:m", "yyyy/M/d H:m:s", "M/d/yyyy", "M/d/yy", "M-d-yyyy", "M/d/yyyy H:m:s", "yyyy.M.d"}
            If Date.TryParseExact(s, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, d) Then
                If d.TimeOfDay.Ticks = 0 Then Return d.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            End If
            Throw New OleDbException("Date/Datetime evaluated to an invalid value: {" & lit & "}")
        End Function

        ''' <summary>The whole translation. colTypes: per table (and "" for all) column name to DBF type.</summary>
        Public Shared Function Translate(ByVal source As List(Of Tok), ByVal colTypes As Dictionary(Of String, Dictionary(Of String, Char)), ByRef paramCount As Integer) As String
            Dim toks As New List(Of Tok)
            paramCount = 0
            Dim i As Integer = 0
            While i < source.Count
                Dim t As Tok = source(i)
                Dim nextTok As Tok = If(i + 1 < source.Count, source(i + 1), Nothing)
                Select Case t.Kind
                    Case TokKind.DateLit
                        toks.Add(New Tok(TokKind.Str, DateText(t.Text)))
                    Case TokKind.Param
                        toks.Add(New Tok(TokKind.Param, "@p" & paramCount.ToString))
                        paramCount += 1
                    Case TokKind.Op
                        Select Case t.Text
                            Case "==" : toks.Add(New Tok(TokKind.Op, "="))
                            Case "!=", "#" : toks.Add(New Tok(TokKind.Op, "<>"))
                            Case "!" : toks.Add(New Tok(TokKind.Word, "NOT"))
                            Case Else : toks.Add(t)
                        End Select
                    Case TokKind.Word
                        If nextTok IsNot Nothing AndAlso nextTok.Kind = TokKind.LPar AndAlso t.IsWord("RECNO") AndAlso i + 2 < source.Count AndAlso source(i + 2).Kind = TokKind.RPar Then
                            toks.Add(New Tok(TokKind.Word, "rowid"))
                            i += 2
                        ElseIf nextTok IsNot Nothing AndAlso nextTok.Kind = TokKind.LPar AndAlso Renames.ContainsKey(t.Text) Then
                            toks.Add(New Tok(TokKind.Word, Renames(t.Text)))
                        Else
                            toks.Add(t)
                        End If
                    Case Else
                        toks.Add(t)
                End Select
                i += 1
            End While
            toks = Reorder(toks)
            JoinStrings(toks, colTypes)
            Return Render(toks)
        End Function

        Public Shared Function Render(ByVal toks As List(Of Tok)) As String
            Dim sb As New StringBuilder
            Dim prev As Tok = Nothing
            For Each t As Tok In toks
                If prev IsNot Nothing Then
                    Dim tight As Boolean = t.IsOp(".") OrElse prev.IsOp(".") OrElse t.Kind = TokKind.RPar OrElse t.Kind = TokKind.Comma _
                        OrElse prev.Kind = TokKind.LPar OrElse (t.Kind = TokKind.LPar AndAlso prev.Kind = TokKind.Word AndAlso Not prev.IsWord("IN", "AND", "OR", "NOT", "ON", "FROM", "JOIN", "WHERE", "SELECT", "VALUES", "EXISTS", "AS", "BY", "HAVING", "UNION", "ALL", "SET"))
                    If Not tight Then sb.Append(" "c)
                End If
                If t.Kind = TokKind.Str Then
                    sb.Append("'"c).Append(t.Text.Replace("'", "''")).Append("'"c)
                Else
                    sb.Append(t.Text)
                End If
                prev = t
            Next
            Return sb.ToString
        End Function

        Public Shared Function MatchParen(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
            Dim depth As Integer = 0
            For j As Integer = i To toks.Count - 1
                If toks(j).Kind = TokKind.LPar Then depth += 1
                If toks(j).Kind = TokKind.RPar Then
                    depth -= 1
                    If depth = 0 Then Return j
                End If
            Next
            Return toks.Count
        End Function

        Private Shared Function MatchParenBack(ByVal toks As List(Of Tok), ByVal j As Integer) As Integer
            Dim depth As Integer = 0
            For i As Integer = j To 0 Step -1
                If toks(i).Kind = TokKind.RPar Then depth += 1
                If toks(i).Kind = TokKind.LPar Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>Puts the clauses of every SELECT (subqueries too) in SQL order: Visual FoxPro also takes
        ''' "order by ... where ..." and "group by ... where ...". TOP n becomes LIMIT n; "union (select ...)"
        ''' loses its parentheses.</summary>
        Private Shared Function Reorder(ByVal toks As List(Of Tok)) As List(Of Tok)
            Dim out As New List(Of Tok)
            Dim i As Integer = 0
            While i < toks.Count
                If toks(i).Kind = TokKind.LPar Then
                    Dim j As Integer = MatchParen(toks, i)
                    out.Add(toks(i))
                    out.AddRange(Reorder(toks.GetRange(i + 1, Math.Min(j, toks.Count) - i - 1)))
                    If j < toks.Count Then out.Add(toks(j))
                    i = j + 1
                Else
                    out.Add(toks(i))
                    i += 1
                End If
            End While
            Dim depth As Integer = 0
            For k As Integer = 0 To out.Count - 1
                If out(k).Kind = TokKind.LPar Then depth += 1
                If out(k).Kind = TokKind.RPar Then depth -= 1
                If depth = 0 AndAlso out(k).IsWord("SELECT") Then
                    Dim head As List(Of Tok) = out.GetRange(0, k)
                    head.AddRange(ReorderSelect(out.GetRange(k, out.Count - k)))
                    Return head
                End If
            Next
            Return out
        End Function

        Private Shared Function ReorderSelect(ByVal toks As List(Of Tok)) As List(Of Tok)
            Dim parts As New List(Of List(Of Tok))
            Dim seps As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth As Integer = 0
            Dim k As Integer = 0
            While k < toks.Count
                Dim t As Tok = toks(k)
                If t.Kind = TokKind.LPar Then depth += 1
                If t.Kind = TokKind.RPar Then depth -= 1
                If depth = 0 AndAlso t.IsWord("UNION") Then
                    parts.Add(cur)
                    Dim sep As New List(Of Tok) From {t}
                    If k + 1 < toks.Count AndAlso toks(k + 1).IsWord("ALL") Then
                        sep.Add(toks(k + 1))
                        k += 1
                    End If
                    seps.Add(sep)
                    cur = New List(Of Tok)
                Else
                    cur.Add(t)
                End If
                k += 1
            End While
            parts.Add(cur)

            Dim result As New List(Of Tok)
            Dim orderBy As List(Of Tok) = Nothing
            Dim limit As Tok = Nothing
            For p As Integer = 0 To parts.Count - 1
                Dim part As List(Of Tok) = parts(p)
                If part.Count > 1 AndAlso part(0).Kind = TokKind.LPar AndAlso part(1).IsWord("SELECT") Then
                    Dim j As Integer = MatchParen(part, 0)
                    Dim inner As List(Of Tok) = part.GetRange(1, Math.Min(j, part.Count) - 1)
                    If j + 1 < part.Count Then inner.AddRange(part.GetRange(j + 1, part.Count - j - 1))
                    part = inner
                End If
                ' depth-0 clause starts
                Dim starts As New List(Of Integer)
                depth = 0
                For q As Integer = 0 To part.Count - 1
                    If part(q).Kind = TokKind.LPar Then depth += 1
                    If part(q).Kind = TokKind.RPar Then depth -= 1
                    If depth = 0 AndAlso (part(q).IsWord("FROM", "WHERE", "HAVING") OrElse
                        (part(q).IsWord("GROUP", "ORDER") AndAlso q + 1 < part.Count AndAlso part(q + 1).IsWord("BY"))) Then starts.Add(q)
                Next
                Dim selectEnd As Integer = If(starts.Count > 0, starts(0), part.Count)
                Dim selectList As List(Of Tok) = part.GetRange(0, selectEnd)
                Dim at As Integer = 1
                If at < selectList.Count AndAlso selectList(at).IsWord("ALL", "DISTINCT") Then at += 1
                ' TOP n becomes a plain LIMIT n, so rows tied at the cut are dropped and a TOP
                ' with no ORDER BY is accepted; Visual FoxPro requires ORDER BY with TOP and may
                ' return more than n rows when values tie.
                If at + 1 < selectList.Count AndAlso selectList(at).IsWord("TOP") AndAlso selectList(at + 1).Kind = TokKind.Num Then
                    limit = selectList(at + 1)
                    selectList.RemoveRange(at, 2)
                End If
                Dim clauses As New Dictionary(Of String, List(Of Tok))(StringComparer.OrdinalIgnoreCase)
                For s As Integer = 0 To starts.Count - 1
                    Dim e As Integer = If(s + 1 < starts.Count, starts(s + 1), part.Count)
                    clauses(part(starts(s)).Text.ToUpperInvariant) = part.GetRange(starts(s), e - starts(s))
                Next
                If clauses.ContainsKey("ORDER") Then orderBy = clauses("ORDER")
                If p > 0 Then result.AddRange(seps(p - 1))
                result.AddRange(selectList)
                For Each c As String In New String() {"FROM", "WHERE", "GROUP", "HAVING"}
                    If clauses.ContainsKey(c) Then result.AddRange(clauses(c))
                Next
            Next
            If orderBy IsNot Nothing Then result.AddRange(orderBy)
            If limit IsNot Nothing Then
                result.Add(New Tok(TokKind.Word, "LIMIT"))
                result.Add(limit)
            End If
            Return result
        End Function

        ''' <summary>Visual FoxPro joins strings with "+": a "+" with a string on either side becomes "||".</summary>
        Private Shared Sub JoinStrings(ByVal toks As List(Of Tok), ByVal colTypes As Dictionary(Of String, Dictionary(Of String, Char)))
            For k As Integer = 1 To toks.Count - 2
                ' Only the token right beside the plus decides: a string literal, a call to a
                ' function in StringFunctions, or a column typed C or M in colTypes. A plus beside
                ' a bare parenthesised group, an unknown column or any other expression stays
                ' numeric addition in SQLite, whereas Visual FoxPro chooses by the runtime types.
                ' A minus between strings is never changed either, although Visual FoxPro uses it
                ' to join strings too.
                If toks(k).IsOp("+") AndAlso (LeftIsString(toks, k - 1, colTypes) OrElse RightIsString(toks, k + 1, colTypes)) Then
                    toks(k) = New Tok(TokKind.Op, "||")
                End If
            Next
        End Sub

        Private Shared Function LeftIsString(ByVal toks As List(Of Tok), ByVal j As Integer, ByVal colTypes As Dictionary(Of String, Dictionary(Of String, Char))) As Boolean
            Dim t As Tok = toks(j)
            If t.Kind = TokKind.Str Then Return True
            If t.Kind = TokKind.RPar Then
                Dim o As Integer = MatchParenBack(toks, j)
                Return o > 0 AndAlso toks(o - 1).Kind = TokKind.Word AndAlso StringFunctions.Contains(toks(o - 1).Text)
            End If
            If t.Kind = TokKind.Word Then
                Dim table As String = If(j >= 2 AndAlso toks(j - 1).IsOp("."), toks(j - 2).Text, "")
                Return IsStringColumn(table, t.Text, colTypes)
            End If
            Return False
        End Function

        Private Shared Function RightIsString(ByVal toks As List(Of Tok), ByVal j As Integer, ByVal colTypes As Dictionary(Of String, Dictionary(Of String, Char))) As Boolean
            Dim t As Tok = toks(j)
            If t.Kind = TokKind.Str Then Return True
            If t.Kind <> TokKind.Word Then Return False
            If j + 1 < toks.Count AndAlso toks(j + 1).Kind = TokKind.LPar Then Return StringFunctions.Contains(t.Text)
            If j + 2 < toks.Count AndAlso toks(j + 1).IsOp(".") Then Return IsStringColumn(t.Text, toks(j + 2).Text, colTypes)
            Return IsStringColumn("", t.Text, colTypes)
        End Function

        Private Shared Function IsStringColumn(ByVal table As String, ByVal column As String, ByVal colTypes As Dictionary(Of String, Dictionary(Of String, Char))) As Boolean
            Dim cols As Dictionary(Of String, Char) = Nothing
            If Not colTypes.TryGetValue(table, cols) Then cols = colTypes("")
            Dim type As Char
            If cols.TryGetValue(column, type) Then Return type = "C"c OrElse type = "M"c
            Return False
        End Function

    End Class

End Namespace
