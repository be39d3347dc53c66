' SQL Server stand-in: T-SQL tokens and the rewrite of the T-SQL this program sends into SQLite SQL
' (TOP n -> LIMIT n, ISNULL -> IFNULL, CAST to SQL Server types, dbo. prefixes, N'' literals,
' catalog views INFORMATION_SCHEMA.* / sys.* -> the stand-in's own views).
Imports System.Text

Public Enum TokKind
    Word
    QId
    Str
    Num
    Param
    Var
    Op
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String

    Public Sub New(kind As TokKind, text As String)
        Me.Kind = kind
        Me.Text = text
    End Sub

    Public Function IsWord(ParamArray words As String()) As Boolean
        If Kind <> TokKind.Word Then Return False
        For Each w In words
            If Text.Equals(w, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Function IsOp(op As String) As Boolean
        Return Kind = TokKind.Op AndAlso Text = op
    End Function

    ''' <summary>Bare name of a word or quoted identifier.</summary>
    Public ReadOnly Property Name As String
        Get
            If Kind = TokKind.QId Then Return Text.Substring(1, Text.Length - 2).Replace("]]", "]")
            Return Text
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Module SqlText
    Public Function Tokenize(sql As String) As List(Of Tok)
        Dim toks As New List(Of Tok)
        Dim i = 0
        Dim n = sql.Length
        While i < n
            Dim c = sql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf(0) : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder("'")
                i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then
                            sb.Append("''") : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                ' An unclosed string is closed at the end of the text here, where SQL Server
                ' rejects the batch.
                sb.Append("'")
                toks.Add(New Tok(TokKind.Str, sb.ToString()))
            ElseIf c = "["c Then
                Dim e = sql.IndexOf("]"c, i + 1)
                If e < 0 Then e = n - 1
                toks.Add(New Tok(TokKind.QId, sql.Substring(i, e - i + 1)))
                i = e + 1
            ElseIf c = """"c Then
                Dim e = sql.IndexOf(""""c, i + 1)
                If e < 0 Then e = n - 1
                toks.Add(New Tok(TokKind.QId, "[" & sql.Substring(i + 1, e - i - 1) & "]"))
                i = e + 1
            ElseIf c = "@"c Then
                Dim s = i
                i += 1
                If i < n AndAlso sql(i) = "@"c Then i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "#"c OrElse sql(i) = "$"c) : i += 1 : End While
                Dim text = sql.Substring(s, i - s)
                toks.Add(New Tok(If(text.StartsWith("@@"), TokKind.Var, TokKind.Param), text))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                Dim s = i
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse sql(i + 1) = "-"c OrElse sql(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                End If
                toks.Add(New Tok(TokKind.Num, sql.Substring(s, i - s)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim s = i
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "#"c OrElse sql(i) = "$"c) : i += 1 : End While
                toks.Add(New Tok(TokKind.Word, sql.Substring(s, i - s)))
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" Then
                    toks.Add(New Tok(TokKind.Op, two)) : i += 2
                Else
                    toks.Add(New Tok(TokKind.Op, c.ToString())) : i += 1
                End If
            End If
        End While
        Return toks
    End Function

    ''' <summary>Splits a batch into statements at semicolons.</summary>
    Public Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
        ' Only semicolons separate statements here; SQL Server also runs several statements in one
        ' batch with no semicolons between them.
        Dim result As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For i = 0 To toks.Count - 1
            Dim t = toks(i)
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t.IsOp(";") Then
                If cur.Count > 0 Then result.Add(cur)
                cur = New List(Of Tok)
                Continue For
            End If
            cur.Add(t)
        Next
        If cur.Count > 0 Then result.Add(cur)
        Return result
    End Function

    Public Function MatchParen(toks As List(Of Tok), open As Integer) As Integer
        Dim depth = 0
        For j = open To toks.Count - 1
            If toks(j).IsOp("(") Then depth += 1
            If toks(j).IsOp(")") Then
                depth -= 1
                If depth = 0 Then Return j
            End If
        Next
        Throw New SqlErrorException(102, "Incorrect syntax near '('.")
    End Function

    ''' <summary>Splits tokens at commas outside parentheses.</summary>
    Public Function SplitCommas(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim parts As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For Each t In toks
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t.IsOp(",") Then
                parts.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        parts.Add(cur)
        Return parts
    End Function

    Public Function Join(toks As IEnumerable(Of Tok)) As String
        Return String.Join(" ", toks.Select(Function(t) t.Text))
    End Function

    Public Function Translate(toks As List(Of Tok)) As String
        Return Join(Rewrite(MoveTop(toks)))
    End Function

    ''' <summary>SELECT [DISTINCT] TOP n ... becomes SELECT [DISTINCT] ... LIMIT n at the end of that SELECT.</summary>
    Private Function MoveTop(src As List(Of Tok)) As List(Of Tok)
        Dim toks As New List(Of Tok)(src)
        Do
            Dim found = -1
            ' Only a TOP right after SELECT or DISTINCT is moved, and only its count; a following
            ' PERCENT or WITH TIES stays in place, whereas SQL Server applies them.
            For i = 1 To toks.Count - 1
                If toks(i).IsWord("TOP") AndAlso (toks(i - 1).IsWord("SELECT") OrElse toks(i - 1).IsWord("DISTINCT")) Then found = i : Exit For
            Next
            If found < 0 Then Return toks
            Dim limit As List(Of Tok)
            Dim after As Integer
            If toks(found + 1).IsOp("(") Then
                Dim close = MatchParen(toks, found + 1)
                limit = toks.GetRange(found + 2, close - found - 2)
                after = close + 1
            Else
                limit = New List(Of Tok) From {toks(found + 1)}
                after = found + 2
            End If
            toks.RemoveRange(found, after - found)
            Dim depth = 0
            Dim endAt = toks.Count
            For j = found To toks.Count - 1
                If toks(j).IsOp("(") Then depth += 1
                If toks(j).IsOp(")") Then
                    If depth = 0 Then endAt = j : Exit For
                    depth -= 1
                End If
            Next
            Dim ins As New List(Of Tok) From {New Tok(TokKind.Word, "LIMIT")}
            ins.AddRange(limit)
            toks.InsertRange(endAt, ins)
        Loop
    End Function

    Private ReadOnly s_catalogViews As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"INFORMATION_SCHEMA.TABLES", "[__is_tables]"}, {"INFORMATION_SCHEMA.COLUMNS", "[__is_columns]"},
        {"sys.columns", "[__sys_columns]"}, {"sys.indexes", "[__sys_indexes]"}, {"sys.index_columns", "[__sys_index_columns]"}}

    Private Function Rewrite(src As List(Of Tok)) As List(Of Tok)
        Dim out As New List(Of Tok)
        Dim i = 0
        While i < src.Count
            Dim t = src(i)
            Dim nxt = If(i + 1 < src.Count, src(i + 1), Nothing)
            If (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QId) AndAlso t.Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso nxt IsNot Nothing AndAlso nxt.IsOp(".") Then
                i += 2 : Continue While
            End If
            If t.Kind = TokKind.Word AndAlso nxt IsNot Nothing AndAlso nxt.IsOp(".") AndAlso i + 2 < src.Count Then
                Dim view As String = Nothing
                If s_catalogViews.TryGetValue(t.Text & "." & src(i + 2).Name, view) Then
                    out.Add(New Tok(TokKind.QId, view))
                    i += 3 : Continue While
                End If
            End If
            If t.IsWord("ISNULL") Then
                out.Add(New Tok(TokKind.Word, "IFNULL")) : i += 1 : Continue While
            End If
            If t.IsWord("CAST") AndAlso nxt IsNot Nothing AndAlso nxt.IsOp("(") Then
                Dim close = MatchParen(src, i + 1)
                Dim inner = src.GetRange(i + 2, close - i - 2)
                Dim asAt = -1, depth = 0
                For j = 0 To inner.Count - 1
                    If inner(j).IsOp("(") Then depth += 1
                    If inner(j).IsOp(")") Then depth -= 1
                    If depth = 0 AndAlso inner(j).IsWord("AS") Then asAt = j
                Next
                If asAt < 0 Then Throw New SqlErrorException(102, "Incorrect syntax near 'CAST'.")
                ' Only the type name after AS is kept, so a length such as varchar(10) or
                ' decimal(10,2) is dropped, along with the truncation or rounding SQL Server would
                ' apply.
                out.AddRange(CastTo(Rewrite(inner.GetRange(0, asAt)), inner(asAt + 1).Name.ToLowerInvariant()))
                i = close + 1 : Continue While
            End If
            out.Add(t)
            i += 1
        End While
        Return out
    End Function

    Private Function CastTo(expr As List(Of Tok), type As String) As List(Of Tok)
        Dim out As New List(Of Tok)
        Select Case type
            ' Casts to date still give a midnight time part here, as text, unlike SQL Server's
            ' time-free date type. An unreadable value gives NULL from strftime where SQL Server
            ' raises a conversion error.
            Case "date", "datetime", "smalldatetime", "datetime2"
                out.Add(New Tok(TokKind.Word, "strftime"))
                out.Add(New Tok(TokKind.Op, "("))
                out.Add(New Tok(TokKind.Str, If(type = "date", "'%Y-%m-%d 00:00:00.000'", "'%Y-%m-%d %H:%M:%f'")))
                out.Add(New Tok(TokKind.Op, ","))
                out.AddRange(expr)
                out.Add(New Tok(TokKind.Op, ")"))
                Return out
        End Select
        Dim target As String
        Select Case type
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit" : target = "INTEGER"
            ' decimal, numeric and money become REAL here, so results are floating-point rather
            ' than exact as in SQL Server.
            Case "money", "smallmoney", "decimal", "numeric", "float", "real" : target = "REAL"
            Case Else : target = "TEXT"
        End Select
        out.Add(New Tok(TokKind.Word, "CAST"))
        out.Add(New Tok(TokKind.Op, "("))
        out.AddRange(expr)
        out.Add(New Tok(TokKind.Word, "AS"))
        out.Add(New Tok(TokKind.Word, target))
        out.Add(New Tok(TokKind.Op, ")"))
        Return out
    End Function
End Module
