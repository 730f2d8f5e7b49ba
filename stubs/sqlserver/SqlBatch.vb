' Stands in for SQL Server: turns the T-SQL forms the program sends into SQLite and runs them
' (WITH (NOLOCK), dbo./[db].dbo. prefixes, [names], *= outer joins, IF/BEGIN/END, DECLARE,
' SELECT @v = ..., SET). It is not a T-SQL engine; other forms go to SQLite unchanged.
Public Enum TK
    Space
    Word
    Str
    QId
    Num
    Sym
End Enum

Public Class Tok
    Public Kind As TK
    Public Text As String
    Public Sub New(k As TK, t As String)
        Kind = k : Text = t
    End Sub
    Public Function IsWord(ParamArray w As String()) As Boolean
        If Kind <> TK.Word Then Return False
        For Each x In w
            If String.Equals(Text, x, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    Public Function IsSym(s As String) As Boolean
        Return Kind = TK.Sym AndAlso Text = s
    End Function
    Public ReadOnly Property Low As String
        Get
            Return Text.ToLowerInvariant
        End Get
    End Property
End Class

' One output of a batch: a result set, a row count, a plain "done", or an error.
Public Class BatchOutput
    Public Rows As QueryResult
    Public Count As Integer = -1
    Public CurCmd As Integer
    Public ErrorText As String
End Class

Public Class SqlNode
    Public Kind As String ' stmt, block, if, declare
    Public Toks As List(Of Tok)
    Public Body As List(Of SqlNode)
    Public ElseBody As List(Of SqlNode)
End Class

Public Class SqlBatch
    Private Shared ReadOnly StartWords As New HashSet(Of String)(
        {"select", "insert", "update", "delete", "if", "declare", "set", "begin", "end", "else", "go",
         "create", "drop", "alter", "exec", "execute", "print", "use", "truncate", "return"})
    Private ReadOnly _db As SqliteDb
    Private ReadOnly _vars As Dictionary(Of String, Object)
    Public ReadOnly Outputs As New List(Of BatchOutput)
    Public NoCount As Boolean

    Public Sub New(db As SqliteDb, params As Dictionary(Of String, Object))
        _db = db
        _vars = If(params, New Dictionary(Of String, Object))
    End Sub

    ' ---------- tokens ----------
    Public Shared Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i As Integer = 0, n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i), s As Integer = i
            Dim nx As Char = If(i + 1 < n, sql(i + 1), ChrW(0))
            If Char.IsWhiteSpace(c) Then
                While i < n AndAlso Char.IsWhiteSpace(sql(i)) : i += 1 : End While
                r.Add(New Tok(TK.Space, " "))
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
                r.Add(New Tok(TK.Space, " "))
            ElseIf c = "/"c AndAlso nx = "*"c Then
                Dim e As Integer = sql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
                r.Add(New Tok(TK.Space, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso nx = "'"c) Then
                If c <> "'"c Then i += 1 : s = i
                i += 1
                While i < n AndAlso Not (sql(i) = "'"c AndAlso Not (i + 1 < n AndAlso sql(i + 1) = "'"c))
                    i += If(sql(i) = "'"c, 2, 1)
                End While
                i += 1
                r.Add(New Tok(TK.Str, DateLiteral(sql.Substring(s, Math.Min(i, n) - s))))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close As Char = If(c = "["c, "]"c, """"c)
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If sql(i) = close Then
                        If i + 1 < n AndAlso sql(i + 1) = close Then sb.Append(close) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1
                r.Add(New Tok(TK.QId, """" & sb.ToString.Replace("""", """""") & """"))
            ElseIf c = "0"c AndAlso (nx = "x"c OrElse nx = "X"c) Then
                i += 2
                While i < n AndAlso Uri.IsHexDigit(sql(i)) : i += 1 : End While
                r.Add(New Tok(TK.Str, "X'" & sql.Substring(s + 2, i - s - 2) & "'"))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                r.Add(New Tok(TK.Num, sql.Substring(s, i - s)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".IndexOf(sql(i)) >= 0) : i += 1 : End While
                r.Add(New Tok(TK.Word, sql.Substring(s, i - s)))
            Else
                Dim two As String = c & nx
                If two = "*=" OrElse two = "!=" OrElse two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "||" Then i += 2 Else i += 1
                r.Add(New Tok(TK.Sym, sql.Substring(s, i - s)))
            End If
        End While
        Return Cleanup(r)
    End Function

    ' 'MM/dd/yyyy[ time]' literals become 'yyyy-MM-dd[ HH:mm:ss]' so they compare with stored dates.
    Private Shared Function DateLiteral(s As String) As String
        If Not System.Text.RegularExpressions.Regex.IsMatch(s, "^'\d{1,2}/\d{1,2}/\d{4}( +\d{1,2}:\d{2}(:\d{2})? *([AaPp][Mm])?)?'$") Then Return s
        Dim d As DateTime
        ' The month is always read first here. SQL Server reads such a literal by the session's
        ' date format setting, which is month first only for languages such as us_english.
        If Not DateTime.TryParse(s.Trim("'"c), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return s
        Return "'" & d.ToString(If(s.Contains(":"), "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), CultureInfo.InvariantCulture) & "'"
    End Function

    ' Drops WITH (NOLOCK) / (NOLOCK) hints and dbo. / db.dbo. / db.. prefixes.
    Private Shared Function Cleanup(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)
        For i = 0 To t.Count - 1
            If t(i).IsWord("nolock") Then
                Dim j = r.Count - 1
                While j >= 0 AndAlso r(j).Kind = TK.Space : j -= 1 : End While
                If j >= 0 AndAlso r(j).IsSym("(") Then
                    r.RemoveRange(j, r.Count - j)
                    j -= 1
                    While j >= 0 AndAlso r(j).Kind = TK.Space : j -= 1 : End While
                    If j >= 0 AndAlso r(j).IsWord("with") Then r.RemoveRange(j, r.Count - j)
                    i += 1
                    While i < t.Count AndAlso Not t(i).IsSym(")") : i += 1 : End While
                    Continue For
                End If
            End If
            If t(i).IsSym(".") AndAlso i + 1 < t.Count AndAlso (t(i + 1).IsSym(".") OrElse t(i + 1).IsWord("dbo")) AndAlso r.Count > 0 AndAlso r(r.Count - 1).Kind <> TK.Space Then
                r.RemoveAt(r.Count - 1) ' database name
                If t(i + 1).IsSym(".") Then i += 1
                Continue For
            End If
            If (t(i).IsWord("dbo") OrElse t(i).Text = """dbo""") AndAlso i + 1 < t.Count AndAlso t(i + 1).IsSym(".") Then
                i += 1
                Continue For
            End If
            If t(i).IsWord("isnull") Then t(i) = New Tok(TK.Word, "ifnull") ' ISNULL is an SQLite operator
            If t(i).Kind = TK.Str AndAlso System.Text.RegularExpressions.Regex.IsMatch(t(i).Text, "^'\d{4}-\d{2}-\d{2}'$") Then
                Dim j = r.Count - 1
                While j >= 0 AndAlso r(j).Kind = TK.Space : j -= 1 : End While
                ' a compared date-only literal means midnight, as stored dates carry a time
                If j >= 0 AndAlso ({"=", "<", ">", "<=", ">=", "<>", "!="}.Contains(r(j).Text) OrElse r(j).IsWord("between", "and")) Then t(i) = New Tok(TK.Str, t(i).Text.Insert(11, " 00:00:00"))
            End If
            r.Add(t(i))
        Next
        Return r
    End Function

    Public Shared Function Render(t As IEnumerable(Of Tok)) As String
        Dim sb As New StringBuilder
        For Each x In t
            sb.Append(x.Text)
        Next
        Return sb.ToString
    End Function

    ' ---------- statements ----------
    Public Shared Function Parse(t As List(Of Tok)) As List(Of SqlNode)
        Dim i As Integer = 0
        Return ParseList(t, i, False)
    End Function

    Private Shared Function SkipSpace(t As List(Of Tok), i As Integer) As Integer
        While i < t.Count AndAlso (t(i).Kind = TK.Space OrElse t(i).IsSym(";")) : i += 1 : End While
        Return i
    End Function

    Private Shared Function ParseList(t As List(Of Tok), ByRef i As Integer, inBlock As Boolean) As List(Of SqlNode)
        Dim list As New List(Of SqlNode)
        Do
            i = SkipSpace(t, i)
            If i >= t.Count Then Exit Do
            If inBlock AndAlso t(i).IsWord("end") Then i += 1 : Exit Do
            list.Add(ParseOne(t, i))
        Loop
        Return list
    End Function

    Private Shared Function ParseOne(t As List(Of Tok), ByRef i As Integer) As SqlNode
        i = SkipSpace(t, i)
        Dim j As Integer = SkipSpace(t, i + 1)
        If t(i).IsWord("begin") AndAlso Not (j < t.Count AndAlso t(j).IsWord("tran", "transaction")) Then
            i += 1
            Return New SqlNode With {.Kind = "block", .Body = ParseList(t, i, True)}
        End If
        If t(i).IsWord("if") Then
            i += 1
            Dim node As New SqlNode With {.Kind = "if", .Toks = ReadStatement(t, i, "if")}
            node.Body = New List(Of SqlNode) From {ParseOne(t, i)}
            j = SkipSpace(t, i)
            If j < t.Count AndAlso t(j).IsWord("else") Then
                i = j + 1
                node.ElseBody = New List(Of SqlNode) From {ParseOne(t, i)}
            End If
            Return node
        End If
        Dim first As String = t(i).Low
        Return New SqlNode With {.Kind = If(first = "declare", "declare", "stmt"), .Toks = ReadStatement(t, i, first)}
    End Function

    ' Reads one statement from i (for "if": its condition) up to ";" or the next statement.
    Private Shared Function ReadStatement(t As List(Of Tok), ByRef i As Integer, first As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim depth As Integer = 0, caseDepth As Integer = 0, prev As String = "", hasValues As Boolean = False
        Dim start As Integer = i
        While i < t.Count
            Dim x As Tok = t(i)
            If x.IsSym("(") Then depth += 1
            If x.IsSym(")") Then depth -= 1
            If depth = 0 AndAlso x.IsSym(";") Then i += 1 : Exit While
            If depth = 0 AndAlso x.Kind = TK.Word AndAlso (i > start OrElse first = "if") Then
                Dim w As String = x.Low
                If w = "case" Then
                    caseDepth += 1
                ElseIf caseDepth > 0 Then
                    If w = "end" Then caseDepth -= 1
                ElseIf w = "values" Then
                    hasValues = True
                ElseIf StartWords.Contains(w) AndAlso (IsBoundary(first, prev, w) OrElse (w = "select" AndAlso hasValues)) Then
                    Exit While
                End If
            End If
            r.Add(x)
            If x.Kind <> TK.Space Then prev = x.Low
            i += 1
        End While
        Return r
    End Function

    Private Shared Function IsBoundary(first As String, prev As String, w As String) As Boolean
        If first = "if" OrElse first = "declare" Then Return True
        Select Case w
            Case "select" : Return Not (prev = "union" OrElse prev = "all" OrElse prev = "except" OrElse prev = "intersect" OrElse first = "insert" OrElse first = "create")
            Case "set" : Return first <> "update"
            Case "update", "delete" : Return Not (prev = "on" AndAlso (first = "create" OrElse first = "alter"))
            Case "if" : Return prev <> "table"
            Case Else : Return True
        End Select
    End Function

    ' ---------- execution ----------
    Public Sub Run(sql As String)
        Try
            RunNodes(Parse(Tokenize(sql)))
        Catch ex As Exception
            Outputs.Add(New BatchOutput With {.ErrorText = ex.Message})
        End Try
    End Sub

    Public Sub RunNodes(nodes As List(Of SqlNode))
        RunList(nodes)
    End Sub

    Private Sub RunList(nodes As List(Of SqlNode))
        For Each node In nodes
            Select Case node.Kind
                Case "block" : RunList(node.Body)
                Case "if"
                    If CLng(If(Scalar("select case when " & Render(node.Toks) & " then 1 else 0 end"), 0L)) = 1 Then
                        RunList(node.Body)
                    ElseIf node.ElseBody IsNot Nothing Then
                        RunList(node.ElseBody)
                    End If
                Case "declare"
                    ' Initializers are ignored: DECLARE @n int = 5 leaves n null here, while SQL
                    ' Server assigns 5. Every @ name in the statement is reset to null, including
                    ' any named in the initializer.
                    For Each x In node.Toks
                        If x.Text.StartsWith("@") AndAlso Not x.Text.StartsWith("@@") Then _vars(x.Low.Substring(1)) = Nothing
                    Next
                Case Else : RunStatement(node.Toks)
            End Select
        Next
    End Sub

    Private Function Scalar(sql As String) As Object
        Dim r As QueryResult = _db.Execute(sql, _vars)
        If r.Rows.Count = 0 Then Return Nothing
        Return r.Rows(r.Rows.Count - 1)(0)
    End Function

    Private Sub RunStatement(t As List(Of Tok))
        Dim sig As List(Of Tok) = t.FindAll(Function(x) x.Kind <> TK.Space)
        If sig.Count = 0 Then Return
        Dim first As String = sig(0).Low
        Select Case first
            Case "set"
                If sig.Count > 3 AndAlso sig(1).Text.StartsWith("@") AndAlso sig(2).IsSym("=") Then
                    _vars(sig(1).Low.Substring(1)) = Scalar("select " & Render(sig.GetRange(3, sig.Count - 3)))
                ElseIf sig.Count > 2 AndAlso sig(1).IsWord("nocount") Then
                    NoCount = sig(2).IsWord("on")
                End If
                Return
            ' These statements do nothing here. EXEC runs no procedure, PRINT sends no message,
            ' USE keeps the one database, and RETURN does not stop the batch. BEGIN TRAN, COMMIT
            ' and ROLLBACK neither open nor end a transaction. In SQL Server each of these acts.
            Case "go", "print", "use", "exec", "execute", "return", "begin", "commit", "rollback"
                Return
            Case "create"
                ' The function, procedure or trigger is skipped and nothing is stored, whereas SQL
                ' Server creates the object.
                If sig.Count > 1 AndAlso sig(1).IsWord("function", "procedure", "proc", "trigger") Then Return
        End Select
        If first = "select" AndAlso sig.Count > 2 AndAlso sig(1).Text.StartsWith("@") AndAlso Not sig(1).Text.StartsWith("@@") AndAlso sig(2).IsSym("=") Then
            SelectAssign(sig)
            Return
        End If
        If sig.Exists(Function(x) x.IsSym("*=")) Then t = OuterJoin(sig)
        If Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") = "1" Then Console.Error.WriteLine("SQL> " & Render(t))
        Dim r As QueryResult = _db.Execute(Render(t), _vars)
        Dim o As New BatchOutput
        If r.HasColumns Then
            o.Rows = r : o.Count = r.Rows.Count : o.CurCmd = &HC1
        ElseIf first = "insert" OrElse first = "update" OrElse first = "delete" Then
            o.Count = r.Changes
            o.CurCmd = If(first = "insert", &HC3, If(first = "delete", &HC4, &HC5))
        End If
        Outputs.Add(o)
    End Sub

    ' select @a = e1, @b = e2 from ... : runs "select e1, e2 from ..." and keeps the last row.
    Private Sub SelectAssign(sig As List(Of Tok))
        Dim names As New List(Of String)
        Dim q As New List(Of Tok)
        Dim depth As Integer = 0
        For k = 0 To sig.Count - 1
            Dim x As Tok = sig(k)
            If x.IsSym("(") Then depth += 1
            If x.IsSym(")") Then depth -= 1
            If depth = 0 AndAlso (k = 1 OrElse (k > 1 AndAlso sig(k - 1).IsSym(","))) AndAlso x.Text.StartsWith("@") AndAlso k + 1 < sig.Count AndAlso sig(k + 1).IsSym("=") Then
                names.Add(x.Low.Substring(1))
                k += 1
                Continue For
            End If
            q.Add(x) : q.Add(New Tok(TK.Space, " "))
        Next
        Dim r As QueryResult = _db.Execute(Render(q), _vars)
        If r.Rows.Count > 0 Then
            For k = 0 To names.Count - 1
                _vars(names(k)) = r.Rows(r.Rows.Count - 1)(k)
            Next
        End If
        Outputs.Add(New BatchOutput With {.Count = r.Rows.Count, .CurCmd = &HC1})
    End Sub

    ' Old-style "a.x *= b.y" in a comma FROM list becomes "a ... LEFT JOIN b ON a.x = b.y"; other
    ' WHERE terms that name only b move into the ON clause, as the old syntax applied them.
    Private Shared Function OuterJoin(sig As List(Of Tok)) As List(Of Tok)
        Dim fromAt As Integer = -1, whereAt As Integer = -1, endAt As Integer = sig.Count, depth As Integer = 0
        For k = 0 To sig.Count - 1
            If sig(k).IsSym("(") Then depth += 1
            If sig(k).IsSym(")") Then depth -= 1
            If depth <> 0 Then Continue For
            If fromAt < 0 AndAlso sig(k).IsWord("from") Then fromAt = k
            If fromAt >= 0 AndAlso whereAt < 0 AndAlso sig(k).IsWord("where") Then whereAt = k
            If whereAt >= 0 AndAlso endAt = sig.Count AndAlso sig(k).IsWord("group", "order", "having", "union") Then endAt = k
        Next
        If fromAt < 0 OrElse whereAt < 0 Then Return sig
        Dim items As List(Of List(Of Tok)) = SplitTop(sig.GetRange(fromAt + 1, whereAt - fromAt - 1), ",")
        Dim conj As List(Of List(Of Tok)) = SplitTop(sig.GetRange(whereAt + 1, endAt - whereAt - 1), "and")
        Dim onList As New Dictionary(Of String, List(Of String))
        Dim keep As New List(Of List(Of Tok))
        For Each c In conj
            Dim k As Integer = c.FindIndex(Function(x) x.IsSym("*="))
            If k > 0 AndAlso k + 2 < c.Count AndAlso c(k + 2).IsSym(".") Then
                Dim al As String = c(k + 1).Low
                If Not onList.ContainsKey(al) Then onList(al) = New List(Of String)
                c(k) = New Tok(TK.Sym, "=")
                onList(al).Add(Render(Spaced(c)))
            Else
                keep.Add(c)
            End If
        Next
        For Each c In keep.ToArray
            Dim quals As New HashSet(Of String)
            For k = 0 To c.Count - 2
                If c(k + 1).IsSym(".") AndAlso c(k).Kind <> TK.Sym Then quals.Add(c(k).Low)
            Next
            If quals.Count = 1 AndAlso onList.ContainsKey(quals.First) Then
                onList(quals.First).Add(Render(Spaced(c)))
                keep.Remove(c)
            End If
        Next
        Dim sb As New StringBuilder(Render(Spaced(sig.GetRange(0, fromAt + 1))))
        Dim outer As New List(Of String), inner As New List(Of String)
        For Each it In items
            Dim al As String = it(it.Count - 1).Low
            If onList.ContainsKey(al) Then
                inner.Add(" left join " & Render(Spaced(it)) & " on " & String.Join(" and ", onList(al)))
            Else
                outer.Add(Render(Spaced(it)))
            End If
        Next
        sb.Append(" " & String.Join(", ", outer) & String.Join("", inner))
        If keep.Count > 0 Then sb.Append(" where " & String.Join(" and ", keep.ConvertAll(Function(c) Render(Spaced(c)))))
        sb.Append(" " & Render(Spaced(sig.GetRange(endAt, sig.Count - endAt))))
        Return Tokenize(sb.ToString)
    End Function

    Private Shared Function Spaced(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)
        For Each x In t
            r.Add(x) : r.Add(New Tok(TK.Space, " "))
        Next
        Return r
    End Function

    ' Splits at depth 0 on "," or "and" (an "and" closing a BETWEEN does not split).
    Public Shared Function SplitTop(t As List(Of Tok), sep As String) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)) From {New List(Of Tok)}
        Dim depth As Integer = 0, between As Boolean = False
        For Each x In t
            If x.IsSym("(") Then depth += 1
            If x.IsSym(")") Then depth -= 1
            If depth = 0 AndAlso x.IsWord("between") Then between = True
            If depth = 0 AndAlso (x.IsSym(sep) OrElse x.IsWord(sep)) Then
                If sep = "and" AndAlso between Then
                    between = False
                Else
                    r.Add(New List(Of Tok))
                    Continue For
                End If
            End If
            r(r.Count - 1).Add(x)
        Next
        Return r
    End Function
End Class
