
''' <summary>
''' What the tests share: the database of the SQL Server stand-in, the message boxes and modal
''' screens that the code opens, and the MDI window the program starts with.
''' </summary>
Public Module TestSupport

    ''' <summary>Texts of the message boxes shown since the last Clear.</summary>
    Public Shown As New List(Of String)
    ''' <summary>The answer the next message boxes get (OK, Yes, No ...).</summary>
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>Called with each modal screen (not a message box) the code opens.</summary>
    Public OnDialog As Action(Of Form)
    Private WithEvents _timer As Timer
    Private _mdi As Form

    ''' <summary>Runs a query against the stand-in and returns the first column of the first row.</summary>
    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cn As New SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("ReportEngine").ConnectionString)
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Scalar(sql, values)
    End Sub

    ''' <summary>
    ''' Starts the program's main window (as Sub main does, without its message loop) once,
    ''' so that gDBConnection1 is open and screens have their MDI parent, and starts answering
    ''' message boxes and modal screens.
    ''' </summary>
    Public Function Start() As Form
        If _mdi Is Nothing Then
            _mdi = New MDIForm
            _mdi.Show()
            Application.DoEvents()
        End If
        Shown.Clear()
        Answer = DialogResult.OK
        OnDialog = Nothing
        If _timer Is Nothing Then
            _timer = New Timer With {.Interval = 50}
            _timer.Start()
        End If
        Return _mdi
    End Function

    ''' <summary>Opens a screen as a child of the main window and lets its Load run.</summary>
    Public Function Open(Of T As Form)(ByVal form As T) As T
        form.MdiParent = Start()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>The Run screen as File, Report Configuration opens it.</summary>
    Public Function OpenRunScreen() As frmReportConfiguration
        Dim mdi = Start()
        Click(Field(Of MenuItem)(mdi, "reportConfiguration"))
        Return mdi.MdiChildren.OfType(Of frmReportConfiguration)().Last()
    End Function

    ''' <summary>Selects only the report with this id in the Run screen's list, as a user's click does.</summary>
    Public Sub PickReport(ByVal frm As frmReportConfiguration, ByVal rptId As Integer)
        For Each it As ListViewItem In Field(Of ListView)(frm, "lvReportsDisplay").Items
            it.Selected = (it.SubItems(1).Text = rptId.ToString)
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>The folder the Run screen writes its reports to.</summary>
    Public ReadOnly OutputDir As String = swglobals.gApplicationDirectory & "output"

    ''' <summary>Deletes the report files matching the pattern (and makes the folder).</summary>
    Public Sub ClearOutput(ByVal pattern As String)
        Directory.CreateDirectory(OutputDir)
        For Each f In Directory.GetFiles(OutputDir, pattern) : File.Delete(f) : Next
    End Sub

    ''' <summary>The text of the one report file written that matches the pattern.</summary>
    Public Function ReportText(ByVal pattern As String) As String
        Return File.ReadAllText(Assert.Single(Directory.GetFiles(OutputDir, pattern)))
    End Function

    ''' <summary>Clicks a button, or raises Click on any control, as a user's click does.</summary>
    Public Sub Click(ByVal c As Object)
        If TypeOf c Is MenuItem Then
            CType(c, MenuItem).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>A private field of a form (its controls are Friend or Private WithEvents).</summary>
    Public Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim tp = owner.GetType()
        While tp IsNot Nothing
            Dim p = tp.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return CType(p.GetValue(owner), T)
            Dim f = tp.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return CType(f.GetValue(owner), T)
            tp = tp.BaseType
        End While
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function

    ''' <summary>Calls a private method of a screen, as its event would.</summary>
    Public Function Invoke(ByVal owner As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim m = owner.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Dim r = m.Invoke(owner, args)
        Application.DoEvents()
        Return r
    End Function

    ' Message boxes and modal screens run their own message loop on this thread; the timer
    ' ticks inside it, notes a message box's text and answers it, or hands a screen to OnDialog.
    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Dim txt = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Shown.Add(CStr(If(txt IsNot Nothing, txt.GetValue(f), f.Text)))
                f.DialogResult = Answer
            ElseIf OnDialog IsNot Nothing Then
                Dim handler = OnDialog
                OnDialog = Nothing
                handler(f)
            End If
        Next
    End Sub

End Module
