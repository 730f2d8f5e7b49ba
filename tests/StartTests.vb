''' <summary>Job 1: the start opens the main window connected to the database.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowConnectsAndShowsClinicAndDate()
        Dim mdi = Start()
        Assert.Equal(ConnectionState.Open, swglobals.gDBConnection1.State)
        Dim bar = Field(Of StatusBar)(mdi, "MDIStatusBar")
        Assert.Equal("Sample Clinic Systems Ltd.", bar.Panels(0).Text)
        Assert.Equal(Format(Now, "dd/MM/yyyy"), bar.Panels(1).Text)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub MenuOpensTheRunScreen()
        Dim mdi = Start()
        Click(Field(Of MenuItem)(mdi, "reportConfiguration"))
        Assert.Contains(mdi.MdiChildren, Function(f) TypeOf f Is frmReportConfiguration)
        For Each f In mdi.MdiChildren : f.Close() : Next
    End Sub

End Class
