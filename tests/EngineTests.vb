
''' <summary>
''' The report engine: getReport fills a report's sections from the visit's data, and
''' SaveReportPart keeps one section of a visit's report in visit_output.
''' </summary>
Public Class EngineTests

    ' Report 9100 for patient 9100, visit 9100: section 1 holds sentences, lists and a column
    ' block, section 2 conditionals and a label whose only value is missing.
    Private Shared Sub Seed()
        ' The deletes below remove every row this Seed inserts, so Seed can run before each test
        ' without rows from an earlier run doubling what the report reads.
        Start()
        Exec("delete from report_section where rpt_id = 9100")
        ' label_id 9104 also catches the sub-section that the exam comparison test adds under
        ' report 6, which the rpt_id filter alone would miss.
        Exec("delete from report_sub_section where rpt_id = 9100 or label_id = 9104")
        Exec("delete from report_custom_label where label_id between 9100 and 9199")
        ' The like pattern covers the three t91xx combo binds, and the other two binds are named
        ' one by one.
        Exec("delete from report_bind where bind like '<%phys_exam_dynamic_combos.t91%' or bind in ('<%complaints.t9100%>', '<%medicalhistory.fam_surg_info%>')")
        Exec("delete from phys_exam_dynamic_combos where visit_id = 9100")
        For Each t In {"patient", "cases", "visits", "soap", "visit_output"}
            ' Each table is cleared by its own key: case_id for cases, patient_id for patient and
            ' visit_id for the rest. The 9100 to 9199 range also takes visit 9101.
            Exec("delete from " & t & " where " & If(t = "cases", "case_id", If(t = "patient", "patient_id", "visit_id")) & " between 9100 and 9199")
        Next
        Exec("delete from patient_complaints where complaint_id = 9100")
        Exec("delete from patient_complaints_detail where complaint_id = 9100")
        Exec("delete from image_option_types where option_type_id in (9100, 9101)")
        Exec("delete from medicalhistory where case_id = 9100")
        Exec("delete from visit_type where visit_type_id = 9100")
        Exec("delete from report_bind where bind = '<%phys_exam_duties_duress.duties%>'")
        Exec("delete from duress_loss_levels where duress_loss_level_id = 9100")
        Exec("delete from duress_loss_items where duress_loss_item_id = 9100")
        Exec("delete from phys_exam_duties_duress where visit_id = 9100")

        Exec("insert into patient (patient_id, first_name, last_name, city, state) values (9100, 'Tom', 'Test', 'Lakeside', 'WI')")
        Exec("insert into cases (case_id, patient_id, provider_id, office_id) values (9100, 9100, 1, 1)")
        Exec("insert into visit_type values (9100, 'Test Initial', 'Exam', 'Initial')")
        Exec("insert into visits (visit_id, patient_id, case_id, visit_type_id, visit_date) values (9100, 9100, 9100, 1, '2024-05-06 00:00:00')")
        ' Visit 9101 is earlier than visit 9100 and has visit type 9100, whose last column is
        ' Initial. The exam comparison test expects this visit's values to come before those of
        ' the current visit.
        Exec("insert into visits (visit_id, patient_id, case_id, visit_type_id, visit_date) values (9101, 9100, 9100, 9100, '2024-04-01 00:00:00')")
        ' The soap rows give overall pain, then overall health: 4 and 7 for visit 9100, and 6 and
        ' 5 for visit 9101. The assertions on pain 4, on pain 6 and on the dropped seven sentence
        ' rely on this.
        Exec("insert into soap values (9100, 4, 7)")
        Exec("insert into soap values (9101, 6, 5)")
        Exec("insert into report_bind values ('<%phys_exam_dynamic_combos.t9101%>', 'phys_exam_dynamic_combos', 't9101', 'Test 1')")
        Exec("insert into report_bind values ('<%phys_exam_dynamic_combos.t9102%>', 'phys_exam_dynamic_combos', 't9102', 'Test 2')")
        ' t9103 is bound but gets no combo row for visit 9100, so every list in label 9101 sees
        ' only the Neck and Back values.
        Exec("insert into report_bind values ('<%phys_exam_dynamic_combos.t9103%>', 'phys_exam_dynamic_combos', 't9103', 'Test 3')")
        Exec("insert into report_bind values ('<%complaints.t9100%>', 'complaints', 't9100', 'Test quality')")
        Exec("insert into phys_exam_dynamic_combos values (9100, 't9101', 'Neck')")
        Exec("insert into phys_exam_dynamic_combos values (9100, 't9102', 'Back')")
        Exec("insert into patient_complaints (complaint_id, visit_id) values (9100, 9100)")
        Exec("insert into image_option_types values (9100, 't9100', 'sharp')")
        Exec("insert into image_option_types values (9101, 't9100', 'dull')")
        ' The complaint's two detail rows point at option types 9100 and 9101, so the
        ' complaints.t9100 bind reads as sharp, dull.
        Exec("insert into patient_complaints_detail values (9100, 9100)")
        Exec("insert into patient_complaints_detail values (9100, 9101)")
        Exec("insert into report_bind values ('<%medicalhistory.fam_surg_info%>', 'medicalhistory', 'fam_surg_info', 'Test surgery')")
        ' Only SurgDOS is set. The fam_surg_info bind is filled from it with a fixed lead-in, as
        ' the Surgery assertion shows.
        Exec("insert into medicalhistory (case_id, SurgDOS) values (9100, '2019-02-03')")
        Exec("insert into report_bind values ('<%phys_exam_duties_duress.duties%>', 'phys_exam_duties_duress', 'duties', 'Test duties')")
        Exec("insert into duress_loss_levels values (9100, 'Lifting')")
        ' The %1 in the item text is filled from variable1 of the duties row, which gives lift 20
        ' lbs under the bold Lifting level.
        Exec("insert into duress_loss_items values (9100, 9100, 'lift %1 lbs')")
        Exec("insert into phys_exam_duties_duress (visit_id, duress_loss_item_id, variable1) values (9100, 9100, '20')")

        Exec("insert into report_section (rpt_id, sect_id, sect_desc, print_heading, form_as_paragraph, seq_no) values (9100, 1, 'History', 'Y', 'N', 1)")
        Exec("insert into report_section (rpt_id, sect_id, sect_desc, print_heading, form_as_paragraph, seq_no) values (9100, 2, 'Findings', 'Y', 'N', 2)")
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (9100, 1, 1, 'Pain', 9101, 'N', 1)")
        ' This heading is Y, yet the whole sub-section is left out, heading included, because
        ' xray_desc has no value for the visit.
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (9100, 2, 1, 'Imaging', 9102, 'Y', 1)")
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (9100, 2, 2, 'Checks', 9103, 'N', 2)")
        ' List joins the present values in lower case with and. ListMT puts out a replacement only
        ' where the stored value matches, so Neck gives cervical and Back against Hip gives
        ' nothing. ListSuffix adds hurts for one item and hurt for two. The Col1 block comes out
        ' as the city, a comma and the state.
        Label(9101, "<S>Pain was rated <%soap.overall_pain%> out of 10.</S>" &
              "<S>Areas: <List><%phys_exam_dynamic_combos.t9101%><%phys_exam_dynamic_combos.t9102%><%phys_exam_dynamic_combos.t9103%></List>.</S>" &
              "<S>Regions: <ListMT><%phys_exam_dynamic_combos.t9101 ""Neck"" ""cervical""%><%phys_exam_dynamic_combos.t9102 ""Hip"" ""hip""%><%phys_exam_dynamic_combos.t9103 ""AutoReplace"" """"%></ListMT>.</S>" &
              "<S>Also <ListSuffix><%phys_exam_dynamic_combos.t9101%><%phys_exam_dynamic_combos.t9102%>""hurts""""hurt""""L""</ListSuffix>.</S>" &
              "<S>From <Col1><%patient.city%>, <%patient.state%></Col></S>" &
              "<S>Quality: <%complaints.t9100%>.</S>" &
              "<S>Duties: <%phys_exam_duties_duress.duties%></S>" &
              "<S>Surgery: <%medicalhistory.fam_surg_info%></S>")
        Label(9102, "X-rays: <%visits.xray_desc%>.")
        ' Exists keeps its sentence only when xray_desc has a value, and NV only when it has none.
        ' NE keeps its sentence when the value differs: pain 4 against 0 stays, while health 7
        ' against 7 drops. The empty signed_date drops the last sentence.
        Label(9103, "<S><Exists><%visits.xray_desc%></Exists>Imaging was reviewed.</S>" &
              "<S>No imaging was taken.<%visits.xray_desc NV%></S>" &
              "<S>Pain is present.<%soap.overall_pain NE ""0""%></S>" &
              "<S>Health is not seven.<%soap.overall_health NE ""7""%></S>" &
              "<S>Signed on <%visits.signed_date%>.</S>")
    End Sub

    Private Shared Sub Label(ByVal id As Integer, ByVal text As String)
        ' The label text goes in as a parameter, so the quotes and percent signs in the templates
        ' need no escaping.
        Exec("insert into report_custom_label (label_id, lang_id, custom_txt_id, label_code, label_desc, active) values (@p0, 1, 1, 'Ref', @p1, 'Y')", id, text)
    End Sub

    ' As frmReportConfiguration runs a report: options loaded, custom template off, note type 1.
    Private Shared Function Run(ByVal rptId As Integer, Optional ByVal hi As ReportHeaderInfo = Nothing) As String
        Dim opts As New ReportOptions
        opts.LoadReportOptions()
        ' A caller's header object is kept so the test can read what getReport writes into it.
        ' Custom template printing is turned off either way.
        If hi Is Nothing Then hi = New ReportHeaderInfo
        hi.PrintUsingCustomTemplate = False
        Dim sb As New StringBuilder
        ' getReport must return True, and it appends the report's RTF to sb, which Run returns.
        Assert.True(New generateReport().getReport(rptId, "Test", 9100, 9100, hi, sb, opts, 1, "SOAP", ""))
        Return sb.ToString
    End Function

    <Fact>
    Public Sub GetReportFillsSectionsListsAndConditionals()
        Seed()
        Dim hi As New ReportHeaderInfo
        Dim rtf = Run(9100, hi)
        ' Shown collects the message texts raised during the run. If any appear, the joined list
        ' is printed with the failure.
        Assert.True(Shown.Count = 0, String.Join(vbLf, Shown))
        Assert.Contains("\b History\b0", rtf)
        ' Sentences end with two spaces, so each check includes them.
        Assert.Contains("Pain was rated 4 out of 10.  ", rtf)
        Assert.Contains("Areas: neck and back.  ", rtf)
        Assert.Contains("Regions: cervical.  ", rtf)
        Assert.Contains("Also neck and back hurt.  ", rtf)
        Assert.Contains("From Lakeside, WI  ", rtf)
        Assert.Contains("Quality: sharp, dull.  ", rtf)
        ' The duties bind puts the level name in bold, followed by a paragraph break and an
        ' indented item line.
        Assert.Contains("Duties: \b Lifting\b0  \par     lift 20 lbs  ", rtf)
        Assert.Contains("Surgery: Date the surgery took place was  2019-02-03.", rtf)
        ' The label without its value goes with its heading; conditionals keep or drop sentences.
        Assert.DoesNotContain("Imaging", rtf)
        Assert.DoesNotContain("X-rays", rtf)
        Assert.Contains("No imaging was taken.  Pain is present.  ", rtf)
        Assert.DoesNotContain("seven", rtf)
        Assert.DoesNotContain("Signed", rtf)
        ' Sections follow seq_no, so History (1) comes before Findings (2).
        Assert.True(rtf.IndexOf("History") < rtf.IndexOf("Findings"))
        ' The header info is filled as a side result of getReport.
        Assert.Equal("Tom Test", hi.PatientName)
        Assert.Equal("Sample Clinic", hi.PracticeName)
        Assert.Equal("Alex Demo", hi.DoctorName)
    End Sub

    <Fact>
    Public Sub ExamComparisonFindsThePriorInitialVisit()
        Seed()
        ' The label is put under report 6, section 2. The section row is added only when the
        ' database has none, so an existing one is left as it is.
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (6, 2, 9104, 'Pain', 9104, 'N', 1)")
        If CInt(Scalar("select count(*) from report_section where rpt_id = 6 and sect_id = 2")) = 0 Then
            Exec("insert into report_section (rpt_id, sect_id, sect_desc, print_heading, form_as_paragraph, seq_no) values (6, 2, 'Results', 'N', 'N', 2)")
        End If
        Label(9104, "<S>Pain was <%soap.overall_pain%>.</S>")
        Dim rtf = Run(30)
        ' The prior Initial visit's pain of 6 must appear, and it must come before the current
        ' visit's 4.
        Assert.True(rtf.IndexOf("Pain was 6.") >= 0 AndAlso rtf.IndexOf("Pain was 6.") < rtf.IndexOf("Pain was 4."), rtf)
    End Sub

    <Fact>
    Public Sub SaveReportPartWritesOneSectionAndUpdatesItsRow()
        Seed()
        Dim engine As New generateReport()                                  ' one engine for both calls
        ' Section 1 goes to subjective_text of a new visit_output row at row_version 1, and
        ' section 2 content must not be in it.
        engine.SaveReportPart(9100, 9100, 9100, 1, 0)
        Assert.True(Shown.Count = 0, String.Join(vbLf, Shown))
        Dim subjective = CStr(Scalar("select subjective_text from visit_output where visit_id = 9100 and patient_id = 9100 and row_version = 1"))
        Assert.Contains("From Lakeside, WI", subjective)
        Assert.DoesNotContain("No imaging", subjective)

        ' Saving section 2 updates the same row. There is still one row, row_version is now 2,
        ' subjective_text is unchanged and objective_text is filled.
        engine.SaveReportPart(9100, 9100, 9100, 2, 0)
        Assert.True(Shown.Count = 0, String.Join(vbLf, Shown))
        Assert.Equal(1, CInt(Scalar("select count(*) from visit_output where visit_id = 9100")))
        Assert.Equal(subjective, CStr(Scalar("select subjective_text from visit_output where visit_id = 9100 and row_version = 2")))
        Assert.Contains("No imaging was taken.  Pain is present.", CStr(Scalar("select objective_text from visit_output where visit_id = 9100")))
    End Sub

    <Fact>
    Public Sub HeadingsAlignFromTheOptions()
        Start()
        Dim opts As New ReportOptions
        opts.LoadReportOptions()
        ' The loaded alignment comes from report_admin. Setting it changes the RTF paragraph
        ' alignment: 2 gives \qc and 3 gives \qr.
        Assert.Equal(CInt(Scalar("select report_heading_align from report_admin")), opts.ReportHeadingAlign)
        opts.ReportHeadingAlign = 2
        Assert.Contains("\pard\qc ", opts.FormatReportHeading("SOAP Note"))
        opts.ReportHeadingAlign = 3
        Assert.Contains("\pard\qr ", opts.FormatReportHeading("SOAP Note"))
    End Sub

End Class
