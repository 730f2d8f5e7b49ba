
''' <summary>
''' Running reports from the Run screen, frmReportConfiguration,
''' as the menu or a caller opens it.
''' </summary>
Public Class RunReportTests

    ' Patient 9200: case 9200 (provider 9200, a note signer linked to employee 9200) with visits on
    ' 6 and 20 May and 1 July 2024 and a phone note on 10 May; case 9201 with a visit on 3 June.
    Private Shared Sub Seed()
        ' Every row in patient 9200's id range is cleared before the inserts, so reruns and the
        ' other tests in this class start from the same rows.
        Start()
        For Each t In {"patient", "cases", "visits", "soap", "phys_exam_daily_treatments", "patient_misc_notes", "providers", "employees", "patient_note_run", "report_titles"}
            ' The key column for each table is case_id, patient_id for patient and
            ' patient_note_run, note_id, provider_id, employee_id, rpt_titles_id, and visit_id for
            ' the rest. The 9200 to 9299 range covers every id seeded here or by the tests.
            Dim key = If(t = "cases", "case_id", If(t = "patient" Or t = "patient_note_run", "patient_id", If(t = "patient_misc_notes", "note_id", If(t = "providers", "provider_id", If(t = "employees", "employee_id", If(t = "report_titles", "rpt_titles_id", "visit_id"))))))
            Exec("delete from " & t & " where " & key & " between 9200 and 9299")
        Next
        ' Old audit rows are removed so the Print Report description read later belongs to this
        ' run.
        Exec("delete from audit_log where patient_id = 9200")
        Exec("insert into providers (provider_id, first_name, last_name, provider_header, note_signer) values (9200, 'Nora', 'Runwell', 'Dr.', 'Y')")
        ' Employee 9200 points at provider 9200, and OpenFromMenu makes 9200 the current employee.
        Exec("insert into employees values (9200, 9200, 'run_user')")
        Exec("insert into patient (patient_id, title, first_name, last_name, address_1, city, state, zip, referral, date_of_birth) values (9200, 'Mr.', 'Tobias', 'Runner', '9 Test Lane', 'Springfield', 'IL', '62704', 'N', '1980-07-01 00:00:00')")
        Exec("insert into cases (case_id, patient_id, case_type_id, provider_id, office_id, insurance_id, case_description, status, insur_claim_no) values (9200, 9200, 1, 9200, 1, 1, 'Shoulder strain', 'Active', 'CLM-9200')")
        Exec("insert into cases (case_id, patient_id, case_type_id, provider_id, office_id, case_description, status) values (9201, 9200, 1, 9200, 1, 'Knee sprain', 'Active')")
        ' Each entry is visit id, case id, date and overall pain. The date goes into two visit
        ' columns, and every visit gets a treatment row with provider 9200, which yields the
        ' Treating provider sentence.
        For Each v In {New Object() {9200, 9200, "2024-05-06", 3}, New Object() {9201, 9200, "2024-05-20", 5}, New Object() {9202, 9200, "2024-07-01", 6}, New Object() {9203, 9201, "2024-06-03", 2}}
            Exec("insert into visits values (@p0, 9200, @p1, 1, @p2, @p2, NULL)", v(0), v(1), v(2) & " 00:00:00")
            Exec("insert into soap values (@p0, @p1, 8)", v(0), v(3))
            Exec("insert into phys_exam_daily_treatments (visit_id, treating_provider_id) values (@p0, 9200)", v(0))
        Next
        ' Note 9250 for case 9200 falls between the first two visits, so a date range over both
        ' takes it in as a third entry.
        Exec("insert into patient_misc_notes values (9250, 9200, 9200, 1, '2024-05-10 00:00:00', 9200, 'Phoned about exercises')")
    End Sub

    ''' <summary>Opens the Run screen from File, Report Configuration, for patient 9200.</summary>
    Private Shared Function OpenFromMenu() As frmReportConfiguration
        Seed()
        ' The Run screen reads the current patient and employee from these globals, so they are
        ' set before it opens.
        swglobals.gnCurrentPatientId = 9200
        swglobals.gnEmployeeId = 9200
        ' Earlier report files for the patient are deleted so each ReportText pattern finds only
        ' this run's file.
        ClearOutput("9200_*")
        Return OpenRunScreen()
    End Function

    Private Shared Sub Done(ByVal frm As Form)
        If Not frm.IsDisposed Then frm.Close()
        ' The globals go back to 1 so later tests start from the same values.
        swglobals.gnCurrentPatientId = 1
        swglobals.gnEmployeeId = 1
    End Sub

    Private Shared Sub PickCase(ByVal frm As Form, ByVal caseId As Integer)
        ' Combo entries follow the order of the form's _CaseId list, so the case's index in that
        ' list is the index to select.
        Field(Of ComboBox)(frm, "cmbCase").SelectedIndex = Field(Of ArrayList)(frm, "_CaseId").IndexOf(caseId)
    End Sub

    ''' <summary>Picks the Other time frame and that visit's date, as a user does.</summary>
    Private Shared Sub PickOtherVisit(ByVal frm As Form, ByVal visitId As Integer)
        Click(Field(Of RadioButton)(frm, "rbOtherVisit"))
        ' The time frame is chosen first. The dates combo lines up with _VisitIdTable in the same
        ' way as the case combo.
        Field(Of ComboBox)(frm, "cmbDates").SelectedIndex = Field(Of ArrayList)(frm, "_VisitIdTable").IndexOf(visitId)
    End Sub

    <Fact>
    Public Sub VisitReportForAnotherVisitWritesHeaderBodyFooterAndLogsTheRun()
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            PickCase(frm, 9200)
            PickOtherVisit(frm, 9200)
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Assert.Empty(Shown)
            ' The file name holds the patient and visit ids, SOAP, the run time and the visit's
            ' date, so the wildcard stands for the run time.
            Dim rtf = ReportText("9200_9200_SOAP_*_DATES_2024_05_06.rtf")
            Assert.StartsWith("{\rtf1", rtf)
            Assert.Contains("Sample Clinic", rtf)                           ' practice header
            Assert.Contains("\pard Tobias Runner\par", rtf)                 ' patient header
            Assert.Contains("Claim #: CLM-9200", rtf)
            Assert.Contains("\b SOAP Note\b0", rtf)                         ' title
            Assert.Contains("Tobias Runner was seen on 05/06/2024.  Overall pain was rated 3 out of 10.", rtf)
            Assert.Contains("Treating provider: Nora Runwell.", rtf)
            Assert.Contains("{\footer \pard\plain\f0\fs16 Confidential patient information Tobias Runner\par}", rtf)
            ' No [% placeholder may be left unfilled.
            Assert.DoesNotContain("[%", rtf)
            ' The run is logged with the title and the visit date, and the run row records
            ' provider 9200.
            Assert.Equal("SOAP Note - 2024/05/06", Scalar("select description from audit_log where patient_id = 9200 and action = 'Print Report'"))
            Assert.Equal(9200, CInt(Scalar("select provider_id from patient_note_run where patient_id = 9200")))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CustomTemplateSignsWithTheTreatingProvidersOwnSignatureOnly()
        ' Provider 1, listed before 9200, has a signature file; 9200, who treats, has none. The
        ' patient signed in on the pad, so the sign-in image is in the header as well.
        Dim dir = Path.Combine(Path.GetTempPath(), "custom9200")
        Directory.CreateDirectory(dir)
        Dim png = Path.Combine(dir, "sig1.png")
        Using b As New System.Drawing.Bitmap(40, 20) : b.Save(png) : End Using
        ' A 40 by 20 image is saved as provider 1's signature. The template holds the placeholders
        ' that the assertions check.
        File.WriteAllText(Path.Combine(dir, "VisitReport.rtf"), "{\rtf1 [%ReportBody%] In:[%SignInSignature%] Provider:[%ProviderSignature%]:[%ProviderName%]}")
        Exec("update providers set signature_file = @p0 where provider_id = 1", png)
        Exec("update report_master set rpt_path = @p0 where rpt_id = 12", dir)
        ' Custom templates and patient signatures are switched on for the whole system. The
        ' Finally block switches them back so other tests are unaffected.
        Exec("update system_settings set print_using_custom_template = 'Y', print_patient_signature = 'Both'")
        Exec("delete from visit_biometrics where visit_id = 9200")
        ' The biometrics row is the visit's sign-in signature, which appears in the output as a
        ' \pict picture.
        Exec("insert into visit_biometrics (visit_id, signature_text, create_dt) values (9200, '0A1B2C3D', '2024-05-06 09:30:00')")
        swglobals.gSignaturePadAvailable = True
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            PickCase(frm, 9200)
            PickOtherVisit(frm, 9200)
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Dim rtf = ReportText("9200_9200_SOAP_*_DATES_2024_05_06.rtf")
            Assert.Matches("In:\{\\pict", rtf)
            ' The ProviderSignature placeholder is empty because the treating provider has no
            ' signature file, even though provider 1 has one.
            Assert.Contains(" Provider::Nora Runwell}", rtf)
        Finally
            swglobals.gSignaturePadAvailable = False
            Exec("update system_settings set print_using_custom_template = 'N', print_patient_signature = 'N'")
            Exec("update report_master set rpt_path = NULL where rpt_id = 12")
            Exec("update providers set signature_file = NULL where provider_id = 1")
            Exec("delete from visit_biometrics where visit_id = 9200")
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub DateRangeJoinsTheCaseVisitsAndNotesInTheRangeInDateOrder()
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            PickCase(frm, 9200)
            Field(Of RadioButton)(frm, "rbRange").Checked = True
            ' The range takes the first two visits and the note. The later visit and the other
            ' case stay out.
            Field(Of DateTimePicker)(frm, "dtpFromDate").Value = #5/1/2024#
            Field(Of DateTimePicker)(frm, "dtpToDate").Value = #5/20/2024#
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Assert.Empty(Shown)
            Dim rtf = ReportText("9200_*_DATES_2024_05_01_TO_2024_05_20.rtf")
            Dim first = rtf.IndexOf("was seen on 05/06/2024")
            Dim last = rtf.IndexOf("was seen on 05/20/2024")      ' the To day is in the range
            Assert.True(first > 0 And last > first)
            Assert.DoesNotContain("07/01/2024", rtf)                   ' after the range
            Assert.DoesNotContain("06/03/2024", rtf)                   ' the other case
            ' two visits and the note between them, each with its provider's sentence
            Assert.Equal(3, (rtf.Length - rtf.Replace("Treating provider: Nora Runwell.", "").Length) \ "Treating provider: Nora Runwell.".Length)
            ' The range goes into the audit description as From To.
            Assert.Equal("SOAP Note - 2024/05/01 To 2024/05/20", Scalar("select description from audit_log where patient_id = 9200 and action = 'Print Report'"))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub BlankCaseJoinsEveryCaseOfThePatient()
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            ' Index Count is the entry past the last case, the blank one, which takes in all of
            ' the patient's cases.
            Field(Of ComboBox)(frm, "cmbCase").SelectedIndex = Field(Of ArrayList)(frm, "_CaseId").Count   ' the blank entry
            Field(Of RadioButton)(frm, "rbRange").Checked = True
            Field(Of DateTimePicker)(frm, "dtpFromDate").Value = #5/15/2024#
            Field(Of DateTimePicker)(frm, "dtpToDate").Value = #6/30/2024#
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Assert.Empty(Shown)
            Dim rtf = ReportText("9200_*_DATES_2024_05_15_TO_2024_06_30.rtf")
            Assert.Contains("Tobias Runner was seen on 05/20/2024.", rtf)    ' case 9200
            Assert.Contains("Tobias Runner was seen on 06/03/2024.", rtf)    ' case 9201
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub RunWithoutReportOrOtherDateShowsItsMessageAndWritesNothing()
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            ' A first run with the default time frame writes a file and a log row. The counts
            ' taken after it are the baseline for the failed runs.
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim written = Directory.GetFiles(OutputDir, "9200_*").Length
            Dim logged = CInt(Scalar("select count(*) from audit_log where patient_id = 9200"))

            ' Running with no report selected, and then with Other but no date, must each show a
            ' message and write and log nothing.
            Field(Of ListView)(frm, "lvReportsDisplay").SelectedItems.Clear()
            Click(Field(Of Control)(frm, "pbGenerate1"))
            PickReport(frm, 12)
            Click(Field(Of RadioButton)(frm, "rbOtherVisit"))
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Assert.Equal({"Please select a report to run.", "You have clicked the 'Other' time frame option but you have not selected a date to run this report."}, Shown)
            Assert.Equal(written, Directory.GetFiles(OutputDir, "9200_*").Length)
            Assert.Equal(logged, CInt(Scalar("select count(*) from audit_log where patient_id = 9200")))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub AnExistingReportFileIsKeptOnNoAndReplacedOnYes()
        Dim frm = OpenFromMenu()
        Try
            PickReport(frm, 12)
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' Names hold the time to the second: a file for each of the next seconds meets the next runs.
            Dim parts = RegularExpressions.Regex.Match(Path.GetFileName(Assert.Single(Directory.GetFiles(OutputDir, "9200_*"))), "^(.*_SOAP_).*(_DATES_.*)$").Groups
            Dim names = Enumerable.Range(0, 10).Select(Function(s) Path.Combine(OutputDir, parts(1).Value & Format(Now.AddSeconds(s), "yyyy_MM_dd_hh_mm_ss_tt") & parts(2).Value)).ToList()
            ' Each of those files holds kept, so whichever second the next runs fall in, they meet
            ' an existing file.
            For Each n In names : File.WriteAllText(n, "kept") : Next

            ' Answer is the reply given to the overwrite question, and No leaves every file as it
            ' was.
            Answer = DialogResult.No
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Assert.Equal({"The file already exists, Do you want to overwrite.....!!"}, Shown)
            Assert.All(names, Sub(n) Assert.Equal("kept", File.ReadAllText(n)))
            Answer = DialogResult.Yes
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' Yes replaces exactly one file, the one for the second of that run, with RTF.
            Assert.Single(names, Function(n) File.ReadAllText(n).StartsWith("{\rtf1"))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CallerRunsByOfficeForTheRangeAndExportsToTheGivenPath()
        Seed()
        Dim dir = Path.Combine(Path.GetTempPath(), "runreport9200") & "\"
        Directory.CreateDirectory(dir)
        File.Delete(dir & "office_rpt.rtf")
        ' The form is built with 2 and driven through its public setters, as a caller does. The
        ' export path and prefix give office_rpt.rtf.
        Dim frm = Open(New frmReportConfiguration(2))
        frm.SetReportType(12)
        frm.SetTimeFrame(True)
        frm.SetDateRange(#5/1/2024#.ToShortDateString(), #5/20/2024#.ToShortDateString())
        frm.SetExportFilePath(dir, "office")
        frm.PerformRunClick()

        Assert.Empty(Shown)
        ' PerformRunClick runs the report and then disposes the form.
        Assert.True(frm.IsDisposed)
        Dim rtf = File.ReadAllText(dir & "office_rpt.rtf")
        Assert.StartsWith("{\rtf1", rtf)
        Assert.Contains("{\footer \pard\plain\f0\fs16 Confidential patient information Tobias Runner\par}", rtf)
        Assert.Contains("Tobias Runner was seen on 05/06/2024.", rtf)
        Assert.Contains("Tobias Runner was seen on 05/20/2024.", rtf)
        Assert.DoesNotContain("07/01/2024", rtf)
        Assert.Equal(1, swglobals.gnCurrentPatientId)                          ' restored after the run
    End Sub

    <Fact>
    Public Sub CallerPicksTheCaseAndLastVisit()
        Seed()
        swglobals.gnCurrentPatientId = 9200
        Dim dir = Path.Combine(Path.GetTempPath(), "runreport9200") & "\"
        Directory.CreateDirectory(dir)
        File.Delete(dir & "case_rpt.rtf")
        ' With 1 and a set case, SetTimeFrame(False) picks that case's last visit, 9202, and not
        ' visit 9203 of the other case.
        Dim frm = Open(New frmReportConfiguration(1))
        Try
            frm.SetCase(9200)
            frm.SetTimeFrame(False)
            frm.SetReportType(12)
            frm.SetExportFilePath(dir, "case")
            frm.PerformRunClick()

            Dim rtf = File.ReadAllText(dir & "case_rpt.rtf")
            Assert.Contains("Tobias Runner was seen on 07/01/2024.", rtf)     ' last visit of case 9200
            Assert.DoesNotContain("06/03/2024", rtf)
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub ExternalFileOpensAndSchedulerReportsGetTheirDates()
        Seed()
        ' The script sits in the Reports folder under the application directory, where the screen
        ' looks for a report's file.
        Dim script = Path.Combine(swglobals.gApplicationExeDirectory.TrimEnd("\"c), "Reports", "run9290.sh")
        Dim opened = script.Replace(".sh", ".opened")
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo opened > """ & opened & """" & vbLf)
        ' chmod makes the script executable so that opening it runs it. The marker file is deleted
        ' first so only this run can create it.
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        File.Delete(opened)
        Dim rtf = script.Replace(".sh", ".rtf")
        File.WriteAllText(rtf, "{\rtf1 External}")
        Exec("delete from report_master where rpt_id in (5092, 5093)")
        Exec("delete from audit_log where description like 'Run test%'")
        Exec("insert into report_master (rpt_id, rpt_code, rpt_name, screen_name, rpt_file, visible, seq_no) values (5092, 'RUN92', 'Run test file', 'Run test file', 'run9290.sh', 'Y', 92)")
        Exec("insert into report_master (rpt_id, rpt_code, rpt_name, screen_name, rpt_file, visible, seq_no) values (5093, 'RUN93', 'Run test rtf', 'Run test rtf', 'run9290.rtf', 'Y', 93)")
        Dim frm = Open(New frmReportConfiguration(2))
        Try
            PickReport(frm, 5092)
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' The file opens in another process, so the marker is polled up to 50 times at 100 ms,
            ' five seconds in all.
            For i = 1 To 50
                If File.Exists(opened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(File.Exists(opened))                                ' Reports\<file> was opened
            ' Mono opens no .rtf: the run is logged and the screen goes on.
            PickReport(frm, 5093)
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' The rtf report is logged under its name followed by a dash.
            Assert.Equal(1, CInt(Scalar("select count(*) from audit_log where description like 'Run test rtf - %'")))

            Field(Of DateTimePicker)(frm, "dtpFromDate").Value = #3/7/2024#
            Field(Of DateTimePicker)(frm, "dtpToDate").Value = #3/9/2024#
            Dim seen As New List(Of String)
            For Each id In {10000, 10001}
                PickReport(frm, id)
                ' OnDialog receives each viewer the scheduler reports open, records its type and
                ' dates, and closes it.
                OnDialog = Sub(f)
                               Dim v = CType(f, SchedulerShared.ReportViewer)
                               seen.Add(v.Type.ToString() & " " & v.FromDate & " " & v.ToDate)
                               f.Close()
                           End Sub
                Click(Field(Of Control)(frm, "pbGenerate1"))
            Next
            ' The first report's To date comes a day after the picked one, while the second
            ' report's is as picked.
            Assert.Equal({"ACRAddendumOperativeReport 03/07/2024 03/10/2024", "PatientStatusReport 03/07/2024 03/09/2024"}, seen)
            Assert.Empty(Shown)
        Finally
            ' Cleanup runs even if an assertion fails, so the report rows and files do not reach
            ' other tests.
            frm.Close()
            Exec("delete from report_master where rpt_id in (5092, 5093)")
            File.Delete(script)
            File.Delete(rtf)
            File.Delete(opened)
        End Try
    End Sub

    <Fact>
    Public Sub CustomTitlePickerGivesTheTitleAndTemplateUsed()
        Dim template = swglobals.gApplicationExeDirectory & "Reports\RunTitle9200.rtf"
        ' The path is built with backslashes and written with forward slashes.
        File.WriteAllText(template.Replace("\", "/"), "{\rtf1 Title template 9200: [%ReportTitle%] [%ReportBody%]}")
        Dim frm = OpenFromMenu()
        ' The title row is added after the screen opens. The picker still lists it, so titles are
        ' read when Generate is clicked.
        Exec("insert into report_titles values (9200, 14, 'Run Title 9200', 'RunTitle9200.rtf', 'Active')")
        Try
            PickReport(frm, 14)
            PickCase(frm, 9200)
            Dim rows As New List(Of String)
            OnDialog = Sub(f)
                           Dim lv = Field(Of ListView)(f, "lvReports")
                           ' The picker's list gives each title's name in its second column. The
                           ' new title is selected and Select is pressed.
                           rows.AddRange(lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                           lv.SelectedItems.Clear()
                           lv.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = "Run Title 9200").Selected = True
                           Click(Field(Of Control)(f, "pbSelect"))
                       End Sub
            Click(Field(Of Control)(frm, "pbGenerate1"))

            Assert.Equal({"Daily Treatment Note", "Run Title 9200"}, rows)
            Assert.Empty(Shown)
            ' The file is named for the case's last visit, 9202, with DAILY, and the chosen
            ' template and title replace the default ones.
            Dim rtf = ReportText("9200_9202_DAILY_*.rtf")
            Assert.StartsWith("{\rtf1 Title template 9200: ", rtf)
            Assert.Contains("Run Title 9200", rtf)
            Assert.DoesNotContain("Daily Note", rtf)
        Finally
            Exec("delete from report_titles where rpt_titles_id = 9200")
            File.Delete(template.Replace("\", "/"))
            Done(frm)
        End Try
    End Sub

End Class
