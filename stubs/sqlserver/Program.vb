' Stands in for SQL Server: starts one in-memory SQLite database from db/schema.sql and
' db/data.sql and serves it over TDS on 127.0.0.1:<Port>.

Module Program
    Private ReadOnly Db As New SqliteDb

    Function Main(args As String()) As Integer
        Dim port As Integer = 14330
        Dim cfg As String = ConfigurationManager.AppSettings("Port")
        If args.Length > 0 Then cfg = args(0)
        If Not String.IsNullOrEmpty(cfg) Then port = Integer.Parse(cfg)
        AddFunctions()
        Dim schema As String = FindFile("Schema", "schema.sql")
        If schema Is Nothing Then
            Console.Error.WriteLine("db/schema.sql not found")
        Else
            LoadScript(schema, True)
            Dim data As String = FindFile("Data", "data.sql")
            If data IsNot Nothing Then LoadScript(data, False)
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim conn As New TdsConnection(client, Db)
            Dim th As New Thread(AddressOf conn.Serve) With {.IsBackground = True}
            th.Start()
        Loop
    End Function

    ' A setting (relative to the exe folder), else db/<name> in the nearest folder above the exe.
    Private Function FindFile(key As String, name As String) As String
        Dim exeDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim s As String = ConfigurationManager.AppSettings(key)
        If Not String.IsNullOrEmpty(s) Then
            s = Path.GetFullPath(Path.Combine(exeDir, s))
            Return If(File.Exists(s), s, Nothing)
        End If
        Dim d As DirectoryInfo = New DirectoryInfo(exeDir)
        While d IsNot Nothing
            Dim f As String = Path.Combine(d.FullName, "db", name)
            If File.Exists(f) Then Return f
            d = d.Parent
        End While
        Return Nothing
    End Function

    Private Function AsStr(v As Object) As String
        Return If(v Is Nothing, Nothing, If(TypeOf v Is Double, CDbl(v).ToString(CultureInfo.InvariantCulture), v.ToString))
    End Function

    ' SQL Server functions the program calls (offsetdate is the database's own function: now + n hours).
    Private Sub AddFunctions()
        ' getdate gives text in TdsValues.DateFormat here, whereas SQL Server's GETDATE returns a
        ' datetime value.
        Db.AddFunction("getdate", 0, Function(a) DateTime.Now.ToString(TdsValues.DateFormat))
        Db.AddFunction("offsetdate", 1, Function(a) DateTime.Now.AddHours(If(a(0) Is Nothing, 0, CDbl(AsStr(a(0))))).ToString(TdsValues.DateFormat))
        Db.AddFunction("len", 1, Function(a) If(a(0) Is Nothing, Nothing, CObj(CLng(AsStr(a(0)).TrimEnd(" "c).Length))))
        Dim charindex As Func(Of Object(), Object) =
            Function(a)
                If a(0) Is Nothing OrElse a(1) Is Nothing Then Return Nothing
                Dim start As Integer = If(a.Length > 2 AndAlso a(2) IsNot Nothing, Math.Max(CInt(AsStr(a(2))) - 1, 0), 0)
                Dim s As String = AsStr(a(1))
                If start > s.Length Then Return 0L
                Return CLng(s.IndexOf(AsStr(a(0)), start, StringComparison.OrdinalIgnoreCase) + 1)
            End Function
        Db.AddFunction("charindex", 2, charindex)
        Db.AddFunction("charindex", 3, charindex)
        Db.AddFunction("normdate", 1,
            Function(a)
                If Not TypeOf a(0) Is String Then Return a(0)
                Dim d As Object = TdsValues.ParseDate(a(0))
                Return If(d Is Nothing, a(0), DirectCast(d, DateTime).ToString(TdsValues.DateFormat))
            End Function)
    End Sub

    ' Runs a T-SQL script split at GO lines; CREATE TABLE is turned into SQLite DDL plus triggers
    ' that number IDENTITY columns and keep dates as 'yyyy-MM-dd HH:mm:ss'.
    Private Sub LoadScript(file As String, isSchema As Boolean)
        Dim batches As String() = System.Text.RegularExpressions.Regex.Split(IO.File.ReadAllText(file), "^\s*GO\s*;?\s*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim failures As Integer = 0
        For Each batch In batches
            Dim nodes As List(Of SqlNode) = SqlBatch.Parse(SqlBatch.Tokenize(batch))
            If nodes.Count = 0 Then Continue For
            Dim sig As List(Of Tok) = If(nodes(0).Toks, New List(Of Tok)).FindAll(Function(x) x.Kind <> TK.Space)
            ' Whole batches that create or alter a function, procedure, trigger or view are
            ' skipped, so none of those objects exist in this database, while SQL Server would
            ' create them.
            If sig.Count > 1 AndAlso sig(0).IsWord("create", "alter") AndAlso sig(1).IsWord("function", "procedure", "proc", "trigger", "view") Then Continue For
            For Each node In nodes
                Dim sql As String
                Try
                    sig = If(node.Toks, New List(Of Tok)).FindAll(Function(x) x.Kind <> TK.Space)
                    If node.Kind = "stmt" AndAlso sig.Count > 2 AndAlso sig(0).IsWord("create") AndAlso sig(1).IsWord("table") Then
                        CreateTable(sig)
                    ElseIf node.Kind = "stmt" AndAlso sig.Count > 0 AndAlso sig(0).IsWord("set", "use", "print", "alter", "grant", "exec") Then
                        Continue For
                    Else
                        Dim b As New SqlBatch(Db, Nothing)
                        b.RunNodes(New List(Of SqlNode) From {node})
                        For Each o In b.Outputs
                            If o.ErrorText IsNot Nothing Then Throw New Exception(o.ErrorText)
                        Next
                    End If
                Catch ex As Exception
                    sql = SqlBatch.Render(If(node.Toks, New List(Of Tok)))
                    failures += 1
                    If failures <= 20 Then Console.Error.WriteLine("skipped (" & ex.Message & "): " & Left(sql.Trim, 200))
                End Try
            Next
        Next
        Console.Error.WriteLine("loaded " & file & If(failures > 0, " (" & failures & " statements skipped)", ""))
    End Sub

    Private Sub CreateTable(sig As List(Of Tok))
        Dim open As Integer = sig.FindIndex(Function(x) x.IsSym("("))
        Dim close As Integer = sig.FindLastIndex(Function(x) x.IsSym(")"))
        Dim table As String = SqlBatch.Render(sig.GetRange(2, open - 2)).Trim(""""c)
        Dim items As New List(Of String), dates As New List(Of String), ident As String = Nothing
        For Each item In SqlBatch.SplitTop(sig.GetRange(open + 1, close - open - 1), ",")
            If item.Count = 0 Then Continue For
            Dim col As String = item(0).Text.Trim(""""c)
            Dim isCol As Boolean = Not item(0).IsWord("constraint", "primary", "unique", "foreign", "check", "index")
            Dim typeName As String = If(isCol AndAlso item.Count > 1, item(1).Text.Trim(""""c).ToLowerInvariant, "")
            Dim out As New List(Of String)
            Dim isIdent As Boolean = item.Exists(Function(x) x.IsWord("identity"))
            Dim typeEnd As Integer = If(item.Count > 2 AndAlso item(2).IsSym("("), CloseParen(item, 2), 1)
            Dim k As Integer = 0
            While k < item.Count
                Dim x As Tok = item(k)
                If x.IsWord("identity", "with") OrElse (x.IsWord("on") AndAlso Not isCol) Then
                    If k + 1 < item.Count AndAlso item(k + 1).IsSym("(") Then k = CloseParen(item, k + 1)
                    If x.IsWord("on") Then k += 1
                ElseIf x.IsWord("collate") Then
                    k += 1
                ElseIf x.IsWord("clustered", "nonclustered", "rowguidcol") Then
                ElseIf x.IsWord("not") AndAlso k + 1 < item.Count AndAlso item(k + 1).IsWord("for") Then
                    k += 2
                ElseIf isIdent AndAlso x.IsWord("not") AndAlso k + 1 < item.Count AndAlso item(k + 1).IsWord("null") Then
                    k += 1
                ElseIf x.IsWord("default") AndAlso k + 2 < item.Count AndAlso item(k + 1).Kind = TK.Word AndAlso item(k + 2).IsSym("(") Then
                    Dim e As Integer = CloseParen(item, k + 2)
                    out.Add("default (" & SqlBatch.Render(item.GetRange(k + 1, e - k)) & ")")
                    k = e
                Else
                    out.Add(x.Text)
                    If isCol AndAlso k = typeEnd AndAlso {"char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname"}.Contains(typeName) Then out.Add("collate nocase")
                End If
                k += 1
            End While
            If isIdent Then ident = col
            If {"datetime", "smalldatetime", "date", "datetime2"}.Contains(typeName) Then dates.Add("""" & col & """")
            items.Add(String.Join(" ", out))
        Next
        Db.Execute("create table """ & table & """ (" & String.Join(", ", items) & ")", Nothing)
        Dim q As String = """" & table & """"
        If ident IsNot Nothing Then
            ' Unlike SQL Server's IDENTITY, the seed and increment were dropped with the IDENTITY
            ' parentheses, and this trigger fills only a null value, with the column's maximum
            ' plus one. So IDENTITY(100,1) still starts at 1, and a deleted top value is handed
            ' out again. An explicit value is also kept without IDENTITY_INSERT being on.
            Db.Execute("create trigger ""ident_" & table & """ after insert on " & q & " when new.""" & ident & """ is null begin update " & q & " set """ & ident & """ = (select ifnull(max(""" & ident & """), 0) + 1 from " & q & ") where rowid = new.rowid; end", Nothing)
        End If
        If dates.Count > 0 Then
            ' Date columns are held as text that normdate rewrites after every insert and after
            ' every update of those columns, where SQL Server keeps datetime columns as native
            ' date values.
            Dim setList As String = String.Join(", ", dates.ConvertAll(Function(c) c & " = normdate(" & c & ")"))
            Db.Execute("create trigger ""ndi_" & table & """ after insert on " & q & " begin update " & q & " set " & setList & " where rowid = new.rowid; end", Nothing)
            Db.Execute("create trigger ""ndu_" & table & """ after update of " & String.Join(", ", dates) & " on " & q & " begin update " & q & " set " & setList & " where rowid = new.rowid; end", Nothing)
        End If
    End Sub

    Private Function CloseParen(t As List(Of Tok), openAt As Integer) As Integer
        Dim depth As Integer = 0
        For k = openAt To t.Count - 1
            If t(k).IsSym("(") Then depth += 1
            If t(k).IsSym(")") Then depth -= 1
            If depth = 0 Then Return k
        Next
        Return t.Count - 1
    End Function
End Module
