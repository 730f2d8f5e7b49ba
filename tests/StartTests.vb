''' <summary>The start opens the main window connected to the database.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowConnectsAndShowsClinicAndDate()
        ' Start opens the main window only once, so the connection is already open for every later
        ' test.
        Dim mdi = Start()
        Assert.Equal(ConnectionState.Open, swglobals.gDBConnection1.State)
        Dim bar = Field(Of StatusBar)(mdi, "MDIStatusBar")
        Assert.Equal("Sample Clinic Systems Ltd.", bar.Panels(0).Text)
        Assert.Equal(Format(Now, "dd/MM/yyyy"), bar.Panels(1).Text)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub MenuOpensTheRunScreenForTheSessionPatientWhoseNoteRunIsLogged()
        Start()
        ' The note-run row is removed first so that the row checked below can only come from this
        ' Generate.
        Exec("delete from patient_note_run where patient_id = 1")
        ClearOutput("1_*")
        Dim frm = OpenRunScreen()
        Try
            Assert.Equal("Producing Reports For : Jane Sample", Field(Of Label)(frm, "lblProdRepFor").Text)
            PickReport(frm, 12)
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Assert.Empty(Shown)
            ' Generating records the run with the provider of the logged-in user, which is 1.
            Assert.Equal(1, CInt(Scalar("select provider_id from patient_note_run where patient_id = 1")))   ' demo_user's provider
        Finally
            frm.Close()
        End Try
    End Sub

End Class
