' Stands in for SQL Server: TDS encoding of result columns and decoding of RPC parameter values.
Public Module TdsValues
    Private ReadOnly Base As New DateTime(1900, 1, 1)
    Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

    ' Text in any common date form -> DateTime, or Nothing.
    Public Function ParseDate(v As Object) As Object
        If v Is Nothing Then Return Nothing
        If TypeOf v Is DateTime Then Return v
        Dim d As DateTime
        Dim s As String = v.ToString.Trim
        If DateTime.TryParseExact(s, {DateFormat, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss.FFFFFFF"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        If DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    ' Column kind from the declared type, else from the values: i1 i2 i4 i8 bit f8 dt str bin.
    Private Function Kind(decl As String, rows As List(Of Object()), c As Integer) As String
        Dim d As String = decl.ToLowerInvariant
        If d.Contains("(") Then d = d.Substring(0, d.IndexOf("("c))
        Select Case d.Trim
            Case "int", "integer" : Return "i4"
            Case "smallint" : Return "i2"
            Case "tinyint" : Return "i1"
            Case "bigint" : Return "i8"
            Case "bit", "boolean" : Return "bit"
            ' Decimal, numeric and money columns go out as float, so readers get Double where SQL
            ' Server's own column types would give Decimal.
            Case "float", "real", "double", "decimal", "numeric", "money", "smallmoney" : Return "f8"
            ' Date and datetime2 columns go out as the 8-byte datetime type in 1/300 s steps,
            ' while SQL Server sends them as date and datetime2, the latter to 100 ns.
            Case "datetime", "smalldatetime", "date", "datetime2" : Return "dt"
            Case "image", "varbinary", "binary", "blob", "timestamp" : Return "bin"
            Case "" : Exit Select
            Case Else : Return "str"
        End Select
        Dim k As String = "i4"
        For Each r In rows
            Dim v As Object = r(c)
            If TypeOf v Is Byte() Then Return "bin"
            If TypeOf v Is String Then Return "str"
            If TypeOf v Is Double Then k = "f8"
            If TypeOf v Is Long AndAlso k = "i4" AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then k = "i8"
        Next
        Return k
    End Function

    Public Sub WriteRows(w As TokenWriter, r As QueryResult, collation As Byte())
        Dim n As Integer = r.Names.Count
        Dim kinds(n - 1) As String
        w.B(&H81) : w.U16(n)
        For c = 0 To n - 1
            Dim ci As Integer = c
            kinds(c) = Kind(r.DeclTypes(c), r.Rows, c)
            If kinds(c) = "str" AndAlso r.Rows.Exists(Function(x) x(ci) IsNot Nothing AndAlso AsText(x(ci)).Length > 4000) Then kinds(c) = "max"
            w.I32(0) : w.U16(1)
            Select Case kinds(c)
                Case "i1" : w.B(&H26) : w.B(1)
                Case "i2" : w.B(&H26) : w.B(2)
                Case "i4" : w.B(&H26) : w.B(4)
                Case "i8" : w.B(&H26) : w.B(8)
                Case "bit" : w.B(&H68) : w.B(1)
                Case "f8" : w.B(&H6D) : w.B(8)
                Case "dt" : w.B(&H6F) : w.B(8)
                Case "str" : w.B(&HE7) : w.U16(8000) : w.Bytes(collation)
                Case "max" : w.B(&HE7) : w.U16(&HFFFF) : w.Bytes(collation)
                Case "bin" : w.B(&HA5) : w.U16(&HFFFF)
            End Select
            w.BVar(If(r.Names(c), ""))
        Next
        For Each row In r.Rows
            w.B(&HD1)
            For c = 0 To n - 1
                WriteValue(w, kinds(c), row(c))
            Next
        Next
    End Sub

    Private Function AsText(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(DirectCast(v, Byte()))
        Return v.ToString
    End Function

    Private Function AsNumber(v As Object) As Object
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return v
        Dim d As Double
        If TypeOf v Is String AndAlso Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        If TypeOf v Is String AndAlso Boolean.TryParse(CStr(v), Nothing) Then Return If(Boolean.Parse(CStr(v)), 1L, 0L)
        Return Nothing
    End Function

    Private Sub WriteValue(w As TokenWriter, k As String, v As Object)
        If v IsNot Nothing AndAlso k <> "str" AndAlso k <> "max" AndAlso k <> "bin" Then v = If(k = "dt", ParseDate(v), AsNumber(v))
        If k = "dt" AndAlso v IsNot Nothing Then
            Dim d As DateTime = DirectCast(v, DateTime)
            Dim days As Integer = (d.Date - Base).Days
            Dim ticks As Long = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
            If ticks >= 25920000 Then days += 1 : ticks = 0
            w.B(8) : w.I32(days) : w.I32(CInt(ticks))
            Return
        End If
        Try
            Select Case k
                Case "i1", "i2", "i4", "i8", "bit"
                    If v Is Nothing Then w.B(0) : Return
                    Dim x As Long = If(TypeOf v Is Double, CLng(Math.Round(CDbl(v))), CLng(v))
                    If k = "bit" Then x = If(x <> 0, 1, 0)
                    Dim size As Integer = If(k = "i2", 2, If(k = "i4", 4, If(k = "i8", 8, 1)))
                    Dim ok As Boolean = size = 8 OrElse (size = 1 AndAlso x >= 0 AndAlso x <= 255) OrElse (size = 2 AndAlso x >= Short.MinValue AndAlso x <= Short.MaxValue) OrElse (size = 4 AndAlso x >= Integer.MinValue AndAlso x <= Integer.MaxValue)
                    If Not ok Then w.B(0) : Return
                    w.B(size) : w.Bytes(BitConverter.GetBytes(x).Take(size).ToArray)
                Case "f8"
                    If v Is Nothing Then w.B(0) : Return
                    w.B(8) : w.Bytes(BitConverter.GetBytes(CDbl(v)))
                Case "dt" : w.B(0)
                Case "str"
                    If v Is Nothing Then w.U16(&HFFFF) : Return
                    Dim b As Byte() = Encoding.Unicode.GetBytes(AsText(v))
                    w.U16(b.Length) : w.Bytes(b)
                Case Else ' max, bin: PLP
                    If v Is Nothing Then w.I64(-1) : Return
                    Dim b As Byte() = If(k = "bin" AndAlso TypeOf v Is Byte(), DirectCast(v, Byte()), If(k = "bin", Encoding.UTF8.GetBytes(AsText(v)), Encoding.Unicode.GetBytes(AsText(v))))
                    w.I64(b.Length)
                    If b.Length > 0 Then w.I32(b.Length) : w.Bytes(b)
                    w.I32(0)
            End Select
        Catch ex As InvalidCastException
            w.B(0)
        End Try
    End Sub

    ' Reads TYPE_INFO and value of one RPC parameter at p; returns Nothing/Long/Double/String/Byte().
    Public Function ReadParam(d As Byte(), ByRef p As Integer) As Object
        Dim t As Integer = d(p) : p += 1
        Dim fixedLen As Integer = -1
        Select Case t
            Case &H1F : Return Nothing
            Case &H30, &H32 : fixedLen = 1
            Case &H34 : fixedLen = 2
            Case &H38, &H3B, &H3A, &H7A : fixedLen = 4
            Case &H7F, &H3E, &H3D, &H3C : fixedLen = 8
        End Select
        If fixedLen > 0 Then
            p += fixedLen
            Return Decode(t, d, p - fixedLen, fixedLen, 0)
        End If
        Dim scale As Integer = 0
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : p += 1
            Case &H6A, &H6C : scale = d(p + 2) : p += 3
            Case &H28 : Exit Select
            Case &H29, &H2A, &H2B : scale = d(p) : p += 1
            Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF
                Dim maxLen As Integer = BitConverter.ToUInt16(d, p) : p += 2
                If t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF Then p += 5
                If maxLen = &HFFFF Then Return ReadPlp(t, d, p)
                Dim n As Integer = BitConverter.ToUInt16(d, p) : p += 2
                If n = &HFFFF Then Return Nothing
                p += n
                Return Decode(t, d, p - n, n, 0)
            Case &H22, &H23, &H63
                p += 4
                If t <> &H22 Then p += 5
                Dim n As Integer = BitConverter.ToInt32(d, p) : p += 4
                If n < 0 Then Return Nothing
                p += n
                Return Decode(t, d, p - n, n, 0)
            ' Table-valued, xml and sql_variant parameters end here and fail the call, though SQL
            ' Server accepts them.
            Case Else : Throw New Exception("unsupported parameter type 0x" & t.ToString("X2"))
        End Select
        Dim len As Integer = d(p) : p += 1
        If len = 0 Then Return Nothing
        p += len
        Return Decode(t, d, p - len, len, scale)
    End Function

    Private Function ReadPlp(t As Integer, d As Byte(), ByRef p As Integer) As Object
        Dim total As Long = BitConverter.ToInt64(d, p) : p += 8
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n As Integer = BitConverter.ToInt32(d, p) : p += 4
            If n = 0 Then Exit Do
            ms.Write(d, p, n) : p += n
        Loop
        Dim b As Byte() = ms.ToArray
        Return Decode(t, b, 0, b.Length, 0)
    End Function

    Private Function Decode(t As Integer, d As Byte(), p As Integer, n As Integer, scale As Integer) As Object
        Select Case t
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(d, p, n)
            ' Char and varchar text is always read as code page 1252, whatever collation the
            ' parameter carries; SQL Server uses that collation's code page.
            Case &HA7, &HAF, &H23 : Return Encoding.GetEncoding(1252).GetString(d, p, n)
            Case &HA5, &HAD, &H22
                Dim b(n - 1) As Byte
                Buffer.BlockCopy(d, p, b, 0, n)
                Return b
            Case &H24
                Dim b(15) As Byte
                Buffer.BlockCopy(d, p, b, 0, 16)
                Return New Guid(b).ToString
            Case &H6A, &H6C
                Dim m As Double = 0
                For k = n - 1 To 1 Step -1
                    m = m * 256 + d(p + k)
                Next
                ' Decimal, numeric and money parameters become Double, losing digits past about 15
                ' significant figures that SQL Server keeps exactly.
                Return If(d(p) = 1, 1, -1) * m / Math.Pow(10, scale)
            Case &H3B, &H6D, &H3E
                Return If(n = 4, CDbl(BitConverter.ToSingle(d, p)), BitConverter.ToDouble(d, p))
            Case &H3C, &H7A, &H6E
                Dim cents As Long = If(n = 4, BitConverter.ToInt32(d, p), (CLng(BitConverter.ToInt32(d, p)) << 32) Or BitConverter.ToUInt32(d, p + 4))
                Return cents / 10000.0
            Case &H3D, &H3A, &H6F
                If n = 4 Then Return Base.AddDays(BitConverter.ToUInt16(d, p)).AddMinutes(BitConverter.ToUInt16(d, p + 2)).ToString(DateFormat)
                ' Datetime parameters come back as text to the whole second, dropping the
                ' milliseconds that SQL Server keeps in 1/300 s steps.
                Return Base.AddDays(BitConverter.ToInt32(d, p)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, p + 4) / 0.3)).ToString(DateFormat)
            Case &H28, &H29, &H2A, &H2B
                Dim dateAt As Integer = If(t = &H28, p, p + If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim dt As DateTime = DateTime.MinValue
                If t <> &H29 Then dt = dt.AddDays(d(dateAt) Or (CInt(d(dateAt + 1)) << 8) Or (CInt(d(dateAt + 2)) << 16))
                If t <> &H28 Then
                    Dim tm As Long = 0
                    For k = dateAt - p - 1 To 0 Step -1
                        tm = tm * 256 + d(p + k)
                    Next
                    dt = dt.AddTicks(tm * CLng(Math.Pow(10, 7 - scale)))
                End If
                ' Fractions of a second are dropped from time, datetime2 and datetimeoffset
                ' values, and the offset bytes are not read, so a datetimeoffset gives its UTC
                ' time; SQL Server keeps both.
                Return If(t = &H29, dt.ToString("HH:mm:ss"), dt.ToString(DateFormat))
            Case Else ' integers and bit
                Select Case n
                    Case 1 : Return CLng(d(p))
                    Case 2 : Return CLng(BitConverter.ToInt16(d, p))
                    Case 4 : Return CLng(BitConverter.ToInt32(d, p))
                    Case Else : Return BitConverter.ToInt64(d, p)
                End Select
        End Select
    End Function
End Module
