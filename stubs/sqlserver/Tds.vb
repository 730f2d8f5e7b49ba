' Stands in for SQL Server: the TDS side of one client connection (PRELOGIN, LOGIN7, SQL batch,
' RPC sp_executesql, ATTENTION, transaction manager) answering with the tokens System.Data.SqlClient reads.

Public Class TdsConnection
    Private ReadOnly _client As TcpClient
    Private ReadOnly _s As NetworkStream
    Private ReadOnly _db As SqliteDb
    Private _packetSize As Integer = 4096
    Private _noCount As Boolean
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Ansi As Encoding = GetAnsi()

    Public Sub New(client As TcpClient, db As SqliteDb)
        _client = client : _s = client.GetStream : _db = db
    End Sub

    Private Shared Function GetAnsi() As Encoding
        Try
            Return Encoding.GetEncoding(1252)
        Catch
            Return Encoding.GetEncoding(28591)
        End Try
    End Function

    Public Sub Serve()
        Try
            Do
                Dim type As Integer
                Dim data As Byte() = ReadMessage(type)
                If data Is Nothing Then Exit Do
                Dim w As New TokenWriter
                Try
                    Select Case type
                        Case &H12 : Prelogin(w)
                        Case &H10 : Login(data, w)
                        Case 1 : SqlBatchRequest(data, w)
                        Case 3 : Rpc(data, w)
                        Case 6 : w.Done(&HFD, &H20, 0, 0)
                        Case 14 : TransactionManager(data, w)
                        ' Bulk load (7) and SSPI (17) messages get an error token here, while SQL
                        ' Server handles both.
                        Case Else : Throw New Exception("unsupported TDS request " & type)
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException
                    w = New TokenWriter
                    w.ErrorToken(ex.Message) : w.Done(&HFD, 2, 0, 0)
                End Try
                Send(w.ToArray)
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("connection error: " & ex.ToString)
        Finally
            If _inTran Then EndTransaction(False)
            _client.Close()
        End Try
    End Sub

    Private Function ReadExact(buf As Byte(), n As Integer) As Boolean
        Dim got As Integer = 0
        While got < n
            Dim k As Integer = _s.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    Private Function ReadMessage(ByRef type As Integer) As Byte()
        Dim ms As New MemoryStream
        Dim h(7) As Byte
        Do
            If Not ReadExact(h, 8) Then Return Nothing
            type = h(0)
            Dim body((h(2) * 256 + h(3)) - 9) As Byte
            If Not ReadExact(body, body.Length) Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) = 1 Then Return ms.ToArray
        Loop
    End Function

    Private _packetId As Byte
    Private Sub Send(payload As Byte())
        Dim max As Integer = _packetSize - 8, pos As Integer = 0
        Do
            Dim n As Integer = Math.Min(max, payload.Length - pos)
            Dim last As Boolean = pos + n >= payload.Length
            Dim p(n + 7) As Byte
            p(0) = 4 : p(1) = If(last, 1, 0) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255)
            ' The header's server process id is always 51, where SQL Server gives each session its
            ' own.
            p(5) = 51 : _packetId = CByte((_packetId + 1) And 255) : p(6) = _packetId
            Buffer.BlockCopy(payload, pos, p, 8, n)
            _s.Write(p, 0, p.Length)
            pos += n
            If last Then Exit Do
        Loop
        _s.Flush()
    End Sub

    Private Sub Prelogin(w As TokenWriter)
        ' options VERSION, ENCRYPTION (NOT_SUP), INSTOPT, THREADID, MARS, then their data
        Dim opts As Byte()() = {New Byte() {12, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim off As Integer = opts.Length * 5 + 1
        For k = 0 To opts.Length - 1
            w.B(k) : w.B(off >> 8) : w.B(off And 255) : w.B(0) : w.B(opts(k).Length)
            off += opts(k).Length
        Next
        w.B(&HFF)
        For Each o In opts
            w.Bytes(o)
        Next
    End Sub

    ''' <summary>
    ''' The user name and password are never read, so every login succeeds; SQL Server checks them
    ''' and rejects a bad login.
    ''' </summary>
    Private Sub Login(d As Byte(), w As TokenWriter)
        Dim tdsVersion As UInteger = BitConverter.ToUInt32(d, 4)
        Dim size As Integer = BitConverter.ToInt32(d, 8)
        Dim dbName As String = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), BitConverter.ToUInt16(d, 70) * 2)
        ' An empty database name means master here rather than the login's default database, and a
        ' named database is not checked to exist as SQL Server would check it.
        If dbName = "" Then dbName = "master"
        w.EnvChange(1, dbName, "master")
        Dim env As New TokenWriter
        env.B(7) : env.B(5) : env.Bytes(Collation) : env.B(0)
        w.B(&HE3) : w.U16(env.Length) : w.Bytes(env.ToArray)
        If size < 512 OrElse size > 32767 Then size = 4096
        w.EnvChange(4, size.ToString, _packetSize.ToString)
        Dim ack As New TokenWriter
        ack.B(1)
        Dim v As Byte() = BitConverter.GetBytes(tdsVersion)
        Array.Reverse(v)
        ack.Bytes(v) : ack.BVar("Microsoft SQL Server") : ack.Bytes(New Byte() {12, 0, 7, 208})
        w.B(&HAD) : w.U16(ack.Length) : w.Bytes(ack.ToArray)
        w.Done(&HFD, 0, 0, 0)
        _packetSize = size
    End Sub

    Private Shared Function SkipHeaders(d As Byte()) As Integer
        If d.Length >= 4 Then
            Dim n As Integer = BitConverter.ToInt32(d, 0)
            If n >= 4 AndAlso n <= d.Length Then Return n
        End If
        Return 0
    End Function

    Private Sub SqlBatchRequest(d As Byte(), w As TokenWriter)
        Dim p As Integer = SkipHeaders(d)
        RunAndWrite(Encoding.Unicode.GetString(d, p, d.Length - p), Nothing, w, False)
    End Sub

    Private Sub Rpc(d As Byte(), w As TokenWriter)
        Dim p As Integer = SkipHeaders(d)
        Dim nameLen As Integer = BitConverter.ToUInt16(d, p) : p += 2
        Dim proc As String
        If nameLen = &HFFFF Then
            proc = "#" & BitConverter.ToUInt16(d, p) : p += 2
        Else
            proc = Encoding.Unicode.GetString(d, p, nameLen * 2).ToLowerInvariant : p += nameLen * 2
        End If
        p += 2 ' option flags
        Dim values As New List(Of Object)
        Dim prm As New Dictionary(Of String, Object)
        While p < d.Length AndAlso d(p) <> &H80 AndAlso d(p) <> &HFF
            Dim n As Integer = d(p)
            Dim name As String = Encoding.Unicode.GetString(d, p + 1, n * 2).TrimStart("@"c).ToLowerInvariant
            p += 1 + n * 2 + 1
            Dim v As Object = TdsValues.ReadParam(d, p)
            ' SQL Server reads 'MM/dd/yyyy' text as a date where it meets a date column; stored dates here are text
            If TypeOf v Is String AndAlso RegularExpressions.Regex.IsMatch(CStr(v), "^\d{1,2}/\d{1,2}/\d{4}$") Then v = CDate(TdsValues.ParseDate(v)).ToString(TdsValues.DateFormat)
            values.Add(v)
            If values.Count > 2 AndAlso name <> "" Then prm(name) = v
        End While
        ' Only sp_executesql, by name or ProcID 10, runs; any other procedure, such as
        ' sp_prepexec, gets a not-found error that SQL Server would not give.
        If (proc = "#10" OrElse proc.EndsWith("sp_executesql")) AndAlso values.Count > 0 Then
            RunAndWrite(CStr(values(0)), prm, w, True)
        Else
            w.ErrorToken("Could not find stored procedure '" & proc & "'.") : w.Done(&HFE, 2, 0, 0)
        End If
    End Sub

    ' Begin (5), commit (7) and rollback (8). The connection keeps the database lock from begin
    ' to commit or rollback, so other connections wait as they would on locked rows.
    Private _inTran As Boolean
    Private Sub TransactionManager(d As Byte(), w As TokenWriter)
        Dim req As Integer = BitConverter.ToUInt16(d, SkipHeaders(d))
        If req = 5 AndAlso Not _inTran Then
            Monitor.Enter(_db.Lock)
            _inTran = True
            _db.Execute("BEGIN", Nothing)
            ' The transaction descriptor is always 1 and the isolation level sent with the begin
            ' request is ignored, unlike SQL Server.
            w.B(&HE3) : w.U16(11) : w.B(8) : w.B(8) : w.I64(1) : w.B(0)
        ElseIf (req = 7 OrElse req = 8) AndAlso _inTran Then
            EndTransaction(req = 7)
            w.B(&HE3) : w.U16(11) : w.B(req + 2) : w.B(0) : w.B(8) : w.I64(1)
        Else
            Throw New Exception("unsupported transaction request " & req)
        End If
        w.Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub EndTransaction(commit As Boolean)
        Try
            _db.Execute(If(commit, "COMMIT", "ROLLBACK"), Nothing)
        Finally
            _inTran = False
            Monitor.Exit(_db.Lock)
        End Try
    End Sub

    ' Runs a batch under the database lock and writes its results (DONEINPROC/DONEPROC for RPC).
    Private Sub RunAndWrite(sql As String, prm As Dictionary(Of String, Object), w As TokenWriter, rpc As Boolean)
        Dim b As New SqlBatch(_db, prm) With {.NoCount = _noCount}
        SyncLock _db.Lock
            b.Run(sql)
        End SyncLock
        _noCount = b.NoCount
        Dim doneTok As Integer = If(rpc, &HFF, &HFD)
        Dim errored As Boolean = False
        For k = 0 To b.Outputs.Count - 1
            Dim o As BatchOutput = b.Outputs(k)
            Dim more As Integer = If(k < b.Outputs.Count - 1 OrElse rpc, 1, 0)
            If o.ErrorText IsNot Nothing Then
                w.ErrorToken(o.ErrorText) : w.Done(doneTok, more Or 2, 0, 0)
                errored = True
                Continue For
            End If
            If o.Rows IsNot Nothing Then TdsValues.WriteRows(w, o.Rows, Collation)
            Dim st As Integer = more
            If o.Count >= 0 AndAlso Not (_noCount AndAlso o.CurCmd <> &HC1) Then st = st Or &H10
            w.Done(doneTok, st, o.CurCmd, Math.Max(o.Count, 0))
        Next
        If rpc Then
            ' The return status is always 0 and no RETURNVALUE tokens follow, so output parameters
            ' never come back as they do from SQL Server.
            w.B(&H79) : w.I32(0)
            w.Done(&HFE, If(errored, 2, 0), &HE0, 0)
        ElseIf b.Outputs.Count = 0 Then
            w.Done(&HFD, 0, 0, 0)
        End If
    End Sub
End Class

' Builds a token stream (little-endian).
Public Class TokenWriter
    Private ReadOnly _m As New MemoryStream
    Public Sub B(v As Integer)
        _m.WriteByte(CByte(v And 255))
    End Sub
    Public Sub Bytes(v As Byte())
        _m.Write(v, 0, v.Length)
    End Sub
    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub BVar(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public ReadOnly Property Length As Integer
        Get
            Return CInt(_m.Length)
        End Get
    End Property
    Public Function ToArray() As Byte()
        Return _m.ToArray
    End Function
    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        B(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        B(&HE3) : U16(3 + 2 * (newValue.Length + oldValue.Length))
        B(type) : BVar(newValue) : BVar(oldValue)
    End Sub
    Public Sub ErrorToken(msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Dim server As String = "SqlServerStandIn"
        B(&HAA) : U16(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        I32(50000) : B(1) : B(16) : UsVar(msg) : BVar(server) : BVar("") : I32(1)
    End Sub
End Class
