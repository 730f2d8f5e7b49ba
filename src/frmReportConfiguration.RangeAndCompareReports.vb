' Builds RTF report text for ranges of visits and for a side-by-side comparison of two visits.
' SOAPByTime and SOAPByOffice each run one SQL query built from the form's date pickers and filter
' combos, copy the rows into parallel ArrayLists and close the reader. They then walk the lists,
' loading the form's shared visit fields for each row, calling CreateReport and joining each row's
' output with RTF page, section or paragraph breaks. The comparison path starts in
' CompareVisitsReport, whose child form raises an event handled by GenCompareVisitsReport. That
' handler walks report_bind entries and, through the Visit1string and Visit2string fields shared
' with VisitsAreDifferent and FormatRtfTable, adds a table row for each bound column whose two
' values differ.
Imports System.Data.sqlclient
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.globals 
Imports melralin.solutions.swdbhelper


Partial Public Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Visit type of the row being processed in SOAPByTime or SOAPByOffice; empty for
    ''' miscellaneous-note rows, whose query column is null.
    ''' </summary>
    Private _VisitType As String
    Private _VisitStage As String


    ''' <summary>
    ''' Scratch values shared by GenCompareVisitsReport, VisitsAreDifferent and FormatRtfTable:
    ''' column captions while the table header is built, then the two visits' values for the bound
    ''' column just compared. GenCompareExamReport stores date strings here instead.
    ''' </summary>
    Dim Visit1string, Visit2string As String
    ''' <summary>
    ''' Written only by GenCompareExamReport in the code here.
    ''' </summary>
    Dim _VisitId1, _VisitId2 As Int32

    ''' <summary>
    ''' Signature returned by FindSignature for the current row's provider in SOAPByOffice,
    ''' refreshed on every row.
    ''' </summary>
    Dim _CurrentCaseSignature As String

    ''' <summary>
    ''' Template text used in place of the built-in placeholder layout when PrintUsingCustomTemplate
    ''' is set.
    ''' </summary>
    Dim CustomTemplate As String

    ''' <summary>
    ''' Prints notes for a date range in date order. It covers either the current patient's visits
    ''' and miscellaneous notes, or, from the other origin, the visits of all patients matching the
    ''' office, provider and case type filters, sorted by patient name first.
    ''' </summary>
    Private Sub SOAPByTime()

        Dim vtVisits As New ArrayList
        Dim vtSignDate As New ArrayList
        Dim vtSignedDate As New ArrayList
        Dim vtNoteType As New ArrayList
        Dim vtVisitType As New ArrayList
        Dim vtVisitStage As New ArrayList
        Dim drRange As SqlClient.SqlDataReader
        Dim sCurrentSignature As String
        Dim fNewSignatureBlock As Boolean = False
        Dim hdr As New ReportHeaderInfo
        Dim idxCurrentVisit As Integer = 0
        Dim bIsNew As Boolean = True

        Dim sSep As String
        Dim sGrandTotal As String
        Dim sSql As String

        ' _Origin 1 limits the report to the current patient and adds that patient's miscellaneous
        ' notes; any other value spans all patients and only visits.
        If _Origin = 1 Then

            ' ToString("u") gives the universal sortable pattern, and its first 10 characters keep
            ' just the yyyy-MM-dd date part. The fourth column is a constant 1 marking visit rows;
            ' the notes half of the union uses 2.
            sSql = "select visit_date, visit_id, signed_date, 1, visit_type, visit_stage from visits a, " & _
                "visit_type b where patient_id = " & gnCurrentPatientId.ToString & _
                " and visit_date between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & _
                dtpToDate.Value.ToString("u").Substring(0, 10) & "' "

            sSql &= " and a.visit_type_id = b.visit_type_id "

            ' The case filter applies only when a case is picked; _CaseId is read at the combo's
            ' selected index.
            If cmbCase.Text <> "" Then
                sSql = sSql & " and case_id = " & _CaseId(cmbCase.SelectedIndex).ToString
            End If

            ' When the global option to skip exam dates is on, only SOAP visits are kept, except
            ' for reports 21 to 24, which keep every visit type.
            If gSOAPRangeNoPrintExamDates And (_rptId <> 21 And _rptId <> 22 And _rptId <> 23 And _rptId <> 24) Then
                sSql &= " and b.visit_type = 'SOAP'"
            End If

            ' Report 24 instead keeps only Exam visits.
            If _rptId = 24 Then
                sSql &= " and b.visit_type = 'Exam'"
            End If

            ' The note half must return the same six columns, so it pads signed date, visit type
            ' and stage with nulls; the union keeps the first half's column name visit_date, which
            ' the ORDER BY uses.
            sSql &= " union all "


            sSql &= "select note_dt, note_id, null, 2, null, null from patient_misc_notes a where patient_id = " & gnCurrentPatientId.ToString & _
                " and note_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & _
                dtpToDate.Value.ToString("u").Substring(0, 10) & "' "

            ' Repeated because each half of the union needs its own case condition.
            If cmbCase.Text <> "" Then
                sSql = sSql & " and case_id = " & _CaseId(cmbCase.SelectedIndex).ToString
            End If

            ' Ordered by visit date in the gSOAPOrderBy direction, then by column 4 so a visit
            ' precedes a note of the same date, then by id.
            sSql = sSql & " order by visit_date " & gSOAPOrderBy & ", 4, visit_id "

        Else

            ' Whole-practice query: visits of every patient in the range, joined to patient for
            ' the sort by name and to cases for the filters.
            sSql = "select visit_date, visit_id, signed_date, 1, e.visit_type, e.visit_stage from visits a, patient b, cases c, visit_type e where a.patient_id = b.patient_id and a.case_id = c.case_id and a.visit_type_id = e.visit_type_id  and visit_date between '" & ((dtpFromDate.Value).ToString("u")).Substring(0, 10) & "' and '" & ((dtpToDate.Value).ToString("u")).Substring(0, 10) & "' "

            ' Each filter combo adds its condition only when it shows text; the condition uses the
            ' combo's SelectedValue.
            If cmbOffice.Text.Trim <> "" Then
                sSql &= " and c.office_id = " & cmbOffice.SelectedValue.ToString
            End If

            If cmbProvider.Text.Trim <> "" Then
                sSql &= " and c.provider_id = " & cmbProvider.SelectedValue.ToString
            End If

            If cmbType.Text.Trim <> "" Then
                sSql &= " and c.case_type_id = " & cmbType.SelectedValue.ToString
            End If

            If cmbExternalType.Text.Trim <> "" Then
                sSql &= " and c.ext_case_type_id = " & cmbExternalType.SelectedValue.ToString
            End If

            ' Sorting by patient last and first name keeps each patient's visits together.
            sSql = sSql & " order by b.last_name, b.first_name, visit_date " & gSOAPOrderBy & ", visit_id "


        End If

        ' The reader is drained into the lists and closed before CreateReport and PrintSignature
        ' run.
        drRange = dbHelper.ExecuteReader(gDBConnection1, _
            CommandType.Text, sSql)

        ' Parallel lists: index i of each list holds the same row.
        While drRange.Read

            vtVisits.Add(drRange("visit_id"))
            vtSignDate.Add(CType(drRange("visit_date"), Date).ToShortDateString())
            ' Notes have a null signed date, stored as an empty string.
            If Not drRange.IsDBNull(2) Then
                vtSignedDate.Add(CType(drRange("signed_date"), Date).ToShortDateString)
            Else
                vtSignedDate.Add("")
            End If

            ' 1 for a visit, 2 for a note.
            vtNoteType.Add(intNullToEmpty(drRange(3)))
            vtVisitType.Add(sNullToEmpty(drRange(4)))
            vtVisitStage.Add(sNullToEmpty(drRange(5)))

        End While


        drRange.Close()

        ' One CreateReport call per row; each row's output is appended to sGrandTotal.
        While idxCurrentVisit < vtVisits.Count

            ' Reset for each row and passed to CreateReport; PrintSignature runs only if it is
            ' still False after the call.
            fNewSignatureBlock = False
            ' These shared form fields describe the current row while CreateReport runs.
            _visitId = vtVisits(idxCurrentVisit)
            _noteType = vtNoteType(idxCurrentVisit)
            _VisitType = vtVisitType(idxCurrentVisit)
            _VisitStage = vtVisitStage(idxCurrentVisit)

            ' On the last row, sSep receives all text gathered from earlier rows and bIsNew turns
            ' False; with three rows, the call for index 2 gets the output of rows 0 and 1 in
            ' sSep.
            If idxCurrentVisit + 1 = vtVisits.Count Then

                sSep = sGrandTotal
                bIsNew = False

            End If

            CreateReport(bIsNew, sCurrentSignature, sSep, fNewSignatureBlock, "", "")
            ' The first row's output starts the total; later rows are joined with a separator.
            If sGrandTotal = Nothing Then
                sGrandTotal = sCurrentSignature
            Else
                ' Reports 99, 14 and 21 to 24 join rows with three paragraph breaks, unless
                ' bPrintAllNewPage is set and the report is one of 21 to 24; those cases, like
                ' every other report, start each row on a new page.
                If _rptId = 99 Or _rptId = 14 Or _rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24 Then
                    If bPrintAllNewPage And (_rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24) Then
                        sGrandTotal &= "\page " & sCurrentSignature
                    Else
                        sGrandTotal &= "\par \par \par " & sCurrentSignature
                    End If
                Else
                    sGrandTotal &= "\page " & sCurrentSignature
                End If
            End If

            If Not fNewSignatureBlock Then

                ' Passes this row's visit date and signed date, the latter empty for notes.
                PrintSignature("Soap Notes", sGrandTotal, _visitId, vtSignDate(idxCurrentVisit), vtSignedDate(idxCurrentVisit), hdr)

            End If

            idxCurrentVisit += 1

        End While

        ' The loop left _visitId on the last row, so it is set back to LastVisitId.
        _visitId = LastVisitId

    End Sub
    ''' <summary>
    ''' Like SOAPByTime, but groups rows by patient: each patient's first row starts a new RTF
    ''' section with page numbering restarted, a footer naming the patient, and a header template.
    ''' </summary>
    Private Sub SOAPByOffice()

        Dim vtVisits As New ArrayList
        Dim vtPatients As New ArrayList
        Dim vtPatientNames As New ArrayList
        Dim vtPatientProviders As New ArrayList
        Dim vtSignDate As New ArrayList
        Dim vtSignedDate As New ArrayList
        Dim vtNoteType As New ArrayList
        Dim idxCurrentVisit, tempCurrentPatient As Int32
        Dim drRange As SqlClient.SqlDataReader
        Dim sCurrentSignature As String
        Dim hdr As New ReportHeaderInfo

        Dim sSep As String
        Dim sGrandTotal As String
        Dim sReportText As String
        Dim sSectionBreak As String
        Dim sTemplate As String
        Dim fNewPatient As Boolean
        Dim sSql As String
        Dim sSqlBase As String
        Dim sSqlFrom As String
        Dim sSqlWhere As String
        Dim bIsNew As Boolean
        Dim nCurrentPatientId As Integer

        Dim vtVisitType As New ArrayList
        Dim vtVisitStage As New ArrayList

        ' The loop switches gnCurrentPatientId to each row's patient, and this copy puts it back
        ' at the end.
        nCurrentPatientId = gnCurrentPatientId

        idxCurrentVisit = 0
        bIsNew = True

        ' Loaded once before the loop when custom templates are on; the loop then uses
        ' CustomTemplate for each patient's first row.
        If PrintUsingCustomTemplate Then

            GetCustomTemplateFromFile()

        End If

        ' Current patient only; unlike the other origin, this query has no notes half and no
        ' SOAP-only filter.
        If _Origin = 1 Then

            sSql = "select visit_date, visit_id, a.patient_id, b.first_name, b.last_name, c.provider_id, signed_date, 1, e.visit_type, e.visit_stage " & _
                "from visits a, patient b, cases c, visit_type e where a.patient_id = b.patient_id and a.case_id = c.case_id " & _
                "and a.visit_type_id = e.visit_type_id and a.patient_id = " & gnCurrentPatientId.ToString & _
                " and visit_date between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & _
                 dtpToDate.Value.ToString("u").Substring(0, 10) & "' " & _
                 " order by visit_date " & gSOAPOrderBy & ", visit_id "

        Else
            ' Select, from and where are kept apart so the external type filter can add its
            ' mapping table to the FROM list.
            sSqlBase = "select visit_date, visit_id, a.patient_id, b.first_name, b.last_name, c.provider_id, signed_date, 1, e.visit_type, e.visit_stage  "

            sSqlFrom = "from visits a, patient b, cases c, visit_type e "

            sSqlWhere = " where a.patient_id = b.patient_id and a.case_id = c.case_id and a.visit_type_id = e.visit_type_id " & " and visit_date between '" & ((dtpFromDate.Value).ToString("u")).Substring(0, 10) & "' and '" & ((dtpToDate.Value).ToString("u")).Substring(0, 10) & "' "

            If cmbOffice.Text.Trim <> "" Then
                sSqlWhere &= " and c.office_id = " & cmbOffice.SelectedValue.ToString
            End If

            If cmbProvider.Text.Trim <> "" Then
                sSqlWhere &= " and c.provider_id = " & cmbProvider.SelectedValue.ToString
            End If

            If cmbType.Text.Trim <> "" Then
                sSqlWhere &= " and c.case_type_id = " & cmbType.SelectedValue.ToString
            End If

            If cmbExternalType.Text.Trim <> "" Then
                sSqlFrom &= ", external_case_type_map d "
                ' The external type is matched through external_case_type_map: the case's
                ' ext_case_type_id must map to the selected case type.
                sSqlWhere &= " and c.ext_case_type_id = d.external_case_type_id and d.case_type_id = " & cmbExternalType.SelectedValue.ToString
            End If

            ' SOAP-only filtering skips reports 21 to 23 here.
            If (_rptId <> 21 And _rptId <> 22 And _rptId <> 23) Then
                If gSOAPRangeNoPrintExamDates Then
                    sSqlWhere &= " and e.visit_type = 'SOAP'"
                End If
            End If
            ' sSqlFrom and sSqlWhere are reused below for the notes half, so the visit half is
            ' added to sSqlBase first.
            sSqlBase &= sSqlFrom & sSqlWhere

            sSqlBase &= " union all "

            ' Column 8 is 2 for notes and 1 for visits; the other columns line up with the visit
            ' half.
            sSqlBase &= "select note_dt, note_id, a.patient_id, b.first_name, b.last_name, c.provider_id, null, 2, null, null  "

            sSqlFrom = " from patient_misc_notes a, patient b, cases c "

            sSqlWhere = " where a.patient_id = b.patient_id and a.case_id = c.case_id " & _
              " and note_dt between '" & ((dtpFromDate.Value).ToString("u")).Substring(0, 10) & "' and '" & _
                dtpToDate.Value.ToString("u").Substring(0, 10) & "' "
            If cmbOffice.Text.Trim <> "" Then
                sSqlWhere &= " and c.office_id = " & cmbOffice.SelectedValue.ToString
            End If

            If cmbProvider.Text.Trim <> "" Then
                sSqlWhere &= " and c.provider_id = " & cmbProvider.SelectedValue.ToString
            End If

            If cmbType.Text.Trim <> "" Then
                sSqlWhere &= " and c.case_type_id = " & cmbType.SelectedValue.ToString
            End If

            If cmbExternalType.Text.Trim <> "" Then
                sSqlFrom &= ", external_case_type_map d "
                sSqlWhere &= " and c.ext_case_type_id = d.external_case_type_id and d.case_type_id = " & cmbExternalType.SelectedValue.ToString
            End If

            ' Sorted by patient name, then date, then column 8 so visits come before notes on the
            ' same date.
            sSql = sSqlBase & sSqlFrom & sSqlWhere & " order by b.last_name, b.first_name, visit_date " & gSOAPOrderBy & ", 8, visit_id "

        End If

        drRange = dbHelper.ExecuteReader(gDBConnection1, _
            CommandType.Text, sSql)


        ' Parallel lists, one entry per row; the name is stored as first name, a space, then last
        ' name.
        While drRange.Read()
            vtVisits.Add(drRange("visit_id"))
            vtPatientProviders.Add(intNullToEmpty(drRange("provider_id")))
            vtPatients.Add(drRange("patient_id"))
            vtPatientNames.Add(drRange("first_name") + " " + drRange("last_name"))

            vtSignDate.Add(CType(drRange("visit_date"), Date).ToShortDateString)
            ' Signed date, column 6, is null for notes.
            If Not drRange.IsDBNull(6) Then
                vtSignedDate.Add(CType(drRange("signed_date"), Date).ToShortDateString)
            Else
                vtSignedDate.Add("")
            End If

            vtNoteType.Add(intNullToEmpty(drRange(7)))
            vtVisitType.Add(sNullToEmpty(drRange(8)))
            vtVisitStage.Add(sNullToEmpty(drRange(9)))

        End While

        drRange.Close()

        ' tempCurrentPatient starts at 0, so the first row counts as a new patient unless its
        ' patient id is 0.
        While idxCurrentVisit < vtVisits.Count

            _visitId = vtVisits(idxCurrentVisit)
            _noteType = vtNoteType(idxCurrentVisit)
            _VisitType = vtVisitType(idxCurrentVisit)
            _VisitStage = vtVisitStage(idxCurrentVisit)

            ' Switched to this row's patient for the duration of the row.
            gnCurrentPatientId = vtPatients(idxCurrentVisit)
            ' On the last row, the accumulated text plus a section break is added to sReportText,
            ' which CreateReport receives as its third argument, and bIsNew turns False.
            If idxCurrentVisit + 1 = vtVisits.Count Then

                sSectionBreak = "\sect \psz1 \pgnrestart "

                sReportText = sReportText + sGrandTotal + sSectionBreak
                bIsNew = False

            End If

            _CurrentCaseSignature = FindSignature(vtPatientProviders(idxCurrentVisit))

            ' First row of a new patient: build a section separator and the header template.
            If vtPatients(idxCurrentVisit) <> tempCurrentPatient Then
                fNewPatient = True
                If bIsNew Then
                    ' \sect starts a new section and \pgnrestart restarts page numbering; bIsNew
                    ' is False only on the last row, where sSep keeps its earlier text and the
                    ' footer is appended to it.
                    sSep = "\sect \psz1 \pgnrestart "
                End If
                ' Section footer: the patient's name, "Confidential", "Page" with PAGE and
                ' SECTIONPAGES fields, and a DATE field.
                sSep = sSep & "{\footer \pard\plain \s16\ql \li0\ri0\widctlpar" & _
                    "\tx180\tqc\tx4320\tqr\tx8640\aspalpha\aspnum\faauto\adjustright\rin0\lin0\itap0\pararsid5251323 \f1\fs24\lang1033\langfe1033\cgrid\langnp1033\langfenp1033 {\fs20\insrsid13904712 " + _
                    vtPatientNames(idxCurrentVisit) & "\par Confidential}{\fs20\insrsid13904712\charrsid8878721 \tab Page}{\fs20\insrsid13904712  }{\field{\*\fldinst {\fs20\insrsid13904712  PAGE }}{\fldrslt {\fs20\lang1024\langfe1024\noproof\insrsid13904712 1}}}{\fs20\insrsid13904712\charrsid8878721  of}{" & _
                    "\fs20\insrsid13904712  }{\field{\*\fldinst {\fs20\insrsid13904712  SECTIONPAGES }}{\fldrslt {\fs20\lang1024\langfe1024\noproof\insrsid13904712 3}}}{\fs20\insrsid13904712\charrsid8878721 \tab }{\field{\*\fldinst {\fs20\insrsid13904712\charrsid8878721 " & _
                    " DATE \\@ ""M/d/yyyy"" }}{\fldrslt {\fs20\lang1024\langfe1024\noproof\insrsid13904712 5/11/2006}}}{\fs20\insrsid13904712\charrsid8878721 \par }}"

                ' The template uses [%...%] placeholders; the report title is left out for reports
                ' 21 to 23.
                sTemplate = "[%PracticeInfo%]"
                sTemplate &= " \par\par "
                sTemplate &= "[%PatientInfo%]"

                If _rptId <> 21 And _rptId <> 22 And _rptId <> 23 Then
                    sTemplate &= " \par "
                    sTemplate &= "[%ReportTitle%]"
                End If

                sTemplate &= " \par\par\pard "
                sTemplate &= "[%ReportBody%]"

                ' A custom template replaces the whole built-in layout.
                If PrintUsingCustomTemplate Then
                    sTemplate = CustomTemplate
                End If
            Else
                ' Later rows of the same patient get a page break, or no separator for reports 99,
                ' 14 and 21, and no template.
                fNewPatient = False
                sSep = "\page "
                sTemplate = ""
                If _rptId = 99 Or _rptId = 14 Or _rptId = 21 Then
                    sSep = ""
                End If
            End If

            ' The patient name passed is always that of the first row in the lists.
            CreateReport(bIsNew, sCurrentSignature, sReportText, fNewPatient, sTemplate, vtPatientNames(0).ToString())

            ' Reports 99, 14 and 21 join rows with three paragraph breaks before sSep; the others
            ' use sSep alone, which is a page break within a patient or a section break and footer
            ' at a new patient.
            If sGrandTotal = Nothing Then
                sGrandTotal = sCurrentSignature
            Else
                If _rptId = 99 Or _rptId = 14 Or _rptId = 21 Then
                    sGrandTotal = sGrandTotal & "\par \par \par " & sSep & sCurrentSignature
                Else
                    sGrandTotal = sGrandTotal & sSep & sCurrentSignature

                End If
            End If

            ' PrintSignature is skipped on a patient's first row.
            If Not fNewPatient Then

                PrintSignature("Soap Notes", sGrandTotal, _visitId, vtSignDate(idxCurrentVisit), vtSignedDate(idxCurrentVisit), hdr)

            End If

            ' Kept to detect the next change of patient.
            tempCurrentPatient = vtPatients(idxCurrentVisit)
            idxCurrentVisit += 1

        End While

        gnCurrentPatientId = nCurrentPatientId
        _visitId = LastVisitId

    End Sub
    ''' <summary>
    ''' The date pickers are usable only while the range option is checked.
    ''' </summary>
    Private Sub rbRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRange.CheckedChanged
        If rbRange.Checked Then
            dtpFromDate.Enabled = True
            dtpToDate.Enabled = True
        Else
            dtpFromDate.Enabled = False
            dtpToDate.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Opens the visit picker non-modally; when it raises GenCompareVisitsReport, the report is
    ''' built from the two chosen visits.
    ''' </summary>
    Private Sub CompareVisitsReport()

        Dim frmExam As frmCompareVisits
        frmExam = New frmCompareVisits(0)
        CenterMdiWindow(frmExam)
        AddHandler frmExam.GenCompareVisitsReport, AddressOf GenCompareVisitsReport
        frmExam.Show()

    End Sub
    ''' <summary>
    ''' Builds a three-column RTF table listing each bound field whose value differs between two
    ''' visits.
    ''' </summary>
    Private Sub GenCompareVisitsReport(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal VisitDt1 As String, ByVal VisitDt2 As String)

        Dim datList As SqlClient.SqlDataReader
        Dim sSql As String = ""
        Dim ss As String = ""
        Dim fDataExists As Boolean = False
        Dim fGood As Boolean

        ' A second connection is opened because VisitsAreDifferent queries gDBConnection2 while
        ' datList stays open on gDBConnection1.
        get2Connection()

        ' report_bind maps descriptions to a table and column; the listed tables and columns are
        ' left out of the comparison.
        sSql = "select bind_description, bind_table, bind_column from report_bind "
        sSql &= "where bind_table not in ('patient','report_admin','employee','notes','cases','providers','offices','phys_exam_xray','phys_exam_pictures','phys_exam_dynamic_combos')"
        sSql &= " and bind_column not in ('visit_id','visit_date','today_treatment_list','today_treatment_sentence','treatment_list','treatment_sentence','diagnostic_sentence','diagnostic_list')"
        sSql &= " order by bind_table, bind_description "

        datList = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)

        'Print header here
        ss = ""
        ' The captions sit in the shared fields only while FormatRtfTableHeader runs, then are
        ' cleared.
        Visit1string = "Value On \par " & VisitDt1
        Visit2string = "Value On \par " & VisitDt2
        ss = FormatRtfTableHeader("ITEM", "", "")
        Visit1string = ""
        Visit2string = ""


        While datList.Read()

            ' VisitsAreDifferent also leaves the two values in Visit1string and Visit2string,
            ' which FormatRtfTable reads.
            fGood = VisitsAreDifferent(VisitId1, VisitId2, datList.GetString(1), datList.GetString(2))
            If fGood Then
                ss = ss + FormatRtfTable(datList.GetString(0), Visit1string, Visit2string)
                fDataExists = True
            End If

        End While

        datList.Close()
        close2Connection()
        ' CreateReport gets the table as both its second and third arguments; when no field
        ' differs, a message is shown instead.
        If fDataExists Then
            CreateReport(False, ss, ss, False, "", "")
        Else
            MessageBox.Show("The report did not generate any data.  Please check your date criteria.")
        End If

    End Sub
    ''' <summary>
    ''' Only stores the two visit ids and dates in fields.
    ''' </summary>
    Private Sub GenCompareExamReport(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal VisitDt1 As String, ByVal VisitDt2 As String)

        _VisitId1 = VisitId1
        _VisitId2 = VisitId2
        Visit1string = VisitDt1
        Visit2string = VisitDt2
    End Sub

    ''' <summary>
    ''' Reads BindColumn from BindTable for each visit and compares the trimmed texts, leaving the
    ''' values in Visit1string and Visit2string.
    ''' </summary>
    Private Function VisitsAreDifferent(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal BindTable As String, ByVal BindColumn As String)
        Dim dr As SqlClient.SqlDataReader
        Dim s1, s2 As String
        s1 = "" : s2 = ""
        ' Cleared first, so a visit with no row compares as empty.
        Visit1string = "" : Visit2string = ""

        s1 = "select " & BindColumn & " from " & BindTable & " Where visit_id = " & VisitId1.ToString

        s2 = "select " & BindColumn & " from " & BindTable & " Where visit_id = " & VisitId2.ToString

        Try

            dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, s1)
            ' Only the first row returned is read.
            If dr.Read Then
                If dr.IsDBNull(0) Then
                    Visit1string = ""
                Else
                    Visit1string = sNullToEmpty(CStr(dr.GetValue(0))).Trim
                End If

            End If
            dr.Close()

            dr = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, s2)
            If dr.Read Then
                If dr.IsDBNull(0) Then
                    Visit2string = ""
                Else
                    Visit2string = sNullToEmpty(CStr(dr.GetValue(0))).Trim
                End If

            End If

            dr.Close()

        Catch ex As Exception
            Visit1string = ""
            Visit2string = ""
        End Try

        ' Example: "120" and " 120 " are equal after trimming and return False; "120" and ""
        ' return True.
        If Visit1string <> Visit2string Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds one table row from BindDescription and the shared Visit1string and Visit2string; the
    ''' other two parameters are not read. An empty side is shown as N/A, and since
    ''' GenCompareVisitsReport calls this only for differing values, at most one side is empty
    ''' there.
    ''' </summary>
    Private Function FormatRtfTable(ByVal BindDescription As String, ByVal BindTable As String, ByVal BindColumn As String) As String
        Dim rtfString As String
        If Visit1string = "" Then
            Visit1string = "N/A"
        End If
        If Visit2string = "" Then
            Visit2string = "N/A"
        End If

        ' Row definition with single-line borders on the row and on each of the three cells.
        rtfString = "   \trowd \trbrdrt\brdrs\brdrw10 \trbrdrl\brdrs\brdrw10 \trbrdrb\brdrs\brdrw10 \trbrdrr\brdrs\brdrw10 \trbrdrh\brdrs\brdrw10 \trbrdrv\brdrs\brdrw10 \trftsWidth3\trwWidth9540\trftsWidthB3\trftsWidthA3 \trautofit1   \intbl   \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx1  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx2  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx3"

        rtfString = rtfString & "{ " & BindDescription.Trim() & " \cell " & Visit1string & " \cell " & Visit2string & "\cell }"


        ' A second identical row definition ends with \row, which closes the row holding the three
        ' cells.
        rtfString = rtfString & " {\trowd \trbrdrt\brdrs\brdrw10 \trbrdrl\brdrs\brdrw10 \trbrdrb\brdrs\brdrw10 \trbrdrr\brdrs\brdrw10 \trbrdrh\brdrs\brdrw10 \trbrdrv\brdrs\brdrw10 \trftsWidth3\trwWidth9540\trftsWidthB3\trftsWidthA3 \trautofit1   \intbl  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx1  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx2  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \cellx3   \row }"
        Return rtfString
    End Function

#Region " Windows Form Designer generated code "

#End Region

End Class
