''' <summary>
''' Reports the Run screen (frmReportConfiguration) builds through its sub-screens
''' (compare visits, x-ray, letters, graphing) and its letter and office builders. Test data uses
''' ids 9300-9399: patient 9300 (case 9300, referred by 9301) with visits 9301 and 9302.
''' </summary>
Public Class RunSubScreenTests


    ''' <summary>Patient 9300, its referrer 9301 and patient 9302 (one visit, no x-ray).</summary>
    Private Shared Sub AddPatients()
        ' Rows keyed on visit_id are cleared before visits, visits before cases and cases before
        ' patients, so leftovers in the 9300-9399 range from an earlier run are gone and the fixed
        ' ids inserted below cannot collide.
        For Each t In {"soap", "phys_exam_additional_details", "visit_biometrics"}
            Exec("delete from " & t & " where visit_id between 9300 and 9399")
        Next
        Exec("delete from visits where visit_id between 9300 and 9399")
        Exec("delete from cases where case_id between 9300 and 9399")
        Exec("delete from patient where patient_id between 9300 and 9399")
        ' Patient 9301 is flagged as a referrer and carries the credentials and company that the
        ' letters print; patient 9302 has a create_dt well before the other two, which keeps it
        ' out of the From/To window of the welcome-letter test.
        Exec("insert into patient (patient_id, title, first_name, last_name, address_1, city, state, zip, referral, create_dt) values (9300, 'Ms.', 'Nora', 'Ninethree', '9 Test Road', 'Springfield', 'IL', '62799', 'N', '2031-02-10')")
        Exec("insert into patient (patient_id, title, first_name, last_name, credentials, company_name, address_1, city, state, zip, referral, create_dt) values (9301, 'Dr.', 'Rita', 'Refnine', 'MD', 'Nine Clinic', '93 Elm Street', 'Springfield', 'IL', '62793', 'Y', '2031-02-11')")
        Exec("insert into patient (patient_id, title, first_name, last_name, referral, create_dt) values (9302, 'Mr.', 'Xavier', 'Norays', 'N', '2020-01-01')")
        ' Case 9300 points its referral at 9301 and holds the insurer, claim, policy and accident
        ' values that the letter of intent prints; case 9302 has none of these.
        Exec("insert into cases (case_id, patient_id, case_type_id, provider_id, office_id, insurance_id, referral_id, status, insur_name, insur_claim_no, insur_policy_no, accident_dt, create_dt) values (9300, 9300, 1, 1, 1, 1, 9301, 'Active', 'Acme Insurance', 'CLM-9300', 'POL-9300', '2031-02-01', '2031-02-10')")
        Exec("insert into cases (case_id, patient_id, case_type_id, provider_id, office_id, status) values (9302, 9302, 1, 1, 1, 'Active')")
        ' The last value is the x-ray description that the compare and x-ray reports print; visit
        ' 9303 has NULL there, so patient 9302 has no x-ray findings.
        Exec("insert into visits values (9301, 9300, 9300, 1, '2031-03-01', '2031-03-01', 'Lumbar series')")
        Exec("insert into visits values (9302, 9300, 9300, 1, '2031-03-15', '2031-03-15', 'Thoracic view')")
        Exec("insert into visits values (9303, 9302, 9302, 1, '2031-03-20', '2031-03-20', NULL)")
        ' Overall pain is 3 on the earlier visit and 8 on the later one, while the third value is
        ' equal on both, so it is not a difference between them.
        Exec("insert into soap values (9301, 3, 6)")
        Exec("insert into soap values (9302, 8, 6)")
        ' Headache is 5 then 2; the graph test expects 2 as the only plotted headache value.
        Exec("insert into phys_exam_additional_details values (9301, 'headache', 5)")
        Exec("insert into phys_exam_additional_details values (9302, 'headache', 2)")
    End Sub

    ''' <summary>Opens the Run screen from the File menu (origin 1) for a patient, with a report picked.</summary>
    Private Shared Function OpenRun(ByVal patientId As Integer, ByVal rptId As Integer) As frmReportConfiguration
        ' The Run screen takes its patient from this global when it opens, so it must be set
        ' before the screen is created.
        swglobals.gnCurrentPatientId = patientId
        Dim frm = OpenRunScreen()
        PickReport(frm, rptId)
        Return frm
    End Function

    ''' <summary>
    ''' Takes the last open form of the type, so if an earlier instance is still open, the newest
    ''' one is expected at the end of the list.
    ''' </summary>
    Private Shared Function Child(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>
    ''' Patient 1 is put back because the other tests and StartTests expect the session patient to
    ''' be 1.
    ''' </summary>
    Private Shared Sub Done(ByVal frm As Form)
        frm.Close()
        swglobals.gnCurrentPatientId = 1
    End Sub

    <Fact>
    Public Sub CompareVisitsReportListsTheItemsThatDiffer()
        AddPatients()
        ' Earlier files are removed so that ReportText's Assert.Single sees only the file this run
        ' writes.
        ClearOutput("9300_*_CMPV_*")
        Dim frm = OpenRun(9300, 25)
        Try
            ' For this report Generate opens the compare screen as a modeless child, so the test
            ' can reach it with Child and fill it in.
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim cmp = Child(Of frmCompareVisits)()
            ' With index 0 and 1 picked, the file name carries visit 9302 and the later visit
            ' fills the first value column (pain 8) before the earlier one (pain 3).
            Field(Of ComboBox)(cmp, "cmbVisit1").SelectedIndex = 0
            Field(Of ComboBox)(cmp, "cmbVisit2").SelectedIndex = 1
            Click(Field(Of Control)(cmp, "pbCompare"))
            Dim rtf = ReportText("9300_9302_CMPV_*")
            ' CStr formats the date literals in the machine's current date format, so the expected
            ' header follows the same culture the test runs under.
            Assert.Contains("Value On \par " & CStr(#3/15/2031#) & " \cell Value On \par " & CStr(#3/1/2031#), rtf)
            Assert.Contains("Overall Pain (0-10) \cell 8 \cell 3\cell", rtf)
            Assert.Contains("X-Ray Description \cell Thoracic view \cell Lumbar series\cell", rtf)
            ' The third soap value is the same on both visits, and only differing items are
            ' listed, so that row must be absent.
            Assert.DoesNotContain("Overall Health", rtf)
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CompareVisitsNeedsBothVisitsAndADifference()
        AddPatients()
        ClearOutput("9300_*_CMPV_*")
        Dim frm = OpenRun(9300, 25)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim cmp = Child(Of frmCompareVisits)()
            Field(Of ComboBox)(cmp, "cmbVisit1").SelectedIndex = 0
            Click(Field(Of Control)(cmp, "pbCompare"))
            ' With only one dropdown set, a message is shown and the screen stays open for a
            ' second try.
            Assert.Contains("Please select a Visit in each dropdown box.", Shown)
            Assert.True(cmp.Visible)
            ' Picking the same visit in both dropdowns leaves nothing that differs, so no data is
            ' reported and no file is written.
            Field(Of ComboBox)(cmp, "cmbVisit2").SelectedIndex = 0
            Click(Field(Of Control)(cmp, "pbCompare"))
            Assert.Contains("The report did not generate any data.  Please check your date criteria.", Shown)
            Assert.Empty(Directory.GetFiles(OutputDir, "9300_*_CMPV_*"))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CurrentVsPriorExamReportsBothVisits()
        AddPatients()
        ' Report 18 prints section 2 of report 16 twice: for the prior visit, then the current one.
        Exec("delete from report_section where rpt_id = 16 and sect_id = 2")
        ' The sub-section's label text is a template: the placeholder in angle brackets is filled
        ' from the soap row of each visit, yielding pain 3 for the prior visit and 8 for the
        ' current one.
        Exec("delete from report_sub_section where rpt_id = 16 and sect_id = 2")
        Exec("delete from report_custom_label where label_id = 9300")
        Exec("insert into report_section (rpt_id, sect_id, sect_desc, print_heading, form_as_paragraph, seq_no) values (16, 2, 'Findings', 'N', 'N', 2)")
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (16, 2, 1, 'Pain', 9300, 'N', 1)")
        Exec("insert into report_custom_label (label_id, lang_id, custom_txt_id, label_code, label_desc, active) values (9300, 1, 1, 'Ref', '<S>Pain rated <%soap.overall_pain%>.</S>', 'Y')")
        ClearOutput("9300_*_CMPEX_*")
        Dim frm = OpenRun(9300, 18)
        Try
            ' Here the compare screen is modal, so Click does not return until it closes; the
            ' handler is set first, and the timer hands it the screen once and then clears
            ' OnDialog.
            OnDialog = Sub(f)
                           Field(Of ComboBox)(f, "cmbVisit1").SelectedIndex = 0
                           Field(Of ComboBox)(f, "cmbVisit2").SelectedIndex = 1
                           Click(Field(Of Control)(f, "pbCompare"))
                       End Sub
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim rtf = ReportText("9300_9302_CMPEX_*")
            ' The prior visit's text (pain 3) must come first and the current visit's (pain 8)
            ' after it.
            Dim prior = rtf.IndexOf("Pain rated 3.")
            Assert.True(prior >= 0)
            Assert.True(rtf.IndexOf("Pain rated 8.") > prior)
        Finally
            Done(frm)
            ' Only the section row is removed here; the sub-section and label rows are cleared at
            ' the start of the next run.
            Exec("delete from report_section where rpt_id = 16 and sect_id = 2")
        End Try
    End Sub

    <Fact>
    Public Sub XrayReportWritesEachChosenVisit()
        AddPatients()
        ClearOutput("9300_*_XRAY_*")
        Dim frm = OpenRun(9300, 32)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim xr = Child(Of frmXrayReport)()
            ' With the selection option checked and every listed visit selected, each chosen visit
            ' gets its own block, in visit-date order.
            Field(Of RadioButton)(xr, "rbSelection").Checked = True
            For Each it As ListViewItem In Field(Of ListView)(xr, "lvVisits").Items : it.Selected = True : Next
            Click(Field(Of Control)(xr, "pbCompare"))
            Dim rtf = ReportText("9300_*_XRAY_*")
            ' ToLongDateString gives the long date in the current culture; the RTF text around it
            ' is matched literally.
            Dim first = rtf.IndexOf("XRays were taken on: " & #3/1/2031#.ToLongDateString & "\b0 \par\par\ Lumbar series")
            Assert.True(first >= 0)
            Assert.True(rtf.IndexOf("XRays were taken on: " & #3/15/2031#.ToLongDateString & "\b0 \par\par\ Thoracic view") > first)
            ' Generating the report also writes an audit row for the patient.
            Assert.Contains("Create X-Ray Report", CStr(Scalar("select max(description) from audit_log where patient_id = 9300 and action = 'Create Report'")))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub XrayReportWithoutXrayVisitsSaysSoAndCloses()
        AddPatients()
        ' Patient 9302's only visit has no x-ray description, so Generate shows a message and
        ' never leaves the x-ray screen open.
        Dim frm = OpenRun(9302, 32)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Assert.Contains("No XRay findings have been entered for this patient's case", Shown)
            Assert.Empty(Application.OpenForms.OfType(Of frmXrayReport)())
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub PatientSignatureGoesThroughTheSignaturePad()
        AddPatients()
        ' Visit 9302 gets a stored signature, and both the setting and the pad flag are turned on
        ' so that the signature is printed.
        Exec("insert into visit_biometrics (visit_id, signature_text, create_dt) values (9302, '0A1B2C3D', '2031-03-15 09:30:00')")
        Exec("update system_settings set print_patient_signature = 'Both'")
        swglobals.gSignaturePadAvailable = True
        ClearOutput("9300_*_XRAY_*")
        Dim frm = OpenRun(9300, 32)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' No option is changed here, so the screen's default choice produces the report.
            Click(Field(Of Control)(Child(Of frmXrayReport)(), "pbCompare"))
            Dim rtf = ReportText("9300_*_XRAY_*")
            ' Only the picture's header is matched (blip type, width, height); its bytes are not
            ' checked.
            Assert.Matches("Patient signature\\par\{\\pict\\[a-z]+blip\\picw\d+\\pich\d+", rtf)
        Finally
            ' The pad flag and the setting are put back in Finally so that later tests print no
            ' signature even when an assert fails.
            swglobals.gSignaturePadAvailable = False
            Exec("update system_settings set print_patient_signature = 'N'")
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub LetterUsesTheRecipientAsEdited()
        AddPatients()
        Exec("delete from letters where letter_id = 9300")
        ' The letter body uses recipient placeholders, which are filled from the contact picked
        ' below.
        Exec("insert into letters values (9300, 'Letter 9300', 'Dear <%recipient_title%> <%recipient_last_name%>, thank you.', 'Your referral', 'N', 'N', 'N', 'N', 'N', 'N', 93)")
        ClearOutput("9300_*_LETTER_*")
        Dim frm = OpenRun(9300, 40)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim lt = Child(Of Letters)()
            Dim letters = Field(Of ComboBox)(lt, "cmbLetters"), contacts = Field(Of ComboBox)(lt, "cmbContacts")
            letters.SelectedIndex = letters.FindStringExact("Letter 9300")
            ' FindString matches by prefix, so the contact item may carry more text after the
            ' name.
            contacts.SelectedIndex = contacts.FindString("Refnine, Rita")
            ' The typed street, city and state replace the contact's stored ones; company, name
            ' with credentials and zip still come from the record, as the assert below shows.
            Field(Of TextBox)(lt, "txtAddress1").Text = "7 Lake Drive"
            Field(Of TextBox)(lt, "txtCity").Text = "Lakeside"
            Field(Of ComboBox)(lt, "cmbState").SelectedValue = "WI"
            Click(Field(Of Control)(lt, "pbCreateLetter"))
            Dim rtf = ReportText("9300_*_LETTER_*")
            Assert.Contains("Nine Clinic\par " & vbCrLf & "Rita Refnine, MD\par " & vbCrLf & "7 Lake Drive\par " & vbCrLf & "Lakeside, WI 62793", rtf)
            Assert.Contains("RE: Your referral", rtf)
            ' The title and last name in the greeting come from the referrer's record.
            Assert.Contains("Dear Dr. Refnine, thank you.", rtf)
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub LetterSignedByTheTreatingProviderWithoutASignatureSetting()
        AddPatients()
        Exec("delete from phys_exam_daily_treatments where visit_id = 9302")
        ' The treating provider on the latest visit is the one expected to sign the letter.
        Exec("insert into phys_exam_daily_treatments (visit_id, treating_provider_id) values (9302, 1)")
        Exec("delete from letters where letter_id = 9301")
        Exec("insert into letters values (9301, 'Letter 9301', 'Signed letter.', '', 'N', 'N', 'N', 'Y', 'N', 'N', 94)")
        ' With the signature setting empty, the closing is still the treating provider's name and
        ' credentials after two blank paragraphs.
        Exec("update system_settings set print_signature = ''")
        ClearOutput("9300_*_LETTER_*")
        Dim frm = OpenRun(9300, 40)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim lt = Child(Of Letters)()
            Field(Of ComboBox)(lt, "cmbLetters").SelectedIndex = Field(Of ComboBox)(lt, "cmbLetters").FindStringExact("Letter 9301")
            Field(Of ComboBox)(lt, "cmbContacts").SelectedIndex = 0
            Click(Field(Of Control)(lt, "pbCreateLetter"))
            Assert.Contains("Signed letter.\par \par \par Alex Demo, DC", ReportText("9300_*_LETTER_*"))
        Finally
            ' The signature setting goes back to the value the other tests run with.
            Exec("update system_settings set print_signature = 'Both'")
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub GraphDrawsTheTickedMeasuresAndPrintsTheChart()
        AddPatients()
        ClearOutput("9300_*_GRAPH_*")
        Exec("update visits set visit_date = '2031-03-15 10:30:00' where visit_id = 9302")   ' a visit at a time of day on the To day
        Dim frm = OpenRun(9300, 75)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim gr = Child(Of frmPatientGraphing)()
            ' Choosing the second From date leaves only visit 9302 in range, so each series has a
            ' single point at x = 1.
            Field(Of ComboBox)(gr, "cmbFromDt").SelectedIndex = 1
            Field(Of CheckBox)(gr, "cbOverallPain").Checked = True
            Field(Of CheckBox)(gr, "cbHeadache").Checked = True
            ' Only the two ticked measures become series: pain 8 and headache 2 at x = 1, and no
            ' other series, hence the count of 2.
            Click(Field(Of Control)(gr, "pbGraph"))
            Dim series = Field(Of C1.Win.C1Chart.C1Chart)(gr, "C1Chart1").ChartGroups(0).ChartData.SeriesList
            ' The chart keeps its points in a non-public field, which Field reads through
            ' reflection.
            Dim points = Function(label As String) Field(Of Drawing.PointF())(series.Single(Function(s) s.Label = label).PointData, "Points")
            Assert.Equal({New Drawing.PointF(1, 8)}, points("Overall Pain"))
            Assert.Equal({New Drawing.PointF(1, 2)}, points("Headache"))
            Assert.Equal(2, series.Count)
            ' Printing embeds the chart in the RTF as a PNG picture.
            Click(Field(Of Control)(gr, "pbPrint"))
            Assert.Contains("{\pict\pngblip", ReportText("9300_*_GRAPH_*"))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub ReferralWelcomeAndMarketingLettersFromTheirData()
        AddPatients()
        ' These builders are not tied to a patient or visit, so their file names start with 0_0.
        ClearOutput("0_0_REFER_*") : ClearOutput("0_0_WELCOME_*") : ClearOutput("0_0_MARKET_*")
        Dim frm = Open(New frmReportConfiguration(2))
        Try
            ' The window covers the create dates of patients 9300 and 9301 but not 9302, so
            ' welcome letters go to those two only and not to patient 1.
            Field(Of DateTimePicker)(frm, "dtpFromDate").Value = #2/10/2031#
            Field(Of DateTimePicker)(frm, "dtpToDate").Value = #2/11/2031#
            ' Each report is picked and generated in turn, so three separate files are written.
            For Each id In {100, 110, 165}
                PickReport(frm, id)
                Click(Field(Of Control)(frm, "pbGenerate1"))
            Next
            Dim referral = ReportText("0_0_REFER_*")
            Assert.Contains("Rita Refnine\par " & vbCrLf & "93 Elm Street\par " & vbCrLf & "Springfield, IL 62793", referral)
            ' Carriage returns are stripped because the greeting and the next line are matched
            ' across a line break.
            Assert.Contains("Dear Dr. Refnine,\par\par" & vbLf & "Thank you for referring Ms. Nora Ninethree", referral.Replace(vbCr, ""))
            Dim welcome = ReportText("0_0_WELCOME_*")
            Assert.Contains("Dear Nora,", welcome)
            Assert.Contains("Dear Rita,", welcome)
            Assert.Contains("Thank you for choosing Sample Clinic.", welcome)
            Assert.DoesNotContain("Dear Jane,", welcome)
            Assert.Contains("Dear Xavier,", ReportText("0_0_MARKET_*"))
        Finally
            Done(frm)
        End Try
    End Sub

    <Fact>
    Public Sub OfficeReportsNeedAnOfficePicked()
        ' A daily-living screen 9300 with two filled statements and several NULL ones is put into
        ' workflow category 2.
        Exec("delete from daily_living_text where screen_id = 9300")
        Exec("delete from workflow_items where wf_item_id = 9300")
        Exec("delete from wf_categories_items where wf_item_id = 9300")
        Exec("insert into daily_living_text values (9300, 1, 'Walking 9300', 'I walk a mile', NULL, 'I walk a block', NULL, NULL, NULL)")
        Exec("insert into workflow_items values (9300, 9300, 1)")
        Exec("insert into wf_categories_items values (2, 9300, 0)")
        ClearOutput("0_0_DL_*") : ClearOutput("0_0_DLCP_*")
        Dim frm = Open(New frmReportConfiguration(2))
        Try
            Dim office = Field(Of ComboBox)(frm, "cmbOffice")
            PickReport(frm, 120)
            ' Picking this report shows the office dropdown, and picking report 12 hides it again.
            Assert.True(office.Visible)
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' Without an office the report refuses to run and writes no file.
            Assert.Contains("Please select an office for this report to run.", Shown)
            Assert.Empty(Directory.GetFiles(OutputDir, "0_0_DL_*"))
            office.SelectedIndex = office.FindStringExact("Sample Clinic")
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Dim rtf = ReportText("0_0_DL_*")
            ' Only the two non-NULL statements are printed, each with an empty box, under the bold
            ' screen title.
            Assert.Contains("\b Walking 9300\b0\par" & vbLf & "[__] I walk a mile \par\par [__] I walk a block \par", rtf.Replace(vbCr, ""))
            PickReport(frm, 121)
            office.SelectedIndex = office.FindStringExact("Sample Clinic")
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' The second office report starts with the office name right after the RTF header.
            Assert.StartsWith("{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Arial;}}" & vbLf & "\pard\plain\f0\fs20 Sample Clinic\par\par", ReportText("0_0_DLCP_*").Replace(vbCr, ""))
            PickReport(frm, 12)
            Assert.False(office.Visible)
        Finally
            Done(frm)
            ' The category link is removed here; the other two rows are deleted at the start of
            ' the next run.
            Exec("delete from wf_categories_items where wf_item_id = 9300")
        End Try
    End Sub

    <Fact>
    Public Sub LetterOfIntentFromTheCaseAndItsInsurer()
        AddPatients()
        ClearOutput("0_0_INTENT_*")
        Dim frm = OpenRun(9300, 200)
        Try
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' The insurer's name and address head the letter, and the patient, insured, loss date,
            ' claim and policy lines come from case 9300.
            Dim rtf = ReportText("0_0_INTENT_*")
            Assert.Contains("Acme Insurance\par " & vbCrLf & "1 Insurance Plaza", rtf)
            Assert.Contains("Patient:" & vbTab & "Ms. Nora Ninethree \par Insured:" & vbTab & "Acme Insurance \par Date of loss:" & vbTab & #2/1/2031#.ToShortDateString & " \par Claim #:" & vbTab & "CLM-9300 \par Policy #:" & vbTab & "POL-9300", rtf)
            ' The first visit's date fills the date on which treatment began.
            Assert.Contains("treating this patient since March 01, 2031.", rtf)
            ' The file is deleted so that the next Generate writes the only matching file.
            File.Delete(Assert.Single(Directory.GetFiles(OutputDir, "0_0_INTENT_*")))
            Exec("update visits set case_id = 9302 where case_id = 9300")     ' a case with no visit yet
            Click(Field(Of Control)(frm, "pbGenerate1"))
            ' With no visits the date is left blank, and the sentence still ends with its full
            ' stop.
            Assert.Contains("treating this patient since .", ReportText("0_0_INTENT_*"))
            File.Delete(Assert.Single(Directory.GetFiles(OutputDir, "0_0_INTENT_*")))
            ' Without an insurer on the case the letter is not built, a message is shown and no
            ' file is written.
            Exec("update cases set insurance_id = NULL where case_id = 9300")
            Click(Field(Of Control)(frm, "pbGenerate1"))
            Assert.Contains("The report did not generate any data.  Please check that the case has an insurance company assigned to it.", Shown)
            Assert.Empty(Directory.GetFiles(OutputDir, "0_0_INTENT_*"))
        Finally
            Done(frm)
        End Try
    End Sub

End Class
