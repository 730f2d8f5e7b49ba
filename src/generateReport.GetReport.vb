' Builds one visit report by merging stored template text with the patient's visit data. getReport
' first resolves the report id. It then reads the visit row and the system_settings switches into
' shared fields, and fills _hashTable (and, for comparison reports, _hashTablePrior) with values
' keyed by table.column names. Next it queries the report's sections and labels in print order,
' takes a custom text for each label, and expands its tags and "<%key%>" placeholders from those
' tables. Each surviving line goes to saveDetails with its headings and RtfReportBody, HeaderInfo
' is filled along the way, and the three shared connections are closed before returning.
Imports melralin.solutions.reportutils
Imports C1.C1Report
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports melralin.solutions.reportengine.main_module
Imports melralin.solutions.reportengine.clsers
Imports System.Data.SqlClient
Imports melralin.solutions.globals.swglobals
Imports System.Text
Partial Public Class generateReport
    Inherits System.Object

#Region " Public Functions "

#Region " Report Builder "
    '****************************************************
    '
    '   generateReport
    '   DateCreated: 1/2/03
    '
    '   DESC: This function will
    '   1)   call functions to select the rows and save
    '   them to the report_ table with table
    '
    '****************************************************
    Public Function getReport(ByVal reportId As Integer, ByVal ReportName As String, ByVal patientId As Integer, ByVal visitId As Integer, ByRef HeaderInfo As ReportHeaderInfo, ByRef RtfReportBody As System.Text.StringBuilder, ByVal RptOptions As ReportOptions, ByVal RptSection As Integer, ByVal RptSubSection As Integer, ByVal NoteType As Integer, ByVal VisitType As String, ByVal VisitStage As String) As Boolean

        ' Returns True when the run completes, or when the id resolves to zero so nothing is
        ' built. Returns False after any caught failure: emptying the work tables, loading
        ' settings and values, or saving a line. HeaderInfo and RtfReportBody are passed by
        ' reference and filled in place. Many shared fields and flags set here stay set for later
        ' calls on the same instance.
        Dim sSQL As String
        Dim objCmd As SqlCommand
        Dim rptID As Integer
        Dim objReader As SqlDataReader
        ' Keeps the requested id while a comparison report (30 or 18) runs under the id of its
        ' base layout, so later steps can still tell which report was asked for; it stays 0 for
        ' other reports.
        Dim rptID1 As Integer
        Dim customTxt As String
        Dim update As Boolean
        Dim appendString As String
        Dim flagMatchFound As Boolean
        Dim print_sentence As Boolean
        ' Quoted label ids, joined by commas, that the label query leaves out. It stays empty
        ' unless one of the no_print_* settings applies, and an empty value adds no filter.
        Dim CustomTextIds As String = ""
        Debug.WriteLine("*** Start Get Report: " + Now.ToLongTimeString)
        ' Holds the two-letter code read after a placeholder key, or "" for a bare placeholder.
        Dim str As String
        ' Result flag: starts True and is set to False on every failure path before the function
        ' returns it.
        update = True
        ' True when the label text contains sentence blocks ("<S>"). This decides whether a
        ' missing value drops only a sentence part or the whole text.
        Dim flagBlockTag As Boolean
        ' 1-based position from InStr, 0 when not found. It is reused for each tag search and then
        ' for the key being replaced.
        Dim openBracketPos As Integer
        Dim print As Boolean
        Dim head As String
        Dim subHead As String
        Dim e As System.Collections.IDictionaryEnumerator

        'newly added 
        If reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24 Then
            ' Ids 21 to 24 are resolved here into concrete ids. For an "Exam" visit only the stage
            ' decides: "Initial Examination" gives 15, "Final Examination" gives 17 and any other
            ' stage gives 16. For other visit types 21 gives 14, 22 gives 12, and 23 or 24 give
            ' 13. For example, 22 on an "Exam" visit at "Final Examination" becomes 17, while 22
            ' on a SOAP visit becomes 12. reportId itself is overwritten, so every later test on
            ' reportId sees the resolved id.
            If VisitType = "Exam" Then
                If VisitStage = "Initial Examination" Then
                    reportId = 15 ' New Initial Exam
                ElseIf VisitStage = "Final Examination" Then
                    reportId = 17 'New Final Exam 
                Else
                    reportId = 16
                End If
            Else
                If reportId = 21 Then
                    reportId = 14
                ElseIf reportId = 22 Then
                    reportId = 12
                Else
                    reportId = 13
                End If
            End If
        End If
        ' The resolved id, name and note type go into shared fields. The two complaint label ids
        ' start at their defaults and are overridden below by report group. _RptType is assigned
        ' only for the listed ids, so for any other id it keeps the value from an earlier call.
        _rptName = ReportName
        _rptId = reportId
        _noteType = NoteType
        _ExamComplaintsLabelId = 10070 'Exam Complaints
        _SOAPComplaintsLabelId = 110370 'SOAP Complaints
        If _rptId = 5 Or _rptId = 6 Or _rptId = 7 Or _rptId = 30 Then
            _ExamComplaintsLabelId = 5070 'Exam Complaints
            _RptType = "Exam"
        End If
        If _rptId = 15 Or _rptId = 16 Or _rptId = 17 Or _rptId = 18 Or _rptId = 19 Or _rptId = 27 Or _rptId = 28 Then
            _ExamComplaintsLabelId = 10070 ' BillExam Complaints
            _RptType = "Exam"
        End If
        If _rptId = 8 Or _rptId = 99 Then
            _SOAPComplaintsLabelId = 100370 'SOAP Complaints
            _ExamComplaintsLabelId = 5070 'Exam Complaints
            _RptType = "SOAP"
        End If
        If _rptId = 12 Or _rptId = 13 Or _rptId = 14 Then
            _SOAPComplaintsLabelId = 110370 'BillSOAP Complaints
            _ExamComplaintsLabelId = 10070 'BillExam Complaints
            _RptType = "SOAP"
        End If
        ' Id 13 runs on the layout of 12: both the shared id and the local rptID become 12. Exam
        ' findings are switched on, so the query below adds section 2 of report 15. rptID1 takes
        ' rptID here, which is still 0. bPrintExamFindingsOnSOAP is never cleared in this method.
        If reportId = 13 Then
            rptID1 = rptID
            _rptId = 12
            rptID = 12
            bPrintExamFindingsOnSOAP = True
        End If
        'newly added ends

        Try
            ' Each shared connection is opened only if it is closed. The Finally block closes all
            ' three whenever they are open, including any that were already open before the call.
            If gDBConnection3.State = ConnectionState.Closed Then
                gDBConnection3.Open()
            End If
            If gDBConnection4.State = ConnectionState.Closed Then
                gDBConnection4.Open()
            End If
            If gDBConnection5.State = ConnectionState.Closed Then
                gDBConnection5.Open()
            End If

            ' Reads the visit's date and case id. When no visit row matches, _VisitDate and
            ' _CaseId keep the values left from an earlier call.
            objCmd = New SqlCommand("select visit_date, case_id from visits where visit_id = " & visitId.ToString, gDBConnection4)
            objReader = objCmd.ExecuteReader
            If objReader.Read Then
                _VisitDate = dtNullToEmpty(objReader.Item(0))
                _CaseId = intNullToEmpty(objReader.Item(1))
            End If
            objReader.Close()

            ' The two work tables are emptied before anything is built. If either delete throws,
            ' the function leaves with False. The jump out of the Try still runs the outer
            ' Finally, so the connections are closed.
            Try
                'to delete the record from header-dummy-table
                If deleteRecord("report_header_dummy_table") Then
                    Debug.WriteLine("Deleted the record (header_dummy_table)..!!!! ")
                End If

                'to delete the record from details-dummy-table

                If deleteRecord("report_details_dummy_table") Then
                    Debug.WriteLine("Deleted the record (details_dummy_table)..!!!! ")
                End If
            Catch ex As Exception
                update = False
                Debug.WriteLine("Error in deleting the record ..!!!! " & ex.Message)
                GoTo ExitPoint
            End Try

            ' call loadHashTable
            Try

                ' Reads the first row of system_settings. Each switch below is only ever set to
                ' True, so a value of "N" or NULL leaves the flag as it already was. If the table
                ' has no row, the reads after Read() throw and the Catch below returns False.
                objCmd = New SqlCommand("select print_treatment_purpose, print_treatment_diagnosis, print_sublux_on_exam, print_sublux_on_soap, print_sublux_details, print_outcomes_in_soap, print_ssn_in_header, print_accident_date_in_header, print_signature, print_diagnosis_in_assessment, print_log_in_today_treatment, log_print_title, no_print_med_hist, no_print_social_hist, no_print_accident_desc, print_medications, print_allergies, print_treatments_order_entered, print_middle_name, print_all_new_page, blank_line_complaints, blank_line_plan, bold_title_complaints, bold_title_plan, print_detailed_goals_soap,print_plan_counter,  print_note_on_top, print_note_car_return, print_fixation_notes, no_print_diagnosis_soap from system_settings", gDBConnection4)

                objReader = objCmd.ExecuteReader
                objReader.Read()
                If Not objReader.IsDBNull(0) Then
                    If objReader.GetString(0) = "Y" Then
                        PrintTreatmentPurpose = True
                    End If
                End If

                If Not objReader.IsDBNull(1) Then
                    If objReader.GetString(1) = "Y" Then
                        PrintTreatmentDiagnosis = True
                    End If
                End If

                If Not objReader.IsDBNull(2) Then
                    If objReader.GetString(2) = "Y" Then
                        PrintSubluxOnExam = True
                    End If
                End If

                If Not objReader.IsDBNull(3) Then
                    If objReader.GetString(3) = "Y" Then
                        PrintSubluxOnSOAP = True
                    End If
                End If

                If Not objReader.IsDBNull(4) Then
                    If objReader.GetString(4) = "Y" Then
                        PrintSubluxDetails = True
                    End If
                End If

                If Not objReader.IsDBNull(5) Then
                    If objReader.GetString(5) = "Y" Then
                        PrintOutcomesInSoap = True
                    End If
                End If

                If Not objReader.IsDBNull(6) Then
                    If objReader.GetString(6) = "Y" Then
                        PrintSSNInHeader = True
                    End If
                End If

                If Not objReader.IsDBNull(7) Then
                    If objReader.GetString(7) = "Y" Then
                        PrintAccidentDateInHeader = True
                    End If
                End If

                ' The signature setting is copied as raw text rather than tested for "Y".
                If Not objReader.IsDBNull(8) Then
                    gPrintSignature = objReader.GetString(8)
                End If

                If Not objReader.IsDBNull(9) Then
                    If objReader.GetString(9) = "Y" Then
                        PrintDiagnosisInAssessment = True
                    End If
                End If

                If Not objReader.IsDBNull(10) Then
                    If objReader.GetString(10) = "Y" Then
                        PrintLogInTreatmentSection = True
                    End If
                End If

                ' Columns 26 to 29 are read by position and must keep this order in the select
                ' list: 26 is print_note_on_top, 27 print_note_car_return, 28 print_fixation_notes
                ' and 29 no_print_diagnosis_soap.
                If Not objReader.IsDBNull(26) Then
                    If objReader.GetString(26) = "Y" Then
                        print_note_on_top = True
                    End If
                End If

                If Not objReader.IsDBNull(27) Then
                    If objReader.GetString(27) = "Y" Then
                        print_note_car_return = True
                    End If
                End If

                If Not objReader.IsDBNull(28) Then
                    If objReader.GetString(28) = "Y" Then
                        ' One "Y" turns on two flags, gPrintFixationNotes and
                        ' PrintFixationDetails.
                        gPrintFixationNotes = True
                        PrintFixationDetails = True
                    End If
                End If
                If Not objReader.IsDBNull(29) Then
                    If objReader.GetString(29) = "Y" Then
                        NoPrintDiagnosisSoap = True
                    End If

                End If

                ' Log title text, or an empty string when the column is NULL.
                LogPrintTitle = sNullToEmpty(objReader.Item(11))

                ' Columns 12, 13 and 14 say on which exam stages a label is left out. "ReEx" or
                ' "Both" drops it on report 16, and "FiEx" or "Both" drops it on report 17. Column
                ' 12 adds '10000', column 13 adds '10003' and column 14 adds '10001'. Example: on
                ' report 16 with column 12 "Both", column 13 "N" and column 14 "ReEx",
                ' CustomTextIds becomes "'10000','10001'". The label query then gets "and
                ' c.label_id not in ('10000','10001')".
                If (((_rptId = 16 And (sNullToEmpty(objReader.Item(12)) = "ReEx" Or sNullToEmpty(objReader.Item(12)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Re-Examination" And (sNullToEmpty(objReader.Item(12)) = "ReEx" Or sNullToEmpty(objReader.Item(12)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10000'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10000'"
                    End If
                End If
                If (((_rptId = 16 And (sNullToEmpty(objReader.Item(13)) = "ReEx" Or sNullToEmpty(objReader.Item(13)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Re-Examination" And (sNullToEmpty(objReader.Item(13)) = "ReEx" Or sNullToEmpty(objReader.Item(13)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10003'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10003'"
                    End If
                End If
                If (((_rptId = 16 And (sNullToEmpty(objReader.Item(14)) = "ReEx" Or sNullToEmpty(objReader.Item(14)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Re-Examination" And (sNullToEmpty(objReader.Item(14)) = "ReEx" Or sNullToEmpty(objReader.Item(14)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10001'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10001'"
                    End If
                End If


                ' The same three columns are tested again for the final-exam stage, appending to
                ' whatever the re-exam checks added.
                If (((_rptId = 17 And (sNullToEmpty(objReader.Item(12)) = "FiEx" Or sNullToEmpty(objReader.Item(12)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Final Examination" And (sNullToEmpty(objReader.Item(12)) = "FiEx" Or sNullToEmpty(objReader.Item(12)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10000'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10000'"
                    End If
                End If
                If (((_rptId = 17 And (sNullToEmpty(objReader.Item(13)) = "FiEx" Or sNullToEmpty(objReader.Item(13)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Final Examination" And (sNullToEmpty(objReader.Item(13)) = "FiEx" Or sNullToEmpty(objReader.Item(13)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10003'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10003'"
                    End If
                End If
                If (((_rptId = 17 And (sNullToEmpty(objReader.Item(14)) = "FiEx" Or sNullToEmpty(objReader.Item(14)) = "Both"))) Or (reportId = 21 Or reportId = 22 Or reportId = 23 Or reportId = 24) And VisitStage = "Final Examination" And (sNullToEmpty(objReader.Item(14)) = "FiEx" Or sNullToEmpty(objReader.Item(14)) = "Both")) Then
                    If CustomTextIds = "" Then
                        CustomTextIds = "'10001'"
                    Else
                        CustomTextIds = CustomTextIds & ",'10001'"
                    End If
                End If

                ' Medication and allergy switches are stored as raw text. For 19, 27 and 28 both
                ' are forced to "Y" whatever the setting says.
                gPrintMedications = sNullToEmpty(objReader.Item(15))
                gPrintAllergies = sNullToEmpty(objReader.Item(16))
                If _rptId = 19 Or _rptId = 27 Or _rptId = 28 Then 'BillProgress
                    gPrintMedications = "Y"
                    gPrintAllergies = "Y"
                End If

                ' From here columns go through sNullToEmpty, so NULL counts as "not Y", just as
                ' with the IsDBNull checks above. print_plan_counter is read by name instead of
                ' position.
                If (sNullToEmpty(objReader.Item(17)) = "Y") Then
                    PrintTreatmentsOrderEntered = True
                End If
                If (sNullToEmpty(objReader.Item(18)) = "Y") Then
                    bPrintMiddleName = True
                End If

                If (sNullToEmpty(objReader.Item(19)) = "Y") Then
                    bPrintAllNewPage = True
                End If

                If (sNullToEmpty(objReader.Item(20)) = "Y") Then
                    bBlankLineComplaints = True
                End If

                If (sNullToEmpty(objReader.Item(21)) = "Y") Then
                    bBlankLinePlan = True
                End If

                If (sNullToEmpty(objReader.Item(22)) = "Y") Then
                    bBoldTitleComplaints = True
                End If

                If (sNullToEmpty(objReader.Item(23)) = "Y") Then
                    bBoldTitlePlan = True
                End If
                If (sNullToEmpty(objReader.Item(24)) = "Y") Then
                    bPrintDetailedGoalsSOAP = True
                End If
                If (sNullToEmpty(objReader.Item("print_plan_counter")) = "Y") Then
                    bPrintPlanCounter = True      'print_plan_counter
                End If
                ' The reader must be closed before the next command runs on gDBConnection4. A
                ' SqlConnection allows only one open reader unless multiple active result sets are
                ' enabled.
                objReader.Close()

                ' Reports 30 and 18 compare against a prior visit, so its values are loaded into
                ' _hashTablePrior as well. It starts empty on every call, as the unit and label keys
                ' below are added to it each time.
                _hashTablePrior.Clear()
                ' For 18 the prior visit id is used as it stands, even when it is 0; only 30 looks
                ' one up.
                If reportId = 30 Or reportId = 18 Then
                    ' Without a prior visit from the caller, report 30 takes the patient's first
                    ' initial visit, or else the current visit.
                    If reportId = 30 And PriorVisitId = 0 Then
                        GetPriorVisit(PriorVisitId, patientId)
                        If PriorVisitId = -1 Then PriorVisitId = visitId
                    End If

                    If loadHashTable(patientId, PriorVisitId, _hashTablePrior) = True Then
                        Debug.WriteLine("Successfully loaded values to hashTable..!!!! ")
                    End If

                End If


                'ADDED TIME CLUES HERE
                Debug.WriteLine("Start Load Hash Table: " + Now.ToLongTimeString)
                ' Current visit values go into _hashTable, keyed by names such as
                ' "visits.visit_date". The placeholders with those names in the template text are
                ' replaced below.
                If loadHashTable(patientId, visitId, _hashTable) = True Then
                    Debug.WriteLine("Successfully loaded values to hashTable..!!!! ")
                End If
                Debug.WriteLine("After Load Hash Table: " + Now.ToLongTimeString)
                'ADDED TIME CLUES HERE

                LoadROMNormalValues(_hashTable)
                ' ROM normal values are loaded into the prior table only for comparison reports,
                ' since only those fill it.
                If reportId = 30 Or reportId = 18 Then

                    LoadROMNormalValues(_hashTablePrior)

                End If

                ' Image checks run for the current visit only.
                CheckImagesToPrint(visitId)

            Catch exx As Exception
                ' A failure anywhere in loading settings or values ends the call with False; the
                ' outer Finally still closes the connections.
                update = False
                Debug.WriteLine("Error in loading hash table ..!!!! " & exx.Message)
                GoTo ExitPoint
            End Try

            'Get the report info
            If reportId <> 13 Then
                rptID = reportId
            End If

            Debug.WriteLine("report id : " & rptID)

            If rptID <> 0 Then

                ' Header fields come from getHeader by table.column key. The middle initial is
                ' inserted only when the setting is on and the initial is non-empty.
                HeaderInfo.PatientName = getHeader("patient.first_name") & " " & getHeader("patient.last_name")
                If bPrintMiddleName = True Then
                    If getHeader("patient.middle_initial") <> "" Then
                        HeaderInfo.PatientName = getHeader("patient.first_name") & " " & getHeader("patient.middle_initial") & " " & getHeader("patient.last_name")
                    End If
                End If

                HeaderInfo.PatientNameCAPS = HeaderInfo.PatientName.ToUpper
                HeaderInfo.PatientIdCustom = getHeader("patient.external_patient_id")
                HeaderInfo.PatientAddress = getHeader("patient.address_1")

                Dim address2 As String = getHeader("patient.address_2")
                ' In Visual Basic a String compared with Nothing also equals "", so an empty
                ' second address line is skipped. " \par " is an RTF paragraph break, putting the
                ' second line under the first.
                If address2 <> Nothing Then
                    HeaderInfo.PatientAddress = HeaderInfo.PatientAddress & " \par " & vbCrLf & address2
                End If
                ' City, state and zip are joined as "city, state zip" even when parts are empty,
                ' so a blank address still yields a comma.
                HeaderInfo.PatientCityStateZip = getHeader("patient.city") & ", " & getHeader("patient.state") & " " & getHeader("patient.zip")
                HeaderInfo.PatientPhone = getHeader("patient.phone_1")
                HeaderInfo.PatientDOB = getHeader("patient.date_of_birth")
                If HeaderInfo.PatientDOB Like "*/####*" Then
                    ' Cuts at the last "/" plus four year digits, dropping any time part:
                    ' "03/15/1970 12:00:00 AM" keeps its first 10 characters, "03/15/1970". Text
                    ' without a "/" and four digits is kept as it is.
                    HeaderInfo.PatientDOB = HeaderInfo.PatientDOB.Substring(0, HeaderInfo.PatientDOB.LastIndexOf("/") + 5)
                End If
                ' SSN and accident date are filled only when their settings are on. Otherwise
                ' those HeaderInfo fields keep whatever the caller put in them.
                If PrintSSNInHeader Then
                    HeaderInfo.PatientSSN = getHeader("patient.ssn")
                End If
                If PrintAccidentDateInHeader Then
                    HeaderInfo.PatientAccidentDt = getHeader("cases.accident_dt")
                    If HeaderInfo.PatientAccidentDt Like "*/####*" Then
                        HeaderInfo.PatientAccidentDt = HeaderInfo.PatientAccidentDt.Substring(0, HeaderInfo.PatientAccidentDt.LastIndexOf("/") + 5)
                    End If
                End If
                HeaderInfo.PracticeName = getHeader("offices.name")

                HeaderInfo.PracticeAddress = getHeader("offices.address1")
                If getHeader("offices.address2") <> Nothing Then
                    HeaderInfo.PracticeAddress = HeaderInfo.PracticeAddress & " \par " & getHeader("offices.address2")
                End If
                HeaderInfo.PracticeCityStateZip = getHeader("offices.city") & ", " & getHeader("offices.state") & " " & getHeader("offices.zip")

                HeaderInfo.PracticePhone = getHeader("offices.phone1")
                HeaderInfo.PracticeFax = getHeader("offices.fax1")

                HeaderInfo.DoctorName = getHeader("providers.first_name") & " " & getHeader("providers.last_name")

                'ADDED MISSING KEY FOR SHOW ON REPORT
                HeaderInfo.ProviderHeader = getHeader("providers.provider_header")

                HeaderInfo.DoctorPhone = getHeader("providers.phone1")
                HeaderInfo.DoctorFileNo = getHeader("patient.external_case")

                HeaderInfo.VisitDate = getHeader("visits.visit_date")
                'Reviewed by
                If NoteType = 2 Then
                    ' For note type 2 the header date is the misc note's date instead of the visit
                    ' date.
                    HeaderInfo.VisitDate = getHeader("patient_misc_notes.note_dt")
                End If

                HeaderInfo.SignedDate = getHeader("visits.signed_date")
                HeaderInfo.InsuranceClaimNo = getHeader("cases.insur_claim_no")
                HeaderInfo.PrintReferredBy = getHeader("cases.print_referred_by")
                HeaderInfo.PrintEmployer = getHeader("cases.print_employer_in_header")
                HeaderInfo.PatientEmployer = getHeader("cases.employer_name")

                ' The trimmed date is also written back into _hashTable, so
                ' "<%visits.visit_date%>" placeholders print the same short form as the header.
                If HeaderInfo.VisitDate Like "*/####*" Then
                    HeaderInfo.VisitDate = HeaderInfo.VisitDate.Substring(0, HeaderInfo.VisitDate.LastIndexOf("/") + 5)
                    _hashTable.Item("visits.visit_date") = HeaderInfo.VisitDate
                End If

                ' With a custom template on 99, 25, 8, 12 or 13 the visit date value is emptied.
                ' Text that uses it is then handled below as having no value.
                If (HeaderInfo.PrintUsingCustomTemplate = True And (_rptId = 99 Or _rptId = 25 Or _rptId = 8 Or _rptId = 12 Or _rptId = 13)) Then

                    _hashTable.Item("visits.visit_date") = ""

                End If

                'added on 03/08
                If PrintOutcomesInSoap = True Then
                    ' Hashtable.Add throws on a key that is already present, so none of the keys
                    ' added from here on may already have been loaded by loadHashTable. Such a
                    ' throw lands in the outer Catch and the call returns False.
                    _hashTable.Add("system_settings.print_outcomes_in_soap", "Y")
                End If

                'done to the traveller speed type
                If rptID = 500 Then
                    ' Speed units are set only for rptID 500: "kph" when the Canadian or
                    ' Australian settings are on, "mph" otherwise.
                    If gEnableCanadianSettings = True Or gEnableAustralianSettings = True Then
                        _hashTable.Add("accident.speed_type", "kph")
                    Else
                        _hashTable.Add("accident.speed_type", "mph")
                    End If
                End If

                ' Units and labels are added to both tables. For reports other than 30 and 18, the
                ' prior table holds only ROM values and these keys.
                If gEnableCanadianSettings = True Or gEnableAustralianSettings = True Then
                    _hashTable.Add("phy_exam_vital_men_post.weight_type", "kg")
                    _hashTablePrior.Add("phy_exam_vital_men_post.weight_type", "kg")
                Else
                    _hashTable.Add("phy_exam_vital_men_post.weight_type", "pounds")
                    _hashTablePrior.Add("phy_exam_vital_men_post.weight_type", "pounds")
                End If

                If gUseJointDysfunction = True Then
                    _hashTable.Add("subluxation_label", "Joint dysfunctions")
                    _hashTablePrior.Add("subluxation_label", "Joint dysfunctions")
                    _hashTable.Add("fixation_label", "Joint dysfunctions")
                    _hashTablePrior.Add("fixation_label", "Joint dysfunctions")
                Else
                    _hashTable.Add("subluxation_label", "Subluxation complexes")
                    _hashTablePrior.Add("subluxation_label", "Subluxation complexes")
                    _hashTable.Add("fixation_label", "Fixation complexes")
                    _hashTablePrior.Add("fixation_label", "Fixation complexes")
                End If

                ' These settings are always written as "Y" or "N", so templates can compare
                ' against them. The detailed-goals and plan-counter keys are added only when on,
                ' so their placeholders have no value when off.
                If PrintDiagnosisInAssessment = True Then
                    _hashTable.Add("system_settings.print_diagnosis_in_assessment", "Y")
                Else
                    _hashTable.Add("system_settings.print_diagnosis_in_assessment", "N")
                End If


                If PrintLogInTreatmentSection = True Then
                    _hashTable.Add("system_settings.print_log_in_today_treatment", "Y")
                Else
                    _hashTable.Add("system_settings.print_log_in_today_treatment", "N")
                End If
                If bPrintDetailedGoalsSOAP = True Then
                    _hashTable.Add("system_settings.print_detailed_goals_soap", "Y")
                End If
                If bPrintPlanCounter = True Then
                    _hashTable.Add("system_settings.print_plan_counter", "Y") 'print_plan_counter
                    ' Plan counter details are gathered only when that setting is on.
                    GetPlanCounterDetails(patientId, visitId)
                End If
                If print_note_on_top = True Then
                    _hashTable.Add("system_settings.print_note_on_top", "Y")
                Else
                    _hashTable.Add("system_settings.print_note_on_top", "N")
                End If
                If print_note_car_return = True Then
                    _hashTable.Add("system_settings.print_note_car_return", "Y")
                Else
                    _hashTable.Add("system_settings.print_note_car_return", "N")
                End If


                ' Comparison reports use the section layout of another id: 30 runs on 6 and 18
                ' runs on 16, while rptID1 keeps 30 or 18. rptID goes back to rptID1 right after
                ' the query executes, so the row loop sees 30 or 18 again.
                If rptID = 30 Then
                    rptID1 = rptID
                    rptID = 6
                ElseIf rptID = 18 Then
                    rptID1 = rptID
                    rptID = 16
                End If

                If rptID = 40 Then
                    ' For letters, the recipient names and title in HeaderInfo are exposed as
                    ' placeholders after GetLetterData runs.
                    GetLetterData(visitId)
                    _hashTable.Add("recipient_first_name", HeaderInfo.RecipientFirstName)
                    _hashTable.Add("recipient_last_name", HeaderInfo.RecipientLastName)
                    _hashTable.Add("recipient_title", HeaderInfo.RecipientTitle)
                End If

                ' The collision label is added for every report.
                _hashTable.Add("accident_label", gAccidentCollisionLabel)
                sSQL = ""
                ' With exam findings on SOAP, section 2 of report 15 is put in front of the main
                ' query. It gets a fixed 3.5 in the section-order column and label 5045 is left
                ' out. Both parts take only labels with custom_txt_id 1 in the current language.
                If bPrintExamFindingsOnSOAP = True Then
                    sSQL = "SELECT 'q1',a.sect_id, a.sect_desc, a.print_heading, b.sub_sect_id, b.label_id, b.sub_sect_desc, b.print_heading as SubPrint, a.form_as_paragraph, c.label_desc, c.active, 3.5, b.seq_no, b.sect_id FROM report_section a, report_sub_section b, report_custom_label c WITH (NOLOCK) WHERE a.rpt_id = 15 AND b.rpt_id = a.rpt_id And a.sect_id = 2 and b.sect_id = a.sect_id AND c.label_id = b.label_id AND c.custom_txt_id = 1 and b.label_id != 5045 AND lang_id = " & LanguageId & " union all "
                End If
                sSQL = sSQL & "SELECT 'q1',a.sect_id, a.sect_desc, a.print_heading, b.sub_sect_id, b.label_id, b.sub_sect_desc, b.print_heading as SubPrint, a.form_as_paragraph, c.label_desc, c.active, a.seq_no, b.seq_no, b.sect_id FROM report_section a, report_sub_section b, report_custom_label c WITH (NOLOCK) WHERE a.rpt_id = " & rptID & " AND b.rpt_id = a.rpt_id And b.sect_id = a.sect_id AND c.label_id = b.label_id AND c.custom_txt_id = 1 AND lang_id = " & LanguageId
                ' The section, sub-section, excluded-label and custom-template filters are
                ' appended to the end of the text. They therefore bind only to the main SELECT,
                ' not to the exam-findings part in front of it or the 'q2' part appended after.
                If RptSection > 0 Then
                    sSQL = sSQL & " and a.sect_id = " & RptSection.ToString
                End If

                If RptSubSection > 0 Then
                    sSQL = sSQL & " and b.sub_sect_id = " & RptSubSection.ToString
                End If

                If CustomTextIds <> "" Then
                    sSQL = sSQL & " and c.label_id not in (" & CustomTextIds & ")"
                End If
                ' With a custom template, reports 8, 12 and 13 leave out section 6.
                If (HeaderInfo.PrintUsingCustomTemplate = True And (rptID = 8 Or rptID = 12 Or rptID = 13)) Then
                    sSQL = sSQL & " and a.sect_id != 6 "
                End If
                'the below if condition is written to retain the past report id 6 for Exam Results
                'the reportid 6 was changed to 30, to accomadate exam results in subjective of soap
                If rptID1 = 30 Or rptID1 = 18 Then
                    ' For 30 and 18, section 2 is queried again and tagged 'q2' for the current
                    ' visit. The 'q1' copy of section 2 is rewritten in the loop to read the prior
                    ' visit.
                    sSQL = sSQL & " union all SELECT 'q2',a.sect_id, a.sect_desc, a.print_heading, b.sub_sect_id, b.label_id, b.sub_sect_desc, b.print_heading as SubPrint, a.form_as_paragraph, c.label_desc, c.active, a.seq_no, b.seq_no, b.sect_id FROM report_section a, report_sub_section b, report_custom_label c WITH (NOLOCK) WHERE a.rpt_id = " & rptID & " AND b.rpt_id = a.rpt_id And b.sect_id = a.sect_id AND c.label_id = b.label_id AND c.custom_txt_id = 1 and a.sect_id = 2 AND lang_id = " & LanguageId
                End If
                ' Rows sort by column 12 (the section seq, or 3.5), then by the 'q1'/'q2' tag,
                ' then by section and sub-section seq. With section seqs 3 and 4, the
                ' exam-findings part at 3.5 falls between them. In a comparison report, the prior
                ' 'q1' rows of a section print before its current 'q2' rows.
                sSQL = sSQL & " ORDER BY 12, 1, b.sect_id, b.seq_no"

                objCmd = New SqlCommand(sSQL, gDBConnection4)
                objReader = objCmd.ExecuteReader

                If rptID1 = 30 Or rptID1 = 18 Then
                    rptID = rptID1
                End If

                Debug.WriteLine("Start Report Lines Loop: " + Now.ToLongTimeString)
                ' Each row is one label. Its text comes from GetRandomCustomText, goes through tag
                ' and placeholder processing, is checked for leftovers and is passed to
                ' saveDetails. _CurrentLabelId holds the row's label id in a shared field while
                ' the row is processed.
                While objReader.Read
                    ' If print then get the sentences one by one and check if 
                    ' each one print as paragraph.  If not
                    print = True
                    head = ""
                    subHead = ""
                    customTxt = ""
                    _CurrentLabelId = objReader.Item("label_id")

                    customTxt = GetRandomCustomText(visitId, objReader.Item("label_id"))

                    ' For report 40 the label text is whatever RtfReportBody holds at that moment,
                    ' and the builder is emptied before processing. The caller's letter body, and
                    ' on later rows whatever was placed in the builder since, becomes the
                    ' template.
                    If rptID = 40 Then
                        customTxt = RtfReportBody.ToString()
                        RtfReportBody.Length = 0
                    End If

                    ' In a comparison report, every "<%" in the 'q1' rows of section 2 becomes
                    ' "<@%". The "@" marks each placeholder as a prior-visit value for the
                    ' substitution loop.
                    If objReader.Item(0).ToString = "q1" And (rptID1 = 30 Or rptID1 = 18) And objReader.Item(1).ToString = "2" Then
                        customTxt = customTxt.Replace("<%", "<@%")
                    End If

                    'ADDED HEADER FALG FOR REMOVING TOP SOAP POSITIONS 31/01/07
                    openBracketPos = InStr(customTxt, "<H>")

                    ' Header text ("<H>") only has its SOAP marker block handled before it goes to
                    ' ProcessHeader; none of the tag or placeholder processing below applies to
                    ' it. When exam findings print on SOAP, the marked block is cut out by
                    ' StripSOAPInfo. Otherwise only the two marker tags are removed and the text
                    ' between them stays.
                    If Not openBracketPos = 0 Then

                        openBracketPos = InStr(customTxt, "<%SOAPStartMarker%>")

                        If Not openBracketPos = 0 Then

                            If bPrintExamFindingsOnSOAP = True Then
                                customTxt = StripSOAPInfo(customTxt, openBracketPos, "<%SOAPStartMarker%>", "<%SOAPEndMarker%>")

                            Else

                                customTxt = RemoveTag(customTxt, "<%SOAPStartMarker%>")
                                customTxt = RemoveTag(customTxt, "<%SOAPEndMarker%>")

                            End If

                        End If

                        customTxt = ProcessHeader(customTxt)

                    Else

                        ' Other text runs through the tag processors in a fixed order, each only
                        ' when its tag is present: SOAP block strip, SUBSTITUTE, complaints, SOAP
                        ' complaints, new complaints, the letter complaint list for 40, the MT,
                        ' MTOR and MTM lists, plain lists, Exists, suffixed lists and columns.
                        ' Placeholder substitution comes after all of them, so any placeholders in
                        ' their output are still filled.
                        If Not customTxt = "" Then

                            If bPrintExamFindingsOnSOAP = True Then

                                ' Only the sentence-wrapped form of the start marker is looked for
                                ' here, and only when exam findings print on SOAP.
                                openBracketPos = InStr(customTxt, "<S><%SOAPStartMarker%></S>")

                                If Not openBracketPos = 0 Then

                                    customTxt = StripSOAPInfo(customTxt, openBracketPos, "<S><%SOAPStartMarker%></S>", "<S><%SOAPEndMarker%></S>")

                                End If

                            End If

                            openBracketPos = InStr(customTxt, "<SUBSTITUTE")
                            If Not openBracketPos = 0 Then
                                customTxt = SubstituteForReportText(customTxt, openBracketPos, "<SUBSTITUTE", "ENDSUBSTITUTE>")
                            End If

                            openBracketPos = InStr(customTxt, "<%complaints%>")

                            If Not openBracketPos = 0 Then
                                ' The Boolean selects exam complaints (False) or SOAP complaints
                                ' (True).
                                customTxt = ProcessComplaints(customTxt, False)
                            End If

                            openBracketPos = InStr(customTxt, "<%SOAPcomplaints%>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessComplaints(customTxt, True)
                            End If

                            openBracketPos = InStr(customTxt, "<%newcomplaints%>")

                            If Not openBracketPos = 0 Then
                                ' Only the exact "<S><%newcomplaints%></S>" form is replaced; the
                                ' tag found in any other form is left as it is.
                                customTxt = Replace(customTxt, "<S><%newcomplaints%></S>", PatientNewConditions)
                            End If
                            If (_rptId = 40) Then

                                openBracketPos = InStr(customTxt, "compaints_letter_list")

                                If Not openBracketPos = 0 Then
                                    customTxt = ProcessLetterComplaints(customTxt)
                                End If

                            End If

                            openBracketPos = InStr(customTxt, "<ListMT>")

                            If Not openBracketPos = 0 Then
                                ' ProcessListsMT gets 0 for "<ListMT>" and 1 for "<ListMTOR>".
                                customTxt = ProcessListsMT(customTxt, 0)
                            End If


                            openBracketPos = InStr(customTxt, "<ListMTOR>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessListsMT(customTxt, 1)
                            End If


                            openBracketPos = InStr(customTxt, "<ListMTM>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessListsMTM(customTxt)
                            End If

                            openBracketPos = InStr(customTxt, "<List>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessLists(customTxt)
                            End If

                            openBracketPos = InStr(customTxt, "<Exists>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessExists(customTxt)
                            End If

                            openBracketPos = InStr(customTxt, "<ListSuffix>")

                            If Not openBracketPos = 0 Then
                                customTxt = ProcessListsWithSuffix(customTxt)
                            End If

                            openBracketPos = InStr(customTxt, "<Col")
                            If Not openBracketPos = 0 Then
                                customTxt = ProcessColumns(customTxt)
                            End If

                            openBracketPos = InStr(customTxt, "<S>")

                            If Not openBracketPos = 0 Then
                                flagBlockTag = True
                            Else
                                flagBlockTag = False
                            End If

                            ' Before substitution every "!" becomes "%" and every "$" becomes ".",
                            ' including any that appear in the text for other reasons.
                            customTxt = customTxt.Replace("!", "%")
                            customTxt = customTxt.Replace("$", ".")
                            ' Each entry of _hashTable is tried in turn, in the Hashtable's own
                            ' order, which is not fixed. Every occurrence of an entry's key is
                            ' handled before the next entry.
                            e = _hashTable.GetEnumerator()
                            While e.MoveNext

                                _entry = e.Current

                                If customTxt.Contains("<%system_settings.print_diagnosis_as_list MT") Then
                                    customTxt = customTxt
                                    If _entry.Key = "system_settings.print_diagnosis_as_list" Then
                                        customTxt = customTxt
                                    End If


                                End If
                                If customTxt.Contains("<%visits.diagnostic_list") Then
                                    customTxt = customTxt
                                    If _entry.Key = "visits.diagnostic_list" Then
                                        customTxt = customTxt
                                    End If


                                End If
                                ' Labels 100364 and 110364 take values only for the listed keys:
                                ' pictures, diagnosis, visit date, treatments, names, log and the
                                ' related settings. Any other placeholder in them stays unfilled,
                                ' and a "%>" still present after sentence processing blanks the
                                ' text.
                                If intNullToEmpty(objReader.Item("label_id")) <> 100364 And intNullToEmpty(objReader.Item("label_id")) <> 110364 Then

                                    openBracketPos = InStr(customTxt, _entry.Key)

                                Else


                                    If ((intNullToEmpty(objReader.Item("label_id")) = 100364 Or intNullToEmpty(objReader.Item("label_id")) = 110364)) And ((_entry.Key.ToString.IndexOf("phys_exam_pictures") > -1 Or _entry.Key = "visits.diagnostic_sentence" Or _entry.Key = "visits.visit_date" Or _entry.Key = "phys_exam_custom.treatments" Or _entry.Key = "providers.first_name" Or _entry.Key = "providers.last_name" Or _entry.Key = "patient.first_name" Or _entry.Key = "patient.last_name" Or _entry.Key = "patient.title" Or _entry.Key = "system_settings.print_diagnosis_in_assessment" Or _entry.Key = "visits.log" Or _entry.Key = "system_settings.print_log_in_today_treatment" Or _entry.Key = "visits.diagnosis" Or _entry.Key = "system_settings.print_diagnosis_as_list" Or _entry.Key = "visits.diagnostic_list")) Then

                                        openBracketPos = InStr(customTxt, _entry.Key)
                                    Else
                                        openBracketPos = 0

                                    End If
                                End If

                                If Not openBracketPos = 0 Then
                                    ' The original value is kept and restored at the start of each
                                    ' pass, because AP, NA and DC rewrite _entry.Value. Without
                                    ' the restore, a second occurrence of the same key would get
                                    ' the suffix or brackets twice.
                                    Dim entryValue As Object = _entry.Value
                                    Do
                                        _entry.Value = entryValue
                                        str = ""

                                        print_sentence = False
                                        ' And binds tighter than Or here. A plain placeholder is
                                        ' filled when its value is non-empty. One marked "@" is
                                        ' filled on 30 or 18 when IsPriorValuePresent reports a
                                        ' prior value for the key. openBracketPos is the 1-based
                                        ' start of the key, so index openBracketPos - 3 is the
                                        ' character before "%": "<" normally, "@" when marked.
                                        If (_entry.Value <> "" And Not customTxt.Substring(openBracketPos - 3, 1) = "@" Or (reportId = 30 Or reportId = 18) And customTxt.Substring(openBracketPos - 3, 1) = "@" And IsPriorValuePresent(_entry.Key)) And customTxt <> "" Then
                                            flagMatchFound = False
                                            ' For these two values the first tab at or after the
                                            ' placeholder is removed. If no tab follows, nothing
                                            ' is removed.
                                            If _entry.Value = "Moderately Decreased" Or _entry.Value = "Moderately Increased" Then
                                                Dim tabPos As Integer = customTxt.IndexOfAny(vbTab, openBracketPos)
                                                If tabPos >= 0 Then
                                                    customTxt = customTxt.Remove(tabPos, 1)
                                                End If

                                            End If

                                            'Added to remove @ sign in contraversy type report
                                            If customTxt.Substring(openBracketPos - 3, 1) = "@" Then
                                                ' Removing the "@" shifts the key one place left,
                                                ' hence the decrement. print_sentence is then passed
                                                ' to GetExamValue as True for this placeholder.
                                                print_sentence = True
                                                customTxt = customTxt.Remove(openBracketPos - 3, 1)
                                                openBracketPos = openBracketPos - 1

                                            End If
                                            ' The characters after the key decide the form. "%>"
                                            ' means a bare placeholder, and str stays "".
                                            ' Otherwise a two-letter code follows one separator,
                                            ' as in "<%key MT ...". The index openBracketPos +
                                            ' Len(key) - 1 is the first character after the key.
                                            If customTxt.Substring(openBracketPos + Len(_entry.Key) - 1, 2) <> "%>" Then
                                                str = customTxt.Substring(openBracketPos + Len(_entry.Key), 2)
                                            End If
                                            If str = "" Then
                                                ' Bare form: "<%" and "%>" are cut away and the key
                                                ' is left in place for the Replace below. For "Pain
                                                ' is <%x.y%>." the key starts at position 11, and
                                                ' the text becomes "Pain is " & "x.y" & ".". Replace
                                                ' then puts the formatted value where "x.y" stands.
                                                customTxt = customTxt.Substring(0, openBracketPos - 3) & customTxt.Substring(openBracketPos - 1, Len(_entry.Key)) + _
                                                customTxt.Substring(openBracketPos + Len(_entry.Key) + 1, _
                                                customTxt.Length - (openBracketPos + Len(_entry.Key) + 1))
                                            ElseIf str = "MT" Then
                                                ' MT and NE hand the whole comparison to CheckMatch
                                                ' or NotEqual, which return the rewritten text, so
                                                ' the later Replace is skipped.
                                                customTxt = CheckMatch(customTxt, openBracketPos, _entry.Key, _
                                                GetExamValue(_entry.Key, _entry.Value, print_sentence))

                                                flagMatchFound = True
                                            ElseIf str = "NE" Then
                                                customTxt = NotEqual(customTxt, openBracketPos, _entry.Key, _
                                                GetExamValue(_entry.Key, _entry.Value, print_sentence))

                                                flagMatchFound = True
                                            ElseIf str = "NV" Then
                                                ' NV writes "NULL" over the key. If "NULL" is still
                                                ' there after sentence processing, the check below
                                                ' blanks the text.
                                                customTxt = Replace(customTxt, _entry.Key, "NULL", 1, 1)
                                                flagMatchFound = True

                                            Else
                                                If str = "AP" Then

                                                    ' AP takes the two characters after the code as a
                                                    ' suffix for the value. It then cuts the seven
                                                    ' characters after the key: separator, "AP", the two
                                                    ' suffix characters and "%>". For "<%k AP, %>" the
                                                    ' value gets ", " appended and the text keeps only
                                                    ' "k". str is then cleared so the value is formatted
                                                    ' as a bare one.
                                                    appendString = customTxt.Substring(openBracketPos + Len(_entry.Key) + 2, 2)
                                                    _entry.Value = _entry.Value + appendString
                                                    customTxt = customTxt.Substring(0, openBracketPos - 3) & customTxt.Substring(openBracketPos - 1, Len(_entry.Key)) + _
                                                    customTxt.Substring(openBracketPos + Len(_entry.Key) + 6, _
                                                    customTxt.Length - (openBracketPos + Len(_entry.Key) + 6))

                                                    str = ""

                                                Else
                                                    ' Any other code (NA, DC or an unrecognised one) has
                                                    ' the five characters after the key cut away:
                                                    ' separator, the code and "%>". str keeps the code
                                                    ' for the steps below and for FormatValue.
                                                    customTxt = customTxt.Substring(0, openBracketPos - 3) & customTxt.Substring(openBracketPos - 1, Len(_entry.Key)) + _
                                                    customTxt.Substring(openBracketPos + Len(_entry.Key) + 4, _
                                                    customTxt.Length - (openBracketPos + Len(_entry.Key) + 4))

                                                End If
                                            End If

                                            ' NA: the value is trimmed and lower-cased with one
                                            ' leading space, e.g. "Severe " becomes " severe".
                                            If str = "NA" Then
                                                _entry.Value = " " & _entry.Value.ToString.Trim.ToLower
                                            End If

                                            ' DC: a value of two or more characters is wrapped as
                                            ' " (value)" unless it already starts with " (", e.g.
                                            ' "left" becomes " (left)". A one-character value is
                                            ' left as it is.
                                            If str = "DC" And (Not _entry.Value.ToString = "") Then
                                                If _entry.Value.ToString.Length > 1 Then
                                                    If Not _entry.Value.ToString.Substring(0, 2) = " (" Then
                                                        _entry.Value = " (" & _entry.Value.ToString.Trim & ")"
                                                    End If
                                                End If


                                            End If

                                            If Not flagMatchFound Then
                                                ' Only the first occurrence of the key is replaced;
                                                ' the loop searches again for the next one.
                                                customTxt = Replace(customTxt, _entry.Key, _
                                                FormatValue(GetExamValue(_entry.Key, _entry.Value, print_sentence), str), 1, 1)
                                            End If

                                        Else
                                            'Check for image value
                                            If flagBlockTag Then
                                                'check for add symbol
                                                If customTxt.Substring(openBracketPos - 3, 1) = "@" Then
                                                    ' With no usable value, text with sentence blocks
                                                    ' disables just the placeholder instead of dropping
                                                    ' the whole text. The "@" mark is removed first, as
                                                    ' above.
                                                    print_sentence = True
                                                    customTxt = customTxt.Remove(openBracketPos - 3, 1)
                                                    openBracketPos = openBracketPos - 1
                                                End If


                                                'Try to remove the block tag and whatever is between it
                                                str = ""
                                                If customTxt.Substring(openBracketPos + Len(_entry.Key) - 1, 2) <> "%>" Then
                                                    str = customTxt.Substring(openBracketPos + Len(_entry.Key), 2)
                                                End If
                                                ' For NV, NA and DC the whole placeholder, key
                                                ' included, is cut out, so nothing prints there. NE
                                                ' still goes to NotEqual. Any other form gets "NULL"
                                                ' in place of the key, and the NULL check below
                                                ' blanks the text if it remains after sentence
                                                ' processing.
                                                If str = "NV" Or str = "NA" Or str = "DC" Then
                                                    customTxt = customTxt.Substring(0, openBracketPos - 3) & _
                                                    customTxt.Substring(openBracketPos + Len(_entry.Key) + 4, _
                                                    customTxt.Length - (openBracketPos + Len(_entry.Key) + 4))
                                                ElseIf str = "NE" Then
                                                    customTxt = NotEqual(customTxt, openBracketPos, _entry.Key, _
                                                    GetExamValue(_entry.Key, _entry.Value, print_sentence))

                                                Else
                                                    customTxt = Replace(customTxt, _entry.Key, "NULL", 1, 1)

                                                End If
                                            Else
                                                ' Letters keep their text: the placeholder is
                                                ' reduced to its key, which is then replaced by a
                                                ' run of X characters, so the missing field shows as
                                                ' filler.
                                                If rptID = 40 Then

                                                    customTxt = customTxt.Substring(0, openBracketPos - 3) & customTxt.Substring(openBracketPos - 1, Len(_entry.Key)) + _
                                                    customTxt.Substring(openBracketPos + Len(_entry.Key) + 1, _
                                                    customTxt.Length - (openBracketPos + Len(_entry.Key) + 1))
                                                    customTxt = Replace(customTxt, _entry.Key, "XXXXXXXXXXXXXXXX", 1, 1)
                                                Else
                                                    ' Text without sentence blocks is dropped entirely
                                                    ' when any placeholder has no value. The empty text
                                                    ' stops further substitution for this row, since
                                                    ' every key search then returns 0.
                                                    If Not flagBlockTag Then
                                                        customTxt = ""
                                                    End If

                                                End If

                                            End If

                                        End If
                                        ' The loop ends once the key no longer occurs in the text.
                                        openBracketPos = InStr(customTxt, _entry.Key)
                                    Loop Until openBracketPos = 0
                                End If
                            End While
                        End If
                    End If

                    ' ProcessSentences runs on any text with "<S>" blocks, header text included.
                    ' It runs after substitution, so it sees the filled values and any "NULL"
                    ' markers.
                    openBracketPos = InStr(customTxt, "<S>")

                    If Not openBracketPos = 0 Then

                        Debug.WriteLine("*** Start process sentences: " + Now.ToLongTimeString)

                        If customTxt.Contains("<%system_settings.print_diagnosis_as_list MT") Then
                            customTxt = customTxt
                        End If
                        customTxt = ProcessSentences(customTxt)
                        Debug.WriteLine("*** End process sentences: " + Now.ToLongTimeString)

                    End If

                    ' Except for letters, text that still holds "NULL" after sentence processing
                    ' is dropped. The search ignores case and matches anywhere in the text.
                    If Not customTxt = "" And rptID <> 40 Then
                        If InStr(UCase(customTxt), "NULL") <> 0 Then
                            print = False
                            customTxt = ""
                        End If
                    End If

                    ' Except for letters, a "%>" left over marks an unfilled placeholder, and the
                    ' text is dropped.
                    If Not customTxt = "" And rptID <> 40 Then
                        If InStr(customTxt, "%>") > 0 Then
                            print = False
                            customTxt = ""
                        End If
                    End If

                    ' Text made only of whitespace is dropped as well.
                    If customTxt.Trim = "" Or customTxt.Trim = " " Then
                        print = False
                        customTxt = ""
                    End If
                    ' Only kept text is saved. Section and sub-section headings are passed only
                    ' when the row's print flags are "Y". head and subHead are reset at the top of
                    ' each row, so no heading carries over.
                    If Not customTxt = "" And print = True Then

                        If objReader.Item("print_heading") = "Y" Then
                            head = objReader.Item("sect_desc")
                        End If
                        If objReader.Item("SubPrint") = "Y" Then
                            'COLLECTING EXAM FINDING DETAILS.
                            If (objReader.Item(0).ToString = "q1" And (rptID1 = 30 Or rptID1 = 18) And (intNullToEmpty(objReader.Item("label_id")) = 5005 Or intNullToEmpty(objReader.Item("label_id")) = 10005)) Then
                                subHead = CType(_hashTablePrior.Item("visits.visit_date"), Date).ToShortDateString & " Examination Results \par "
                                subHead = subHead + objReader.Item("sub_sect_desc")

                            ElseIf (objReader.Item(0).ToString = "q2" And (rptID1 = 30 Or rptID1 = 18) And (intNullToEmpty(objReader.Item("label_id")) = 5005 Or intNullToEmpty(objReader.Item("label_id")) = 10005)) Then
                                subHead = CType(_hashTable.Item("visits.visit_date"), Date).ToShortDateString & " Examination Results \par "
                                subHead = subHead + objReader.Item("sub_sect_desc")

                            Else
                                subHead = objReader.Item("sub_sect_desc")
                            End If

                        End If

                        'ADDED ch and sh value into saveDetails
                        If Not saveDetails(head, subHead, customTxt, RptOptions, RtfReportBody, sNullToEmpty(objReader.Item("form_as_paragraph"))) Then
                            ' Leaving by GoTo still runs the Finally block. update is set to
                            ' False here, so the call returns False.
                            update = False
                            Debug.WriteLine("Error in adding details record ..!!") : GoTo ExitPoint
                        End If


                    End If

                End While
                Debug.WriteLine("After Report Lines Loop: " + Now.ToLongTimeString)
            End If

        Catch ex As Exception
            ' Any other exception ends the run with False and shows two message boxes: one with
            ' the exception and one with the label text being processed. The Finally block still
            ' runs.
            update = False
            Debug.WriteLine("getReport => Exception ..!!!! " & ex.Message)
            MessageBox.Show("getReport => Exception ..!!!! " & ex.ToString)
            MessageBox.Show("Line: " & customTxt)
        Finally

            ' objCmd and objReader refer to the last command and reader created in the call.
            If Not IsNothing(objCmd) Then
                objCmd.Dispose()
            End If

            If Not IsNothing(objReader) Then
                objReader.Close()
            End If


            ' All three connections are closed here, so a caller that opened them beforehand finds
            ' them closed afterwards.
            If gDBConnection3.State = ConnectionState.Open Then
                gDBConnection3.Close()
            End If
            If gDBConnection4.State = ConnectionState.Open Then
                gDBConnection4.Close()
            End If
            If gDBConnection5.State = ConnectionState.Open Then
                gDBConnection5.Close()
            End If
        End Try

        'CLEANUP CODE TO FIX PROBLEM WICH CAUSED UNKNOWN PHYSICIAN TO BE PRINTED
        gPrintMedications = ""
        ' The two settings are cleared only on paths that reach this point, which include an
        ' exception caught by the outer Catch. The failure paths that jump to ExitPoint skip this
        ' step.
        gPrintAllergies = ""
        Debug.WriteLine("*** End Get Report: " + Now.ToLongTimeString)
ExitPoint:
        ' The result flag is returned here; every GoTo ExitPoint in the method lands on this
        ' return.
        Return update
    End Function

#End Region

#End Region


End Class
