' Stands in for SQL Server: the storage engine, a thin binding to the system libsqlite3.
' Values are Nothing, Long, Double, String or Byte(); dates are text 'yyyy-MM-dd HH:mm:ss'.

Public Class QueryResult
    Public Names As New List(Of String)
    Public DeclTypes As New List(Of String)
    Public Rows As New List(Of Object())
    Public Changes As Integer
    Public ReadOnly Property HasColumns As Boolean
        Get
            Return Names.Count > 0
        End Get
    End Property
End Class

Public Class SqliteDb
    Private Const Lib3 As String = "libsqlite3.so.0"
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Public Delegate Sub SqlFunc(ctx As IntPtr, n As Integer, args As IntPtr)

    <DllImport(Lib3)> Private Shared Function sqlite3_open(<MarshalAs(UnmanagedType.LPStr)> f As String, ByRef db As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_prepare16_v2(db As IntPtr, sql As IntPtr, n As Integer, ByRef stmt As IntPtr, ByRef tail As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_step(stmt As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_finalize(stmt As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_changes(db As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_errmsg16(db As IntPtr) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_stmt_readonly(stmt As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_count(stmt As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_name16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_decltype16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_type(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_int64(stmt As IntPtr, i As Integer) As Long
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_double(stmt As IntPtr, i As Integer) As Double
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_text16(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_blob(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_bytes(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_column_bytes16(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_parameter_count(stmt As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_parameter_name(stmt As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_null(stmt As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_int64(stmt As IntPtr, i As Integer, v As Long) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_double(stmt As IntPtr, i As Integer, v As Double) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_text16(stmt As IntPtr, i As Integer, <MarshalAs(UnmanagedType.LPWStr)> v As String, n As Integer, d As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_bind_blob(stmt As IntPtr, i As Integer, v As Byte(), n As Integer, d As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_create_function_v2(db As IntPtr, <MarshalAs(UnmanagedType.LPStr)> name As String, nArg As Integer, enc As Integer, app As IntPtr, f As SqlFunc, st As IntPtr, fin As IntPtr, destroy As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_value_type(v As IntPtr) As Integer
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_value_int64(v As IntPtr) As Long
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_value_double(v As IntPtr) As Double
    End Function
    <DllImport(Lib3)> Private Shared Function sqlite3_value_text16(v As IntPtr) As IntPtr
    End Function
    <DllImport(Lib3)> Private Shared Sub sqlite3_result_null(ctx As IntPtr)
    End Sub
    <DllImport(Lib3)> Private Shared Sub sqlite3_result_int64(ctx As IntPtr, v As Long)
    End Sub
    <DllImport(Lib3)> Private Shared Sub sqlite3_result_double(ctx As IntPtr, v As Double)
    End Sub
    <DllImport(Lib3)> Private Shared Sub sqlite3_result_text16(ctx As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> v As String, n As Integer, d As IntPtr)
    End Sub

    Private ReadOnly Transient As New IntPtr(-1)
    Private ReadOnly _db As IntPtr
    Private ReadOnly _keep As New List(Of SqlFunc)
    Public ReadOnly Lock As New Object

    Public Sub New()
        ' The database lives only in memory and is lost with this object, unlike SQL Server
        ' databases, which are kept on disk.
        If sqlite3_open(":memory:", _db) <> 0 Then Throw New Exception("cannot open SQLite")
    End Sub

    ' Registers f(args) as SQL function name with n arguments (-1 = any); args arrive as .NET values.
    Public Sub AddFunction(name As String, n As Integer, f As Func(Of Object(), Object))
        Dim cb As SqlFunc = Sub(ctx, argc, argv)
                                Dim a(argc - 1) As Object
                                For i = 0 To argc - 1
                                    a(i) = ValueOf(Marshal.ReadIntPtr(argv, i * IntPtr.Size))
                                Next
                                Dim r As Object = f(a)
                                If r Is Nothing Then
                                    sqlite3_result_null(ctx)
                                ElseIf TypeOf r Is Long OrElse TypeOf r Is Integer Then
                                    sqlite3_result_int64(ctx, CLng(r))
                                ElseIf TypeOf r Is Double Then
                                    sqlite3_result_double(ctx, CDbl(r))
                                Else
                                    sqlite3_result_text16(ctx, r.ToString, -1, Transient)
                                End If
                            End Sub
        _keep.Add(cb)
        sqlite3_create_function_v2(_db, name, n, 1, IntPtr.Zero, cb, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
    End Sub

    Private Shared Function ValueOf(v As IntPtr) As Object
        Select Case sqlite3_value_type(v)
            Case 1 : Return sqlite3_value_int64(v)
            Case 2 : Return sqlite3_value_double(v)
            Case 5 : Return Nothing
            ' A blob argument also lands here and arrives as text, not as a byte array.
            Case Else : Return Marshal.PtrToStringUni(sqlite3_value_text16(v))
        End Select
    End Function

    Private Function LastError() As String
        Return Marshal.PtrToStringUni(sqlite3_errmsg16(_db))
    End Function

    ' Runs every statement in sql; the last statement that returns columns gives the rows.
    ' Parameters are bound by name (@name, case-insensitive).
    Public Function Execute(sql As String, params As IDictionary(Of String, Object)) As QueryResult
        Dim res As New QueryResult
        Dim buf As IntPtr = Marshal.StringToHGlobalUni(sql)
        Try
            Dim pos As IntPtr = buf
            Dim endPtr As IntPtr = buf + sql.Length * 2
            While pos.ToInt64 < endPtr.ToInt64
                Dim stmt As IntPtr, tail As IntPtr
                If sqlite3_prepare16_v2(_db, pos, CInt(endPtr.ToInt64 - pos.ToInt64), stmt, tail) <> 0 Then Throw New Exception(LastError())
                pos = tail
                If stmt = IntPtr.Zero Then Continue While
                Try
                    RunStatement(stmt, params, res)
                Finally
                    sqlite3_finalize(stmt)
                End Try
            End While
        Finally
            Marshal.FreeHGlobal(buf)
        End Try
        Return res
    End Function

    Private Sub RunStatement(stmt As IntPtr, params As IDictionary(Of String, Object), res As QueryResult)
        For i = 1 To sqlite3_bind_parameter_count(stmt)
            Dim nm As String = Marshal.PtrToStringAnsi(sqlite3_bind_parameter_name(stmt, i))
            Dim v As Object = Nothing
            If nm IsNot Nothing AndAlso params IsNot Nothing Then params.TryGetValue(nm.Substring(1).ToLowerInvariant, v)
            Bind(stmt, i, v)
        Next
        Dim cols As Integer = sqlite3_column_count(stmt)
        If cols > 0 Then
            ' Each statement that returns columns clears the earlier rows, so only the last result
            ' set comes back. SQL Server returns every result set of a batch.
            res.Names.Clear() : res.DeclTypes.Clear() : res.Rows.Clear()
            For i = 0 To cols - 1
                res.Names.Add(Marshal.PtrToStringUni(sqlite3_column_name16(stmt, i)))
                Dim d As IntPtr = sqlite3_column_decltype16(stmt, i)
                res.DeclTypes.Add(If(d = IntPtr.Zero, "", Marshal.PtrToStringUni(d)))
            Next
        End If
        Dim readOnlyStmt As Boolean = sqlite3_stmt_readonly(stmt) <> 0
        Do
            Dim rc As Integer = sqlite3_step(stmt)
            If rc = 101 Then Exit Do
            If rc <> 100 Then Throw New Exception(LastError())
            Dim row(cols - 1) As Object
            For i = 0 To cols - 1
                row(i) = ColumnValue(stmt, i)
            Next
            res.Rows.Add(row)
        Loop
        If Not readOnlyStmt AndAlso cols = 0 Then res.Changes = sqlite3_changes(_db) Else res.Changes = res.Rows.Count
    End Sub

    Private Sub Bind(stmt As IntPtr, i As Integer, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            sqlite3_bind_null(stmt, i)
        ElseIf TypeOf v Is Long OrElse TypeOf v Is Integer Then
            sqlite3_bind_int64(stmt, i, CLng(v))
        ElseIf TypeOf v Is Double Then
            sqlite3_bind_double(stmt, i, CDbl(v))
        ElseIf TypeOf v Is Byte() Then
            Dim b As Byte() = DirectCast(v, Byte())
            sqlite3_bind_blob(stmt, i, b, b.Length, Transient)
        Else
            ' Decimal, Boolean, DateTime and other types are bound as their ToString text. SQL
            ' Server keeps the parameter's own type.
            sqlite3_bind_text16(stmt, i, v.ToString, -1, Transient)
        End If
    End Sub

    Private Shared Function ColumnValue(stmt As IntPtr, i As Integer) As Object
        Select Case sqlite3_column_type(stmt, i)
            Case 1 : Return sqlite3_column_int64(stmt, i)
            Case 2 : Return sqlite3_column_double(stmt, i)
            Case 3
                Dim p As IntPtr = sqlite3_column_text16(stmt, i)
                Return Marshal.PtrToStringUni(p, sqlite3_column_bytes16(stmt, i) \ 2)
            Case 4
                Dim p As IntPtr = sqlite3_column_blob(stmt, i)
                Dim b(sqlite3_column_bytes(stmt, i) - 1) As Byte
                If b.Length > 0 Then Marshal.Copy(p, b, 0, b.Length)
                Return b
            Case Else : Return Nothing
        End Select
    End Function
End Class
