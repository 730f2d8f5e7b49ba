Imports System.Drawing
Imports System.Collections
Imports system.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports Melralin.Solutions.Rtf
Imports melralin.solutions.globals.swglobals


''' <summary>
''' All per-report state lives in instance fields, so one instance carries its tables, print flags
''' and last-printed headings from one getReport call into the next.
''' </summary>
Public Class generateReport

    ''' <summary>
    ''' Each key is a bind's text without its &lt;% and %&gt; delimiters, e.g. "patient.sex", and
    ''' each value is the display string resturnResult produced for the current visit. loadHashTable
    ''' clears it; complaint keys, better/same/worse lists and ROMDefault values are then added on
    ''' top. Every template processor finds tags by a plain substring search for these keys.
    ''' </summary>
    Dim _hashTable As Hashtable = New Hashtable
    ''' <summary>
    ''' Same key layout as _hashTable, but filled only for report 30, from the patient's earliest
    ''' initial visit (or the current visit when there is none). @-prefixed tags read it through
    ''' GetExamValue and IsPriorValuePresent.
    ''' </summary>
    Dim _hashTablePrior As Hashtable = New Hashtable
    ''' <summary>
    ''' Shared loop variable for every For Each over _hashTable in this class. DictionaryEntry is a
    ''' structure, so assigning its Value, as the AP code does, changes only this copy and never the
    ''' value stored in the table.
    ''' </summary>
    Dim _entry As DictionaryEntry = New DictionaryEntry
    Dim _entryPrior As DictionaryEntry = New DictionaryEntry
    ''' <summary>
    ''' Last section and sub-section titles written by saveDetails; a heading is appended only when
    ''' its title differs from the stored one. getReport does not reset them, so they carry over
    ''' between calls on the same instance.
    ''' </summary>
    Dim PrevSection As String = ""
    Dim PrevSubSection As String = ""
    ''' <summary>
    ''' Set from the print_* columns of system_settings at the start of getReport and read while
    ''' values are loaded: purpose and diagnosis codes on treatments, and details on subluxations.
    ''' getReport only ever sets them to True.
    ''' </summary>
    Dim PrintTreatmentDiagnosis, PrintTreatmentPurpose, PrintSubluxOnExam, PrintSubluxOnSoap, PrintSubluxDetails As Boolean
    ''' <summary>
    ''' Set by saveDetails after a paragraph-form line; the next list-form line then gets an extra
    ''' \par so that it starts after a blank line.
    ''' </summary>
    Dim PriorSectionPrintedAsParagraph As Boolean
    Dim ComplaintCount As Integer = 1
    ''' <summary>
    ''' Filled by resturnResult when the complaints.complaint bind is loaded, then read by
    ''' BuildBetterSameWorse and ProcessComplaints. getReport restores it after loading the
    ''' prior-visit table for report 30.
    ''' </summary>
    Dim PatientComplaints As ArrayList = New ArrayList
    Dim PatientComplaint As structPatientCompliants
    ''' <summary>
    ''' Template text for complaints flagged as new conditions, built by BuildBetterSameWorse with
    ''' newcomplaintN keys. getReport substitutes it for &lt;S&gt;&lt;%newcomplaints%&gt;&lt;/S&gt;.
    ''' </summary>
    Dim PatientNewConditions As String
    ''' <summary>
    ''' Scratch objects used to decode a picture column into an Image before resturnResult converts
    ''' it to RTF.
    ''' </summary>
    Dim pic() As Byte
    Dim ms As System.IO.MemoryStream
    Dim TempImage As Image
    Private _rptName As String
    ''' <summary>
    ''' Set at the start of getReport. It selects report-specific queries in loadHashTable,
    ''' resturnResult and GetRandomCustomText, so it must be set before either table is loaded.
    ''' </summary>
    Private _rptId As Integer

    ''' <summary>
    ''' Runs the report_bind query and stores, for each distinct bind, the string returned by
    ''' resturnResult under the bind's key in HashTbl. HashTbl is cleared first, so it reflects only
    ''' this patient and visit. Values are loaded eagerly: one database query per bind, whether or
    ''' not the report text uses that bind.
    ''' </summary>
    Private Function loadHashTable(ByVal patientId As Integer, ByVal visitId As Integer, ByRef HashTbl As Hashtable) As Boolean

        Dim tableCmd As SqlCommand
        Dim bindR As SqlDataReader
        Dim templBind As String
        Dim selectUnBounded As String

        ' Binds on report_admin, employee and notes are never loaded. Reports 500, 600 and 700
        ' load only their own tables plus patient (and cases for 500); every other report loads
        ' everything except accident and phys_exam_xray binds.
        selectUnBounded = "select bind, bind_table, bind_column from report_bind " + _
                            "where bind_table not in ('report_admin','employee','notes')"
        If _rptId = 500 Then
            selectUnBounded = selectUnBounded & " and bind_table in ('accident','patient','cases')"
        ElseIf _rptId = 600 Then
            selectUnBounded = selectUnBounded & " and bind_table in ('medicalhistory','patient')"
        ElseIf _rptId = 700 Then
            selectUnBounded = selectUnBounded & " and bind_table in ('phys_exam_xray','patient')"
        Else
            selectUnBounded = selectUnBounded & " and bind_table not in ('accident','phys_exam_xray')"
        End If


        Dim loadStatus As Boolean = False

        Try
            tableCmd = New SqlCommand(selectUnBounded, gDBConnection4)
            bindR = tableCmd.ExecuteReader()
            ' Cleared only after the query has started. Keys that other methods add, such as the
            ' ROM defaults, therefore have to be added after this point, which is why getReport
            ' calls LoadROMNormalValues afterwards.
            HashTbl.Clear()

            While bindR.Read()
                ' The first row for a key wins and later duplicates are skipped. Keys that
                ' BuildBetterSameWorse adds while the complaints.complaint row is being resolved
                ' count too: a later bind row with the same key is skipped instead of reaching
                ' Hashtable.Add, which raises an exception for an existing key.
                If (HashTbl.ContainsKey(bindR("bind").ToString.Trim.Substring(2, bindR("bind").ToString.Trim.Length - 4))) Then
                    Debug.WriteLine("Already available ..!! " + bindR("bind"))
                Else
                    'The bind is stored as <%table.column%>, the key is kept without the delimiters
                    templBind = bindR("bind").ToString.Trim
                    ' E.g. "<%patient.sex%>" has length 15, and Substring(2, 11) gives
                    ' "patient.sex".
                    templBind = templBind.Substring(2, templBind.Length - 4)
                    ' resturnResult receives the table, the column and the full bind text, and
                    ' returns the formatted string, or "" when nothing was found.
                    HashTbl.Add(templBind, resturnResult(bindR("bind_table"), bindR("bind_column"), bindR("bind"), patientId, visitId))

                    Debug.WriteLine("Binds =>  " + templBind + " " + Now.ToLongTimeString)
                End If
            End While

        Catch ex As Exception
            Debug.WriteLine("loadHashTable => Exception ..!!!! " + ex.Message)
            MessageBox.Show(ex.ToString)
            MessageBox.Show(templBind)
            MessageBox.Show(bindR("bind"))
        Finally
            ' Closed in Finally so the reader does not keep gDBConnection4 busy for the next
            ' command on that connection.
            bindR.Close()
            tableCmd.Dispose()
        End Try

        Return loadStatus
    End Function


    ''' <summary>
    ''' Chooses a SELECT for one bind, testing special computed column names first and then the
    ''' table name, runs it on gDBConnection5 and formats the rows. Single-value binds end with the
    ''' first column of the last row read. List and sentence columns collect every row in
    ''' diagnosisResult, which is finished after the loop. Complaint and subluxation binds are
    ''' handled by other methods and return early.
    ''' </summary>
    Private Function resturnResult(ByVal tableName As String, ByVal columnName As String, ByVal bindString As String, ByVal patientId As Integer, ByVal visitId As Integer) As String
        Dim complaintList As String
        Dim patMedTempCmd As SqlCommand
        Dim patMedReader As SqlDataReader
        Dim diagnosisResult As String
        Dim diagnosisCode As String
        Dim subLuxDetailsCommand As SqlCommand
        Dim subLuxDetailsReader As SqlDataReader
        Dim tempSql As String
        Dim prevTreatmentDiagnosicId As String
        Dim countPlus As Boolean
        Dim CurTreatmentLine As String
        ' Starts as "", so a query that returns no rows gives an empty value, and the tag is then
        ' treated as empty by getReport.
        Dim retVal As String = ""
        Dim intTempVar As Integer
        Dim SelectString As String
        Dim DocFamName As String
        Dim DocFamAddress As String
        Dim DocFamLVD As String
        Dim DocFamLED As String
        Dim ChiroFamName As String
        Dim ChiroFamAddress As String
        Dim ChiroFamLVD As String
        Dim ChiroFamLED As String
        Dim intPrevTreatmentId As Integer

        ' Computed names are tested before the table names, so he_she, calc_age, the diagnosis
        ' lists and the treatment lists are never used as literal column names in the generic
        ' queries further down.
        If columnName = "he_she" Or columnName = "his_her" Or columnName = "him_her" Then
            SelectString = "select sex from patient Where patient_id = " & patientId
        ElseIf columnName = "calc_age" Then
            SelectString = "select date_of_birth from patient Where patient_id = " & patientId
        ElseIf columnName = "diagnostic_list" Or columnName = "diagnostic_sentence" Then
            ' Ordered by sequence_no, so list and sentence output keeps the entry order of the
            ' diagnoses.
            SelectString = "select b.code, b.description from phys_exam_diagnosis a, diagnostic_codes b where a.diagnostic_id = b.diagnostic_id and visit_id = " & visitId & " order by sequence_no "
        ElseIf columnName = "treatment_list" Or columnName = "treatment_sentence" Then
            SelectString = "select b.description, a.freq_count, a.freq, a.freq_time, a.freq_duration, a.freq_duration_span, a.purpose, a.diagnostic_id" & _
                            " from phys_exam_treatments a, treatments b where a.treatment_id = b.treatment_id and visit_id = " & visitId
            ' With diagnosis printing on, rows are sorted by diagnostic_id so that treatments of
            ' one diagnosis arrive together. The change test on intPrevTreatmentId then fetches
            ' each diagnosis code once per group.
            If PrintTreatmentDiagnosis Then
                SelectString = SelectString & " order by a.diagnostic_id"
            End If
        ElseIf columnName = "today_treatment_list" Or columnName = "today_treatment_sentence" Then
            ' The *= join is SQL Server's older outer-join form: daily treatments whose area has
            ' no treatment_area row are still returned, with a null category. Rows come ordered by
            ' treatment_id, and the grouping in today_treatment_sentence depends on that order.
            SelectString = "select b.description, a.area, a.area_location, a.treatment_details, c.treatment_area_cat_id, b.print_as_entered" & _
                            " from phys_exam_daily_treatments_detail a, treatments b, treatment_area c where a.treatment_id = b.treatment_id and visit_id = " & visitId & " and a.area *= c.area order by a.treatment_id"
        ElseIf columnName = "fam_doc_info" Then
            ' These medicalhistory and accident lookups match case_id against the id passed in as
            ' visitId.
            SelectString = "select DocFamName, DocFamAddress, DocFamLVD, DocFamLED from medicalhistory Where case_id = " & visitId
        ElseIf columnName = "fam_chiro_info" Then
            SelectString = "select FamChiroName, FamChiroAddress, FamChiroLVD, FamChiroLED from medicalhistory Where case_id = " & visitId
        ElseIf columnName = "fam_surg_info" Then
            SelectString = "select case_id, SurgDOS, SurgRFS from medicalhistory Where case_id = " & visitId
        ElseIf columnName = "LostAndGain" Then
            SelectString = "select case_id, ls_general_loss_sleep, ls_general_loss_weight, ls_general_gain_weight from accident Where case_id = " & visitId
        ElseIf tableName = "patient" Then
            SelectString = "select " & columnName & " from " & tableName & " Where patient_id = " & patientId
        ElseIf tableName = "cases" And _rptId = 500 Then
            SelectString = "select " & columnName & " from cases Where case_id = " & visitId

        ElseIf tableName = "cases" Then
            SelectString = "select a." & columnName & " from cases a, visits b Where a.case_id = b.case_id and visit_id = " & visitId
        ElseIf tableName = "providers" Then
            SelectString = "select a." & columnName & " from providers a, cases b, visits c Where a.provider_id = b.provider_id and b.case_id = c.case_id and visit_id = " & visitId
        ElseIf tableName = "offices" Then
            ' Report 120 matches office_id directly against the id passed as visitId; every other
            ' report finds the office through the visit's case.
            If _rptId <> 120 Then
                SelectString = "select a." & columnName & " from offices a, cases b, visits c Where a.office_id = b.office_id and b.case_id = c.case_id and visit_id = " & visitId
            Else
                SelectString = "select " & columnName & " from offices Where office_id = " & visitId
            End If
        ElseIf tableName = "phys_exam_additional_notes" Then
            ' GetAdditionalNotesSql maps the column name to a screen number and reads the note for
            ' that visit.
            SelectString = GetAdditionalNotesSql(columnName, visitId)
        ElseIf tableName = "system_settings" Then
            SelectString = "select " & columnName & " from system_settings"
        ElseIf tableName = "accident" Then
            SelectString = "select " & columnName & " from " & tableName & " Where case_id = " & visitId
        ElseIf tableName = "medicalhistory" Then
            ' Report 600 matches case_id directly; other reports reach medical history through the
            ' visit's case.
            If _rptId = 600 Then
                SelectString = "select " & columnName & " from " & tableName & " Where case_id = " & visitId
            Else
                SelectString = "select " & columnName & " from medicalhistory a, visits b where b.visit_id = " & visitId & " and a.case_id = b.case_id "

            End If

        ElseIf tableName = "complaints" Then

            ' complaints.complaint does not read a single value. It loads the visit's complaint
            ' list into PatientComplaints and, except for report 30, lets BuildBetterSameWorse add
            ' its summary keys to _hashTable. "X" is returned only so that the entry is non-empty
            ' and its tag passes the empty-value checks in getReport.
            If columnName = "complaint" Then
                PatientComplaints = PatientComplaintsPopulate(visitId)
                If _rptId <> 30 Then
                    BuildBetterSameWorse()
                End If
                retVal = "X"
                Return retVal

            Else
                ' Any other complaint column names an option type, and every matching detail
                ' description for the visit is read.
                SelectString = _
                    "select c.description " & _
                    "from patient_complaints a, patient_complaints_detail b, image_option_types c "
                SelectString = SelectString + _
                    " where a.visit_id = " & visitId & _
                        " and a.complaint_id = b.complaint_id and b.option_type_id = c.option_type_id and c.option_type = '" + columnName + "'"
            End If

        ElseIf tableName = "subluxation" Then
            ' Subluxation columns are built from their own query in BuildSubluxation and bypass
            ' the reader loop.
            retVal = BuildSubluxation(visitId, columnName)
            Return retVal
        ElseIf tableName = "visit_type" Then
            SelectString = "select " & columnName & " from visits a, visit_type b Where a.visit_id = " & visitId.ToString & " and a.visit_type_id = b.visit_type_id"
        Else
            ' Fallback: the column is read from its table by visit_id.
            SelectString = "select " & columnName & " from " & tableName & " Where visit_id = " & visitId
        End If

        Try
            Try
                patMedTempCmd = New SqlCommand(SelectString, gDBConnection5)
                patMedReader = patMedTempCmd.ExecuteReader()
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                MessageBox.Show(SelectString)
            End Try

            ' For single-value binds each row overwrites retVal, so the value kept is the one from
            ' the last row.
            While patMedReader.Read()
                Try
                    ' A null first column skips all per-row processing, so for list and sentence
                    ' columns that row adds nothing.
                    If patMedReader.IsDBNull(0) Then
                        retVal = ""
                    Else
                        ' Picture columns hold image bytes. The first row is decoded into an
                        ' Image, converted with Helpers.GetRtfImage, and returned at once.
                        If columnName = "body1_combined" Or columnName = "cervical_spine_combined" Or columnName = "whole_spine1_combined" Or _
                        columnName = "misc_picture_1_combined" Or columnName = "misc_picture_2_combined" Or columnName = "misc_picture_3_combined" Or _
                        columnName = "misc_picture_4_combined" Or columnName = "misc_picture_5_combined" Then

                            pic = CType(patMedReader.GetValue(0), Byte())
                            ' read the bytes in a memory stream 
                            ms = New System.IO.MemoryStream(pic)
                            ' display the bytes from the memory stream as an image 
                            TempImage = Image.FromStream(ms)
                            ms.Close()
                            retVal = Helpers.GetRtfImage(TempImage)
                            retVal = retVal
                            Return retVal

                        Else
                            ' Every other column is first read as text; the blocks below then
                            ' replace that text for the computed columns.
                            retVal = sNullToEmpty(CType(patMedReader.GetValue(0), String))
                            retVal.Trim()

                            ' Only the exact value "Male" gives the male form. Any other non-null
                            ' value, including an empty string, gives she/her/her, while a null
                            ' sex gives an empty value.
                            If columnName = "he_she" Then
                                If retVal = "Male" Then
                                    retVal = "he"
                                Else
                                    retVal = "she"
                                End If
                            End If

                            If columnName = "his_her" Then
                                If retVal = "Male" Then
                                    retVal = "his"
                                Else
                                    retVal = "her"
                                End If
                            End If

                            If columnName = "him_her" Then
                                If retVal = "Male" Then
                                    retVal = "him"
                                Else
                                    retVal = "her"
                                End If
                            End If
                            ' calc_age reads the birth date as text, converts it back with CDate
                            ' and hands it to CalcAge.
                            If columnName = "calc_age" Then
                                retVal = CalcAge(CDate(retVal), #1/1/1700#)
                            End If
                            If columnName = "fam_doc_info" Then
                                ' The family-doctor sentence is built only when the name column is
                                ' non-empty. Nulls in address or dates become empty strings, and
                                ' dates are shown in short date format.
                                If (patMedReader.IsDBNull(0) Or patMedReader.GetValue(0) = "") Then
                                Else
                                    If Not patMedReader.IsDBNull(0) Then DocFamName = patMedReader.GetString(0) Else DocFamName = ""
                                    If Not patMedReader.IsDBNull(1) Then DocFamAddress = patMedReader.GetString(1) Else DocFamAddress = ""
                                    If Not patMedReader.IsDBNull(2) Then DocFamLVD = CDate(patMedReader.Item(2)).ToShortDateString Else DocFamLVD = ""
                                    If Not patMedReader.IsDBNull(3) Then DocFamLED = CDate(patMedReader.Item(3)).ToShortDateString Else DocFamLED = ""
                                    retVal = MakeSenFamDocInfo(DocFamName, DocFamAddress, DocFamLVD, DocFamLED)
                                End If
                            End If
                            If columnName = "fam_chiro_info" Then
                                If (patMedReader.IsDBNull(0) Or patMedReader.GetValue(0) = "") Then
                                Else
                                    If Not patMedReader.IsDBNull(0) Then ChiroFamName = patMedReader.GetString(0) Else ChiroFamName = ""
                                    If Not patMedReader.IsDBNull(1) Then ChiroFamAddress = patMedReader.GetString(1) Else ChiroFamAddress = ""
                                    If Not patMedReader.IsDBNull(2) Then ChiroFamLVD = CDate(patMedReader.Item(2)).ToShortDateString Else ChiroFamLVD = ""
                                    If Not patMedReader.IsDBNull(3) Then ChiroFamLED = CDate(patMedReader.Item(3)).ToShortDateString Else ChiroFamLED = ""
                                    retVal = MakeSenFamChiroInfo(ChiroFamName, ChiroFamAddress, ChiroFamLVD, ChiroFamLED)
                                End If
                            End If
                            If columnName = "fam_surg_info" Then
                                ' Column 1 (SurgDOS) and column 2 (SurgRFS) go to
                                ' MakeSenFamSurgInfo in date-then-reason order. A reason R with a
                                ' date D gives "R and it took place on D."; a date alone gives
                                ' "Date the surgery took place was  D."; a reason alone gives
                                ' "R."; with neither, retVal keeps the text read from column 0.
                                If (patMedReader.IsDBNull(2) Or patMedReader.GetValue(2) = "") Then
                                    If patMedReader.IsDBNull(1) Then
                                    Else
                                        retVal = MakeSenFamSurgInfo(patMedReader.GetValue(1), "")
                                    End If

                                Else
                                    If patMedReader.IsDBNull(1) Then
                                        If (patMedReader.IsDBNull(2) Or patMedReader.GetValue(2) = "") Then
                                        Else
                                            retVal = MakeSenFamSurgInfo("", patMedReader.GetValue(2))
                                        End If
                                    Else
                                        retVal = MakeSenFamSurgInfo(patMedReader.GetValue(1), patMedReader.GetValue(2))
                                    End If
                                End If

                            End If

                            ' Each null among sleep lost, weight lost and weight gained is passed
                            ' as "", so MakeSenGainAndLoss can pick the wording. For example, (2,
                            ' 10, null) gives "is loosing 2 hr/s of sleep per night and lost 10
                            ' lbs", and all three null gives "".
                            If columnName = "LostAndGain" Then
                                If Not patMedReader.IsDBNull(1) Then
                                    If Not patMedReader.IsDBNull(2) Then
                                        If Not patMedReader.IsDBNull(3) Then 'all three
                                            retVal = MakeSenGainAndLoss(patMedReader.GetValue(1), patMedReader.GetValue(2), patMedReader.GetValue(3))
                                        Else 'lost sleep and weight
                                            retVal = MakeSenGainAndLoss(patMedReader.GetValue(1), patMedReader.GetValue(2), "")
                                        End If
                                    Else
                                        If Not patMedReader.IsDBNull(3) Then 'lost sleep and gained weight
                                            retVal = MakeSenGainAndLoss(patMedReader.GetValue(1), "", patMedReader.GetValue(3))
                                        Else 'lost sleep only
                                            retVal = MakeSenGainAndLoss(patMedReader.GetValue(1), "", "")
                                        End If
                                    End If
                                Else
                                    If Not patMedReader.IsDBNull(2) Then
                                        If Not patMedReader.IsDBNull(3) Then 'lost and gained weight
                                            retVal = MakeSenGainAndLoss("", patMedReader.GetValue(2), patMedReader.GetValue(3))
                                        Else 'lost weight
                                            retVal = MakeSenGainAndLoss("", patMedReader.GetValue(2), "")
                                        End If
                                    Else
                                        If Not patMedReader.IsDBNull(3) Then 'gained weight
                                            retVal = MakeSenGainAndLoss("", "", patMedReader.GetValue(3))
                                        Else 'nothing
                                            retVal = ""
                                        End If
                                    End If
                                End If
                            End If

                            ' One line per diagnosis, "code<TAB><TAB>description", with the lines
                            ' joined by line breaks.
                            If columnName = "diagnostic_list" Then
                                If diagnosisResult = Nothing Then
                                    diagnosisResult = patMedReader.GetString(0) & vbTab & vbTab & patMedReader.GetString(1)
                                Else
                                    diagnosisResult = diagnosisResult & vbNewLine & patMedReader.GetString(0) & vbTab & vbTab & patMedReader.GetString(1)
                                End If
                            End If

                            ' Items take the form "code - description" and are joined by ", ".
                            ' After the loop the last comma becomes " and", so three codes read "A
                            ' - x, B - y and C - z".
                            If columnName = "diagnostic_sentence" Then
                                If diagnosisResult = Nothing Then
                                    diagnosisResult = patMedReader.GetString(0) & " - " & patMedReader.GetString(1)
                                Else
                                    diagnosisResult = diagnosisResult & ", " & patMedReader.GetString(0) & " - " & patMedReader.GetString(1)
                                End If
                            End If

                            ' Each treatment row becomes one phrase through
                            ' FormatSelectedTreatment, e.g. "Ultrasound 3x per week for 10
                            ' minutes/duration of 4 weeks".
                            If columnName = "treatment_list" Or columnName = "treatment_sentence" Then

                                'description, freq count, freq, freq time, freq duration, freq duration span
                                retVal = FormatSelectedTreatment(sNullToEmpty(CType(patMedReader.GetValue(0), String)), sNullToEmpty(patMedReader.GetValue(1)), _
                                    sNullToEmpty(patMedReader.GetValue(2)), sNullToEmpty(patMedReader.GetValue(3)), _
                                    sNullToEmpty(patMedReader.GetValue(4)), sNullToEmpty(patMedReader.GetValue(5)))
                                ' A non-empty purpose is appended in parentheses after the phrase.
                                If PrintTreatmentPurpose Then
                                    If sNullToEmpty(patMedReader.GetValue(6)) <> "" Then        'treatment purpose
                                        retVal = retVal & " (" & sNullToEmpty(CType(patMedReader.GetValue(6), String)) & ")"
                                    End If
                                End If
                                If PrintTreatmentDiagnosis Then
                                    ' Diagnosis codes are read on gDBConnection3 because
                                    ' patMedReader still holds gDBConnection5 open.
                                    If gDBConnection3.State = ConnectionState.Closed Then
                                        gDBConnection3.Open()
                                    End If
                                    intTempVar = intNullToEmpty(patMedReader.GetValue(7))       'diagnostic_id for treatment
                                    ' intPrevTreatmentId starts at 0, so the first row triggers a
                                    ' lookup unless its id reads as 0; after that, a lookup runs
                                    ' only when diagnostic_id changes. diagnosisCode keeps the
                                    ' last code found, so later treatments of the same diagnosis
                                    ' still get "for diagnostic code X".
                                    If intPrevTreatmentId <> intTempVar Then    'get diagnostic code and add it if diagnosic_id changed
                                        tempSql = "select code, description from diagnostic_codes where diagnostic_id = " & intTempVar.ToString
                                        subLuxDetailsCommand = New SqlCommand(tempSql, gDBConnection3)
                                        subLuxDetailsReader = subLuxDetailsCommand.ExecuteReader()

                                        While subLuxDetailsReader.Read()
                                            diagnosisCode = sNullToEmpty(subLuxDetailsReader(0))
                                            If columnName = "treatment_list" Then
                                                If diagnosisResult = Nothing Then
                                                    ' Only the list form writes the diagnosis itself
                                                    ' into the output, as "code - description",
                                                    ' separated from earlier text by an RTF \par.
                                                    diagnosisResult = diagnosisResult & sNullToEmpty(subLuxDetailsReader(0)) & " - " & sNullToEmpty(subLuxDetailsReader(1))
                                                Else
                                                    diagnosisResult = diagnosisResult & " \par " & sNullToEmpty(subLuxDetailsReader(0)) & " - " & sNullToEmpty(subLuxDetailsReader(1))
                                                End If
                                            End If
                                        End While
                                        subLuxDetailsReader.Close()
                                    End If
                                End If

                                ' For the first item, the sentence form adds "for diagnostic code
                                ' X" when a code is known. For later items, the list form adds a
                                ' line break and indents each treatment five spaces under its
                                ' diagnosis when codes are printed, while the sentence form uses
                                ' the "!,! " separator.
                                If diagnosisResult = Nothing Then
                                    If PrintTreatmentDiagnosis And diagnosisCode <> "" Then
                                        diagnosisResult = retVal & " for diagnostic code " & diagnosisCode
                                    Else
                                        diagnosisResult = retVal
                                    End If
                                Else
                                    If columnName = "treatment_list" Then
                                        If PrintTreatmentDiagnosis Then
                                            diagnosisResult = diagnosisResult & vbCrLf & "     " & retVal
                                        Else
                                            diagnosisResult = diagnosisResult & vbCrLf & retVal
                                        End If
                                    Else
                                        If PrintTreatmentDiagnosis And diagnosisCode <> "" Then
                                            ' "!,!" separates sentence items instead of a plain
                                            ' comma, so that commas inside treatment text or
                                            ' purposes are not taken as item boundaries.
                                            ' ReplaceLastCommaWithAnd2 later turns the last marker
                                            ' into " and" and the rest into commas.
                                            diagnosisResult = diagnosisResult & "!,! " & retVal & " for diagnostic code " & diagnosisCode
                                        Else
                                            diagnosisResult = diagnosisResult & "!,! " & retVal
                                        End If
                                    End If
                                End If
                                ' This row's diagnostic_id is kept for the change test on the next
                                ' row.
                                intPrevTreatmentId = intNullToEmpty(patMedReader.GetValue(7))
                            End If

                            ' Daily treatment list, one line per row. The description is
                            ' lowercased unless print_as_entered is "Y", and a lowercased "sot" is
                            ' shown in capitals.
                            If columnName = "today_treatment_list" Then
                                If sNullToEmpty(patMedReader.GetValue(5)) = "Y" Then      'treatment print as entered
                                    DocFamName = sNullToEmpty(patMedReader.GetValue(0))  'description
                                Else
                                    DocFamName = sNullToEmpty(patMedReader.GetValue(0)).ToLower
                                End If

                                If DocFamName = "sot" Then DocFamName = DocFamName.ToUpper

                                If sNullToEmpty(patMedReader.GetValue(3)) <> "" Then
                                    DocFamName = DocFamName & " (" & sNullToEmpty(patMedReader.GetValue(3)) & ")"        'treatment details
                                End If

                                ' An area of a single space or "-" adds nothing. An area naming
                                ' Cervical, Thoracic, Lumbar, Pelvis or Sacrum reads "in the
                                ' <area> region", one containing "to" reads "from <area>", and any
                                ' other reads "at <area>". For example, "ultrasound" with area
                                ' "Lumbar" gives "ultrasound in the lumbar region".
                                If sNullToEmpty(patMedReader.GetValue(1)) <> " " And sNullToEmpty(patMedReader.GetValue(1)) <> "-" Then

                                    If InStr(sNullToEmpty(patMedReader.GetValue(1)), "Cervical") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Thoracic") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Lumbar") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Pelvis") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Sacrum") <> 0 Then
                                        DocFamName = DocFamName & " in the " & sNullToEmpty(patMedReader.GetValue(1)).ToLower & " region"
                                    Else
                                        If InStr(sNullToEmpty(patMedReader.GetValue(1)), "to") <> 0 Then
                                            DocFamName = DocFamName & " from " & sNullToEmpty(patMedReader.GetValue(1))
                                        Else
                                            DocFamName = DocFamName & " at " & sNullToEmpty(patMedReader.GetValue(1))
                                        End If
                                    End If

                                End If

                                ' A location containing Left or Right is added as "on the
                                ' <location>" in lower case, so the example above becomes
                                ' "ultrasound in the lumbar region on the left". Any other
                                ' location is appended after a space.
                                If (sNullToEmpty(patMedReader.GetValue(2))) <> "" Then
                                    If InStr(sNullToEmpty(patMedReader.GetValue(2)), "Left") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(2)), "Right") <> 0 Then
                                        DocFamName = DocFamName & " on the " & sNullToEmpty(patMedReader.GetValue(2)).ToLower
                                    Else
                                        DocFamName = DocFamName & " " & sNullToEmpty(patMedReader.GetValue(2)).ToLower
                                    End If
                                End If

                                ' Lines are joined with CRLF.
                                If diagnosisResult = Nothing Then
                                    diagnosisResult = DocFamName
                                Else
                                    diagnosisResult = diagnosisResult & vbCrLf & DocFamName
                                End If

                            End If

                            ' Daily treatment sentence: consecutive rows with the same treatment
                            ' text form one group, and only the group's first row prints the
                            ' treatment name. Rows C5 and T4 (category 1) for an adjustment,
                            ' followed by a lumbar massage, give "adjustment at C5 and at T4;
                            ' massage in the lumbar region". Groups are separated by "; ", and a
                            ' group of two or more rows has its last comma turned into " and" when
                            ' the next group starts.
                            If columnName = "today_treatment_sentence" Then
                                Dim PartialSent As Boolean

                                PartialSent = False
                                If sNullToEmpty(patMedReader.GetValue(5)) = "Y" Then      'treatment print as entered
                                    CurTreatmentLine = sNullToEmpty(patMedReader.GetValue(0))  'description
                                Else
                                    CurTreatmentLine = sNullToEmpty(patMedReader.GetValue(0)).ToLower
                                End If

                                If CurTreatmentLine = "sot" Then CurTreatmentLine = CurTreatmentLine.ToUpper

                                If sNullToEmpty(patMedReader.GetValue(3)) <> "" Then
                                    CurTreatmentLine = CurTreatmentLine & " (" & sNullToEmpty(patMedReader.GetValue(3)) & ")"        'treatment details
                                End If

                                ' prevTreatmentDiagnosicId holds the text of the current group's
                                ' treatment; a different text starts a new group.
                                If prevTreatmentDiagnosicId <> CurTreatmentLine Then

                                    If sNullToEmpty(patMedReader.GetValue(5)) = "Y" Then      'treatment print as entered
                                        DocFamName = sNullToEmpty(patMedReader.GetValue(0))  'description
                                    Else
                                        DocFamName = sNullToEmpty(patMedReader.GetValue(0)).ToLower
                                    End If

                                    If DocFamName = "sot" Then DocFamName = DocFamName.ToUpper

                                    If sNullToEmpty(patMedReader.GetValue(3)) <> "" Then
                                        DocFamName = DocFamName & " (" & sNullToEmpty(patMedReader.GetValue(3)) & ")"        'treatment details
                                    End If

                                    prevTreatmentDiagnosicId = DocFamName

                                    ' A trailing comma is trimmed before "; " joins the new group.
                                    If diagnosisResult <> Nothing Then
                                        DocFamName = "; " & DocFamName
                                        If diagnosisResult.EndsWith(",") Then
                                            diagnosisResult = diagnosisResult.Substring(0, diagnosisResult.Length - 1)
                                        End If
                                    End If
                                    ' countPlus is True when the group just closed had more than
                                    ' one row, so its last comma becomes " and" before the next
                                    ' group is added.
                                    If countPlus Then
                                        diagnosisResult = ReplaceLastCommaWithAnd(diagnosisResult)
                                    End If
                                    countPlus = False
                                Else
                                    ' Same treatment as the previous row: only the area is
                                    ' printed, and the row is joined with a comma.
                                    DocFamName = ""
                                    countPlus = True
                                End If

                                If sNullToEmpty(patMedReader.GetValue(1)) <> " " And sNullToEmpty(patMedReader.GetValue(1)) <> "-" Then

                                    If InStr(sNullToEmpty(patMedReader.GetValue(1)), "Cervical") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Thoracic") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Lumbar") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Pelvis") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(1)), "Sacrum") <> 0 Then
                                        DocFamName = DocFamName & " in the " & sNullToEmpty(patMedReader.GetValue(1)).ToLower & " region"
                                    Else
                                        ' This form requires " to" with a leading space, while the
                                        ' list form above tests for "to" alone.
                                        If InStr(sNullToEmpty(patMedReader.GetValue(1)), " to") <> 0 Then
                                            DocFamName = DocFamName & " from " & sNullToEmpty(patMedReader.GetValue(1))
                                        Else
                                            ' Areas in category 1 read "at <area>"; any other
                                            ' category reads "on the <side> <area>" in lower case.
                                            intTempVar = intNullToEmpty(patMedReader.GetValue(4))              'treatment area category
                                            If intTempVar.ToString = "1" Then
                                                DocFamName = DocFamName & " at " & sNullToEmpty(patMedReader.GetValue(1))
                                            Else
                                                ' A Left/Right location becomes part of the "on the"
                                                ' phrase, and PartialSent stops it from being
                                                ' appended a second time below.
                                                If (sNullToEmpty(patMedReader.GetValue(2))) <> "" Then
                                                    If InStr(sNullToEmpty(patMedReader.GetValue(2)), "Left") <> 0 Or _
                                                        InStr(sNullToEmpty(patMedReader.GetValue(2)), "Right") <> 0 Then
                                                        tempSql = sNullToEmpty(patMedReader.GetValue(2)).ToLower & " "
                                                        PartialSent = True
                                                    Else
                                                        tempSql = ""
                                                    End If
                                                End If
                                                DocFamName = DocFamName & " on the " & tempSql & sNullToEmpty(patMedReader.GetValue(1)).ToLower
                                            End If
                                        End If
                                    End If
                                End If

                                If (sNullToEmpty(patMedReader.GetValue(2))) <> "" And PartialSent = False Then
                                    If InStr(sNullToEmpty(patMedReader.GetValue(2)), "Left") <> 0 Or _
                                        InStr(sNullToEmpty(patMedReader.GetValue(2)), "Right") <> 0 Then
                                        DocFamName = DocFamName & " on the " & sNullToEmpty(patMedReader.GetValue(2)).ToLower
                                    Else
                                        DocFamName = DocFamName & " " & sNullToEmpty(patMedReader.GetValue(2)).ToLower
                                    End If
                                End If

                                ' Pieces that start with ";" (new groups) are appended directly;
                                ' continuation rows are joined with ",".
                                If diagnosisResult = Nothing Then
                                    diagnosisResult = DocFamName
                                Else
                                    If DocFamName.StartsWith(";") Then
                                        diagnosisResult += DocFamName
                                    Else
                                        diagnosisResult = diagnosisResult & "," & DocFamName
                                    End If
                                End If

                            End If

                            If tableName = "complaints" Then
                                If complaintList = Nothing Then
                                    complaintList = patMedReader.GetString(0)
                                Else
                                    complaintList = complaintList + ", " + patMedReader.GetString(0)
                                End If
                            End If

                        End If


                    End If
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " + ex.Message)
                End Try


            End While

        Catch ex As Exception
            Debug.WriteLine("resturnResult => Exception ..!!!! " + ex.Message)
        Finally
            If Not IsNothing(patMedReader) Then patMedReader.Close()
            patMedTempCmd.Dispose()
        End Try

        ' Only the list and sentence columns replace retVal with the accumulated text, and an
        ' empty accumulation gives "".
        If columnName = "diagnostic_list" Or columnName = "diagnostic_sentence" Then
            If Not diagnosisResult = Nothing Then
                If (columnName = "diagnostic_sentence") Then
                    retVal = ReplaceLastCommaWithAnd(diagnosisResult)
                Else
                    retVal = diagnosisResult
                End If
            Else
                retVal = ""
            End If
        ElseIf columnName = "treatment_list" Or columnName = "treatment_sentence" _
                Or columnName = "today_treatment_list" Or columnName = "today_treatment_sentence" Then
            If Not diagnosisResult = Nothing Then
                ' today_treatment_sentence turns its last real comma into " and", while
                ' treatment_sentence works on the "!,!" markers instead.
                If columnName = "today_treatment_sentence" Then
                    retVal = ReplaceLastCommaWithAnd(diagnosisResult)
                Else
                    If columnName = "treatment_sentence" Then
                        retVal = ReplaceLastCommaWithAnd2(diagnosisResult)
                    Else
                        retVal = diagnosisResult
                    End If
                End If
            Else
                retVal = ""
            End If
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' Passing -1 for section and sub-section means no section filter, so the whole report is
    ''' built.
    ''' </summary>
    Public Function getReport(ByVal reportId As Integer, ByVal ReportName As String, ByVal patientId As Integer, ByVal visitId As Integer, ByRef HeaderInfo As ReportHeaderInfo, ByRef RtfReportBody As StringBuilder, ByVal RptOptions As ReportOptions) As Boolean
        Return getReport(reportId, ReportName, patientId, visitId, HeaderInfo, RtfReportBody, RptOptions, -1, -1)
    End Function

    ''' <summary>
    ''' Builds the whole report, or one section or sub-section when RptSection or RptSubSection is
    ''' above 0, into HeaderInfo and RtfReportBody. The steps run in this order: open connections,
    ''' clear the dummy tables, read print flags, load the value tables, fill the header, then
    ''' resolve each template line and pass it to saveDetails. The result is False when an exception
    ''' was caught along the way.
    ''' </summary>
    Public Function getReport(ByVal reportId As Integer, ByVal ReportName As String, ByVal patientId As Integer, ByVal visitId As Integer, ByRef HeaderInfo As ReportHeaderInfo, ByRef RtfReportBody As StringBuilder, ByVal RptOptions As ReportOptions, ByVal RptSection As Integer, ByVal RptSubSection As Integer) As Boolean

        Dim startDelim As Integer
        Dim SelectReportLines As SqlCommand
        Dim ReportLines As SqlDataReader
        Dim ReportLinesSql As String
        Dim loadHashTableStatus As Boolean = True
        Dim ReportDefn As String
        Dim priorVisitId As Integer
        Dim addStatus As Boolean
        Dim RemoveStatus As Boolean
        Dim CheckStatus As Boolean
        Dim CheckList As Boolean
        Dim value As String
        Dim addOn As String
        Dim SectTitle As String
        Dim SubSectTitle As String

        Debug.WriteLine("*** Start Get Report: " & Now.ToLongTimeString)

        _rptName = ReportName
        _rptId = reportId

        Try
            ' Open dbConnections if not already open
            If gDBConnection3.State = System.Data.ConnectionState.Closed Then gDBConnection3.Open()
            If gDBConnection4.State = System.Data.ConnectionState.Closed Then gDBConnection4.Open()
            If gDBConnection5.State = System.Data.ConnectionState.Closed Then gDBConnection5.Open()

            ' Delete all the records from the dummy tables
            Try
                ' deleteRecord catches its own errors and returns False, so a failed delete only
                ' skips the debug line.
                If deleteRecord("report_header_dummy_table") Then
                    Debug.WriteLine("Deleted the record (header_dummy_table)..!!!! ")
                End If

                If deleteRecord("report_details_dummy_table") Then
                    Debug.WriteLine("Deleted the record (details_dummy_table)..!!!! ")
                End If
            Catch ex As Exception
                loadHashTableStatus = False
                Debug.WriteLine("Error in deleting the record ..!!!! " + ex.Message)
                Return loadHashTableStatus
            End Try

            Try
                'Load the print settings for treatments and subluxations
                SelectReportLines = New SqlCommand("select print_treatment_purpose, print_treatment_diagnosis, print_sublux_on_exam, print_sublux_on_soap, print_sublux_details from system_settings", gDBConnection4)
                ReportLines = SelectReportLines.ExecuteReader()
                ReportLines.Read()
                If Not ReportLines.IsDBNull(0) Then
                    If ReportLines.GetString(0) = "Y" Then PrintTreatmentPurpose = True
                End If
                If Not ReportLines.IsDBNull(1) Then
                    If ReportLines.GetString(1) = "Y" Then PrintTreatmentDiagnosis = True
                End If
                If Not ReportLines.IsDBNull(2) Then
                    If ReportLines.GetString(2) = "Y" Then PrintSubluxOnExam = True
                End If
                If Not ReportLines.IsDBNull(3) Then
                    If ReportLines.GetString(3) = "Y" Then PrintSubluxOnSoap = True
                End If
                If Not ReportLines.IsDBNull(4) Then
                    If ReportLines.GetString(4) = "Y" Then PrintSubluxDetails = True
                End If
                ReportLines.Close()

                Debug.WriteLine("Start Load Hash Table: " + Now.ToLongTimeString)
                ' Load hashTable with bind values
                If loadHashTable(patientId, visitId, _hashTable) Then
                    Debug.WriteLine("Successfully loaded values to hashTable..!!!! ")
                End If
                Debug.WriteLine("After Load Hash Table: " + Now.ToLongTimeString)

                ' Has to follow loadHashTable, which clears _hashTable.
                LoadROMNormalValues()

                If reportId = 30 Then 'present conditions and diagnosis

                    ' priorVisitId comes back as -1 when the patient has no initial-stage visit.
                    GetPriorVisit(priorVisitId, patientId)
                    If priorVisitId = -1 Then
                        'No initial visit is present, use the current visit for prior values
                        priorVisitId = visitId
                    End If

                    ' Loading the prior table runs resturnResult again, which overwrites
                    ' PatientComplaints with the prior visit's complaints. The current list is
                    ' saved and restored so that ProcessComplaints works on this visit.
                    ' BuildBetterSameWorse is skipped for report 30, so the prior load adds no
                    ' complaint keys to _hashTable.
                    Dim currentComplaints As ArrayList = PatientComplaints
                    If loadHashTable(patientId, priorVisitId, _hashTablePrior) Then
                        Debug.WriteLine("Successfully loaded values to hashTable..!!!! ")
                    End If
                    PatientComplaints = currentComplaints

                End If
            Catch ex As Exception
                loadHashTableStatus = False
                Debug.WriteLine("Error in loading hash table ..!!!! " + ex.Message)
                Return loadHashTableStatus
            End Try


            Dim reportIdCount As Integer
            reportIdCount = reportId

            Debug.WriteLine("report id : " & reportIdCount)

            ' Report 0 produces neither header nor body, and the method still returns True.
            If reportIdCount = 0 Then
            Else


                ' getHeader returns "" for missing keys, so absent name parts leave just the
                ' joining space.
                HeaderInfo.PatientName = getHeader("patient.first_name") + " " + getHeader("patient.last_name")
                HeaderInfo.PatientAddress = getHeader("patient.address_1")
                Dim address2 As String
                address2 = getHeader("patient.address_2")
                If address2 <> Nothing Then
                    ' The second address line is joined with an RTF \par so that it prints on its
                    ' own line.
                    HeaderInfo.PatientAddress = HeaderInfo.PatientAddress & " \par " + vbNewLine & address2
                End If
                HeaderInfo.PatientCityStateZip = getHeader("patient.city") + ", " + getHeader("patient.state") + " " + getHeader("patient.zip")
                HeaderInfo.PatientPhone = getHeader("patient.phone_1")
                HeaderInfo.PatientDOB = getHeader("patient.date_of_birth")

                If HeaderInfo.PatientDOB <> "" Then
                    Dim index As Integer = HeaderInfo.PatientDOB.LastIndexOf("/")
                    ' Keeps the text through four characters past the last '/', e.g. "3/14/1962
                    ' 12:00:00 AM" becomes "3/14/1962". The cut is made only when a '/' exists and
                    ' four characters follow it.
                    If index >= 0 And index + 5 <= HeaderInfo.PatientDOB.Length Then
                        HeaderInfo.PatientDOB = HeaderInfo.PatientDOB.Substring(0, index + 5)
                    End If
                End If

                HeaderInfo.PracticeName = getHeader("offices.name")
                HeaderInfo.PracticeAddress = getHeader("offices.address1")

                ' Unlike the patient address, the practice address lines are joined with a plain
                ' line break.
                If getHeader("offices.address2") <> Nothing Then
                    HeaderInfo.PracticeAddress = HeaderInfo.PracticeAddress & vbNewLine & getHeader("offices.address2")
                End If

                HeaderInfo.PracticeCityStateZip = getHeader("offices.city") + ", " + getHeader("offices.state") + " " + getHeader("offices.zip")
                HeaderInfo.PracticePhone = getHeader("offices.phone1")
                HeaderInfo.PracticeFax = getHeader("offices.fax1")

                HeaderInfo.DoctorName = getHeader("providers.first_name") + " " + getHeader("providers.last_name")
                HeaderInfo.DoctorPhone = getHeader("providers.phone1")
                HeaderInfo.DoctorFileNo = getHeader("patient.external_case")

                HeaderInfo.VisitDate = getHeader("visits.visit_date")
                HeaderInfo.InsuranceClaimNo = getHeader("cases.insur_claim_no")

                ' Same cut as for the birth date: the text up to four characters past the last "/"
                ' is kept.
                If HeaderInfo.VisitDate <> "" Then
                    Dim index As Integer
                    index = HeaderInfo.VisitDate.LastIndexOf("/")
                    If index >= 0 And index + 5 <= HeaderInfo.VisitDate.Length Then
                        HeaderInfo.VisitDate = HeaderInfo.VisitDate.Substring(0, index + 5)
                    End If
                End If

                ' Returns one row per sub-section label of this report in the current language,
                ' taking custom text 1. The text actually printed is picked later by
                ' GetRandomCustomText, not taken from label_desc here.
                ReportLinesSql = "SELECT a.sect_id, a.sect_desc, a.print_heading, b.sub_sect_id, b.label_id, b.sub_sect_desc, b.print_heading as SubPrint, a.form_as_paragraph, c.label_desc, c.active, c.bind_conditions, c.bind_values FROM report_section a, report_sub_section b, report_custom_label c WITH (NOLOCK)" & _
                         "WHERE a.rpt_id = " & reportIdCount & " AND b.rpt_id = a.rpt_id And b.sect_id = a.sect_id AND c.label_id = b.label_id AND c.custom_txt_id = 1 AND lang_id = " & main_module.LanguageId
                ' The section filters narrow the output to one part, which is how SaveReportPart
                ' gets a single section.
                If (RptSection > 0) Then
                    ReportLinesSql = ReportLinesSql + " and a.sect_id = " + RptSection.ToString()
                End If
                If (RptSubSection > 0) Then
                    ReportLinesSql = ReportLinesSql + " and b.sub_sect_id = " + RptSubSection.ToString()
                End If
                ' Sections come in their seq_no order and sub-sections in theirs within each
                ' section. saveDetails relies on this grouping to write each heading once.
                ReportLinesSql += " ORDER BY a.seq_no, b.sect_id, b.seq_no"
                SelectReportLines = New SqlCommand(ReportLinesSql, gDBConnection4)
                ReportLines = SelectReportLines.ExecuteReader
                Debug.WriteLine("Start Report Lines Loop: " + Now.ToLongTimeString)

                While (ReportLines.Read())
                    'Reset variables
                    addStatus = True
                    SectTitle = ""
                    SubSectTitle = ""
                    ReportDefn = ""

                    ' The Label_Desc can have special procedural codes.
                    ' Each Label may have more than one description of the same Label_Id and of the same type.
                    ' At the run time of the report, one text is selected for the Label_Id randomly.
                    ' This is the Report Definition.
                    ReportDefn = GetRandomCustomText(visitId, CInt(ReportLines("label_id")))

                    ' A header line skips every other directive and the tag substitution;
                    ' ProcessHeader only decides whether the text before <H> is kept.
                    startDelim = InStr(ReportDefn, "<H>")
                    If startDelim <> 0 Then
                        ReportDefn = ProcessHeader(ReportDefn)
                    ElseIf ReportDefn <> "" Then

                        ' Complaint expansion runs first because it inserts <S>, <Exists> and
                        ' complaint tags, and adds the complaint keys that the later steps
                        ' resolve.
                        startDelim = InStr(ReportDefn, "<%complaints%>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessComplaints(ReportDefn, False)
                        End If

                        startDelim = InStr(ReportDefn, "<%SOAPcomplaints%>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessComplaints(ReportDefn, True)
                        End If

                        startDelim = InStr(ReportDefn, "<%newcomplaints%>")
                        If startDelim <> 0 Then
                            ' Only the exact form <S><%newcomplaints%></S> is replaced.
                            ' PatientNewConditions is empty when no new conditions were found.
                            ReportDefn = Replace(ReportDefn, "<S><%newcomplaints%></S>", PatientNewConditions, 1)
                        End If
                        ' Each block processor replaces its block with plain text and tags, or
                        ' with a <%No...Found%> marker whose %> later drops the sentence or line.
                        startDelim = InStr(ReportDefn, "<ListMT>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessListsMT(ReportDefn)
                        End If
                        startDelim = InStr(ReportDefn, "<List>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessLists(ReportDefn)
                        End If
                        startDelim = InStr(ReportDefn, "<Exists>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessExists(ReportDefn)
                        End If
                        startDelim = InStr(ReportDefn, "<ListSuffix>")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessListsWithSuffix(ReportDefn)

                        End If

                        startDelim = InStr(ReportDefn, "<Col")
                        If startDelim <> 0 Then
                            ReportDefn = ProcessColumns(ReportDefn)

                        End If
                        ' CheckList decides what an empty tag removes: when the line has
                        ' sentences, only the sentence holding the tag is dropped; when it has
                        ' none, the whole line is.
                        startDelim = InStr(ReportDefn, "<S>")
                        If startDelim <> 0 Then
                            CheckList = True
                        Else
                            CheckList = False
                        End If
                        ' Every table entry is tried against the line, and each entry whose key
                        ' does not occur costs one substring search.
                        For Each _entry In _hashTable
                            'For label 100364 only the pictures and the visit diagnosis sentence are processed
                            If (intNullToEmpty(ReportLines("label_id")) <> 100364) Then
                                startDelim = InStr(ReportDefn, _entry.Key)
                            Else
                                If (intNullToEmpty(ReportLines("label_id")) = 100364 _
                                   And (_entry.Key.ToString().IndexOf("phys_exam_pictures") > -1 _
                                   Or _entry.Key = "visits.diagnostic_sentence")) Then

                                    startDelim = InStr(ReportDefn, _entry.Key)
                                Else
                                    startDelim = 0
                                End If
                            End If

                            If (startDelim <> 0) Then
                                While (startDelim <> 0)
                                    addOn = ""
                                    ' A leading @ on the tag asks for the prior exam value
                                    CheckStatus = False
                                    ' A tag is filled when its value is non-empty and it has no @,
                                    ' or, for report 30, when it has an @ and the prior visit has
                                    ' a value. Everything else goes to the empty-value branch
                                    ' below.
                                    If (((Not _entry.Value = "") And (Not ReportDefn.Substring(startDelim - 3, 1) = "@")) _
                                        Or (reportId = 30 And ReportDefn.Substring(startDelim - 3, 1) = "@" And IsPriorValuePresent(CType(_entry.Key, String)))) _
                                        And (Not ReportDefn = "") Then
                                        RemoveStatus = False
                                        ' The @ is removed so the tag has the plain <%key...%>
                                        ' shape the offsets below expect. CheckStatus tells
                                        ' GetExamValue to read the prior table.
                                        If ReportDefn.Substring(startDelim - 3, 1) = "@" Then
                                            CheckStatus = True
                                            ReportDefn = ReportDefn.Remove(startDelim - 3, 1)
                                            startDelim = startDelim - 1
                                        End If
                                        ' Look for a Key Delimiter as a View Key, if no Key delimiter get the End Delimiter
                                        If (Not ReportDefn.Substring(startDelim + Len(_entry.Key) - 1, 2) = "%>") Then
                                            addOn = ReportDefn.Substring(startDelim + Len(_entry.Key), 2)
                                        End If
                                        If addOn = "" Then
                                            ' Plain tag: the <% and %> are cut away, leaving the
                                            ' bare key for the Replace below. For example, "pain
                                            ' is <%complaints0.severity%>." becomes "pain is
                                            ' complaints0.severity." and then "pain is severe.".
                                            ReportDefn = ReportDefn.Substring(0, startDelim - 3) + ReportDefn.Substring(startDelim - 1, Len(_entry.Key)) + ReportDefn.Substring(startDelim + Len(_entry.Key) + 1, ReportDefn.Length - (startDelim + Len(_entry.Key) + 1))
                                        ElseIf addOn = "MT" Then
                                            ' Keep the block text only if the exam field is equal to it, otherwise remove the tag
                                            ReportDefn = CheckMatch(ReportDefn, startDelim, CType(_entry.Key, String), CType(_entry.Value, String))
                                            RemoveStatus = True
                                        ElseIf addOn = "NE" Then
                                            'This is the reverse check of MT
                                            ReportDefn = NotEqual(ReportDefn, startDelim, CType(_entry.Key, String), CType(_entry.Value, String))
                                            RemoveStatus = True
                                        ElseIf addOn = "NV" Then
                                            ' NV with a value present: the key becomes NULL while
                                            ' the rest of the tag stays. The %> then drops the
                                            ' sentence holding it, or the NULL drops the whole
                                            ' line, so NV text prints only when the field is
                                            ' empty.
                                            ReportDefn = Replace(ReportDefn, CType(_entry.Key, String), "NULL", 1, 1)
                                            RemoveStatus = True
                                        ElseIf addOn = "AP" Then
                                            ' AP appends the two characters after the code to the
                                            ' value: <%key APlb%> with value 150 prints "150lb".
                                            ' The seven characters after the key are cut away
                                            ' together with the <%.
                                            value = ReportDefn.Substring(startDelim + Len(_entry.Key) + 2, 2)
                                            _entry.Value = _entry.Value + value
                                            ReportDefn = ReportDefn.Substring(0, startDelim - 3) + ReportDefn.Substring(startDelim - 1, Len(_entry.Key)) + ReportDefn.Substring(startDelim + Len(_entry.Key) + 6, ReportDefn.Length - (startDelim + Len(_entry.Key) + 6))
                                            addOn = ""
                                        Else
                                            'This must be a view code so remove it and add the view text into the report defn
                                            ReportDefn = ReportDefn.Substring(0, startDelim - 3) + ReportDefn.Substring(startDelim - 1, Len(_entry.Key)) + ReportDefn.Substring(startDelim + Len(_entry.Key) + 4, ReportDefn.Length - (startDelim + Len(_entry.Key) + 4))
                                        End If

                                        If Not RemoveStatus Then
                                            ' Count 1 replaces only the first occurrence; the
                                            ' surrounding loop searches again for further ones.
                                            ReportDefn = Replace(ReportDefn, CType(_entry.Key, String), FormatValue(GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus), CType(addOn, String)), 1, 1)
                                        End If
                                    Else
                                        'this entry is empty
                                        If CheckList Then
                                            addOn = ""
                                            If Not ReportDefn.Substring(startDelim + Len(_entry.Key) - 1, 2) = "%>" Then
                                                addOn = ReportDefn.Substring(startDelim + Len(_entry.Key), 2)
                                            End If
                                            If addOn = "NV" Then
                                                ' NV on an empty value removes the whole tag, so the
                                                ' text around it stays.
                                                ReportDefn = ReportDefn.Substring(0, startDelim - 3) + ReportDefn.Substring(startDelim + Len(_entry.Key) + 4, ReportDefn.Length - (startDelim + Len(_entry.Key) + 4))
                                            ElseIf addOn = "NE" Then
                                                ReportDefn = NotEqual(ReportDefn, startDelim, CType(_entry.Key, String), CType(_entry.Value, String))
                                            Else
                                                ' Any other empty tag has its key replaced by NULL
                                                ' inside the remaining <%...%>, which makes
                                                ' ProcessSentences drop the sentence.
                                                ReportDefn = Replace(ReportDefn, CType(_entry.Key, String), "NULL", 1, 1)
                                            End If

                                        Else
                                            'sentence does not have a list
                                            If Not CheckList Then
                                                ' Without sentences, one empty tag blanks the whole
                                                ' line.
                                                ReportDefn = ""
                                            End If
                                        End If
                                    End If

                                    ' Searches for the next occurrence of the same key after this
                                    ' one has been handled.
                                    startDelim = InStr(ReportDefn, CType(_entry.Key, String))

                                End While
                            End If
                        Next
                    End If

                    ' All the procedural codes other than the sentences have been resolved.
                    startDelim = InStr(ReportDefn, "<S>")
                    If startDelim <> 0 Then
                        ' Process Each Sentence
                        Debug.WriteLine("*** Start process sentences: " + Now.ToLongTimeString)
                        ' Sentence markers are removed here, and a sentence is dropped when the
                        ' first remaining %> lies inside it.
                        ReportDefn = ProcessSentences(ReportDefn)
                        Debug.WriteLine("*** End process sentences: " + Now.ToLongTimeString)
                    End If
                    ' Check to see if the program has found any tags that are not in the patient record
                    If ReportDefn <> "" Then
                        ' Any NULL left, in any letter case, drops the whole line; the test also
                        ' matches those letters inside ordinary words or patient data.
                        If InStr(UCase(ReportDefn), "NULL") <> 0 Then
                            addStatus = False
                            ReportDefn = ""
                        End If
                    End If


                    If ReportDefn <> "" Then
                        ' A leftover %> comes from a tag with no table entry or a marker outside
                        ' any sentence, and the line is dropped.
                        If InStr(ReportDefn, "%>") > 0 Then
                            addStatus = False
                            ReportDefn = ""
                        End If
                    End If

                    ' Lines that are empty or whitespace only are dropped too.
                    If ReportDefn.Trim = "" Or ReportDefn.Trim = " " Then
                        addStatus = False
                        ReportDefn = ""
                    End If

                    If (ReportDefn <> "") And addStatus Then

                        ' Titles are passed only when the section or sub-section is marked for
                        ' heading printing.
                        If (ReportLines("print_heading") = "Y") Then
                            SectTitle = ReportLines("sect_desc")
                        End If
                        If (ReportLines("SubPrint") = "Y") Then
                            SubSectTitle = ReportLines("sub_sect_desc")
                        End If
                        ' The line is appended to RtfReportBody together with any heading change.
                        If Not saveDetails(SectTitle, SubSectTitle, ReportDefn, RptOptions, RtfReportBody, sNullToEmpty(ReportLines("form_as_paragraph"))) Then
                            Debug.WriteLine("Error in adding details record ..!!")
                            Return loadHashTableStatus
                        End If
                    End If

                End While
                Debug.WriteLine("After Report Lines Loop: " + Now.ToLongTimeString)
            End If


        Catch ex As Exception
            loadHashTableStatus = False
            Debug.WriteLine("getReport => Exception ..!!!! " + ex.Message)
            MessageBox.Show("getReport => Exception ..!!!! " + ex.Message)
            MessageBox.Show("Line: " + ReportDefn)
        Finally
            ' Cleanup runs on every exit, including the early Returns above, so all three
            ' connections end closed.
            If Not IsNothing(SelectReportLines) Then SelectReportLines.Dispose()
            If Not IsNothing(ReportLines) Then ReportLines.Close()
            If gDBConnection3.State = System.Data.ConnectionState.Open Then gDBConnection3.Close()
            If gDBConnection4.State = System.Data.ConnectionState.Open Then gDBConnection4.Close()
            If gDBConnection5.State = System.Data.ConnectionState.Open Then gDBConnection5.Close()
        End Try
        Debug.WriteLine("*** End Get Report: " + Now.ToLongTimeString)

        Return loadHashTableStatus
    End Function

    ''' <summary>
    ''' Returns the rpt_id of the last report_section row for reportId. It gives 1 when there are no
    ''' rows and 0 when the query fails.
    ''' </summary>
    Private Function getReportId(ByVal reportId As Integer) As Integer
        Dim selectCmd As SqlCommand
        Dim selectReader As SqlDataReader
        Dim selectString As String
        Dim resultValue As Integer

        resultValue = 1
        selectString = "select * from report_section where rpt_id = " & reportId

        Try
            selectCmd = New SqlCommand(selectString, gDBConnection4)
            selectReader = selectCmd.ExecuteReader()

            While selectReader.Read
                resultValue = selectReader("rpt_id")
            End While

        Catch ex As Exception
            resultValue = 0
            Debug.WriteLine("Exception ..!!!! " + ex.Message)
        Finally
            selectReader.Close()
            selectCmd.Dispose()
        End Try

        Return resultValue
    End Function

    ''' <summary>
    ''' Deletes every row of the named table on gDBConnection4 and returns False instead of throwing
    ''' when that fails.
    ''' </summary>
    Private Function deleteRecord(ByVal tableName As String) As Boolean
        Dim delCmd As SqlCommand
        Dim delString As String
        Dim delStatus As Boolean

        Try
            delString = "delete from " + tableName
            delCmd = New SqlCommand(delString, gDBConnection4)
            delCmd.ExecuteNonQuery()

            delStatus = True
        Catch ex As Exception
            delStatus = False
            Debug.WriteLine("Exception while deleting record..!!!! " + ex.Message)
        Finally
            delCmd.Dispose()
        End Try

        Return delStatus

    End Function

    ''' <summary>
    ''' Appends one resolved line to RtfReportBody, first writing a section or sub-section heading
    ''' when it differs from the last one written. The text is turned into RTF: runs of line feeds
    ''' collapse to one, one leading and one trailing feed are dropped, feeds become \par, and
    ''' &lt;b&gt;/&lt;/b&gt; become bold switches. detailsDescription has to be non-empty.
    ''' </summary>
    Private Function saveDetails(ByVal detailsHeading As String, ByVal detailsSubHeading As String, ByVal detailsDescription As String, ByRef RptOptions As ReportOptions, ByRef RtfReportBody As StringBuilder, ByVal FormAsParagraph As String) As Boolean
        Dim status As Boolean = False

        Debug.WriteLine("* Start Save Details: " + Now.ToLongTimeString)

        If PrevSection <> detailsHeading Then
            If detailsHeading <> "" Then
                If Not RtfReportBody Is Nothing And RtfReportBody.Length <> 0 Then
                    ' A trailing "\par " or "\par" is removed first, so the new section heading
                    ' follows the previous text directly.
                    If RtfReportBody.ToString.Substring(RtfReportBody.Length - 5, 5) = "\par " Then
                        RtfReportBody.Remove(RtfReportBody.Length - 5, 5)
                    ElseIf RtfReportBody.ToString.Substring(RtfReportBody.Length - 4, 4) = "\par" Then
                        RtfReportBody.Remove(RtfReportBody.Length - 4, 4)
                    End If
                End If

                RtfReportBody.Append(RptOptions.FormatSection(detailsHeading))
                status = True
            End If
            PrevSection = detailsHeading
        End If

        If PrevSubSection <> detailsSubHeading Then
            If Not RtfReportBody Is Nothing And RtfReportBody.Length <> 0 Then
                ' When a section heading was just written (status True), the body ends with that
                ' heading and nothing is removed.
                If RtfReportBody.ToString.Substring(RtfReportBody.Length - 5, 5) = "\par " And Not status Then
                    RtfReportBody.Remove(RtfReportBody.Length - 5, 5)
                ElseIf RtfReportBody.ToString.Substring(RtfReportBody.Length - 4, 4) = "\par" And Not status Then
                    RtfReportBody.Remove(RtfReportBody.Length - 4, 4)
                End If
            End If

            If detailsSubHeading <> "" Then
                RtfReportBody.Append(RptOptions.FormatSubSection(detailsSubHeading))
            Else
                ' A change to an empty sub-section title still writes a paragraph break.
                RtfReportBody.Append("\par")
            End If
            PrevSubSection = detailsSubHeading
        End If


        ' Each pass replaces pairs of line feeds with one, so a run of n feeds shrinks to about
        ' n/2; a run of 5 goes 5, 3, 2, 1. Fifteen passes reduce any run of up to 32768 feeds to a
        ' single feed.
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)
        detailsDescription = detailsDescription.Replace(vbLf & vbLf, vbLf)

        ' One leading and one trailing feed are removed, so the text does not begin or end with an
        ' empty paragraph.
        If detailsDescription.Substring(0, 1) = vbLf Then
            detailsDescription = detailsDescription.Substring(1, detailsDescription.Length - 1)
        End If
        If detailsDescription.Substring(detailsDescription.Length - 1, 1) = vbLf Then
            detailsDescription = detailsDescription.Substring(0, detailsDescription.Length - 1)
        End If
        ' Remaining feeds become RTF paragraph breaks, and <b> and </b> in templates become \b and
        ' \b0.
        detailsDescription = detailsDescription.Replace(vbLf, "\par" & vbNewLine)
        detailsDescription = detailsDescription.Replace("<b>", "\b ")
        detailsDescription = detailsDescription.Replace("</b>", "\b0 ")
        ' Paragraph-form lines are appended as they are, running on from the previous text.
        ' List-form lines start a new paragraph with \pard and end with \par.
        If FormAsParagraph = "Y" Then
            RtfReportBody.Append(detailsDescription)
            PriorSectionPrintedAsParagraph = True
        Else
            If PriorSectionPrintedAsParagraph = True Then
                RtfReportBody.Append(vbNewLine & "\pard\par\par" & vbNewLine & detailsDescription & "\par ")
            Else
                RtfReportBody.Append(vbNewLine & "\pard\par" & vbNewLine & detailsDescription & "\par ")
            End If
            PriorSectionPrintedAsParagraph = False
        End If
        Try

            saveDetails = True

        Catch ex As Exception
            saveDetails = False
            Debug.WriteLine("Error in inserting the record..!!" + ex.Message)
        Finally

        End Try

        Debug.WriteLine("* End Save Details: " + Now.ToLongTimeString)

        Return saveDetails

    End Function

    ''' <summary>
    ''' Scans _hashTable for an exact key and returns "" when the key is absent.
    ''' </summary>
    Private Function getHeader(ByVal varValue As String) As String


        Dim header As String = ""

        For Each _entry In _hashTable
            If (_entry.Key = varValue) Then
                header = _entry.Value
            End If
        Next

        Return header
    End Function

    Private Function saveHeader(ByVal reportPatientName As String, ByVal reportAddressOne As String, ByVal reportAddressTwo As String, ByVal reportPhoneNo As String, ByVal reportFileNo As String, ByVal reportDob As String, ByVal reportDoAccident As String, ByVal reportDoExamination As String, ByVal reportDoctorsName As String, ByVal reportHeading As String) As Boolean
        Dim insertString As String

        Try

            insertString = "Insert into report_header_dummy_table(report_patient_name, report_address_one, report_address_two, " & _
                            "report_phone_no, report_file_no, report_dob, report_do_accident, report_do_examination, report_doctors_name, report_heading)" & _
                            "values('" + reportPatientName + "','" + reportAddressOne + _
                            "','" + reportAddressTwo + "','" + reportPhoneNo + "','" + reportFileNo + "','" + reportDob + "','" + reportDoAccident + "','" + reportDoExamination + "','" + reportDoctorsName + "','" + reportHeading + "')"

            saveHeader = True
        Catch ex As Exception
            saveHeader = False
            Debug.WriteLine("Error in inserting the record..!!" + ex.Message)
        Finally

        End Try

        Return saveHeader

    End Function

    ''' <summary>
    ''' Resolves each &lt;List&gt;...&lt;/List&gt; block into an English list: tags with values
    ''' become comma-separated items, empty tags vanish, and the last comma becomes " and". Blocks
    ''' are handled left to right, each paired with the first &lt;/List&gt; in the text, so blocks
    ''' cannot nest. A block with no values becomes &lt;%NoListItemsFound%&gt;, whose %&gt; later
    ''' drops its sentence or line.
    ''' </summary>
    Private Function ProcessLists(ByVal reportText As String) As String
        Dim startDelim, listLength, listEndDelim, listIndex As Integer
        Dim ReplaceBlank As Boolean
        Dim CheckStatus As Boolean
        Dim listText As String
        Dim value As String
        Dim resultText As String

        'Parse the formatText for any <List> tags
        startDelim = InStr(reportText, "<List>")
        While (startDelim <> 0)
            ' Assume no values until one is found
            ReplaceBlank = False
            listEndDelim = InStr(reportText, "</List>")
            'Add error catcher
            If listEndDelim = 0 Then
                MessageBox.Show("Invalid List: " & reportText)
                resultText = reportText
                Return resultText
            End If
            ' startDelim is the 1-based position of "<List>", so 0-based startDelim+5 is the first
            ' character after the six-character opening tag, and the length stops just before
            ' </List>.
            listText = reportText.Substring(startDelim + 5, listEndDelim - (startDelim + 6))
            listLength = listText.Length

            ' Only entries whose key occurs inside the block are resolved; tags with no table
            ' entry stay in place with their %>.
            For Each _entry In _hashTable
                listIndex = InStr(listText, CType(_entry.Key, String))
                ' patient.his_her is left untouched inside lists, so the pronoun stays an ordinary
                ' tag for the main substitution loop instead of becoming a list item with a
                ' trailing comma.
                If (listIndex <> 0) And Not (CType(_entry.Key.ToString, String) = "patient.his_her") Then
                    value = CType(_entry.Value, String)
                    ' Look to see if an Exam field is required
                    If listText.Substring(listIndex - 3, 1) = "@" Then
                        CheckStatus = True
                        listText = listText.Remove(listIndex - 3, 1)
                        listIndex = listIndex - 1
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    If Not value = "" Then
                        ' Values found inside this fixed string, such as "C5" or "L4", keep their
                        ' case; everything else is lowercased through FormatValue "LC". Every
                        ' occurrence of the tag gets the value followed by ", ".
                        If InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SUVSTDsAIDSan MRIa CT ScanSCMDavisA-P Lower CervicalA-P Open MouthA-P", value) <> 0 Then
                            listText = Replace(listText, "<%" & _entry.Key & "%>", value & ", ", 1, -1)
                        Else
                            listText = Replace(listText, "<%" & _entry.Key & "%>", FormatValue(value, "LC") & ", ", 1, -1)
                        End If
                        ReplaceBlank = True
                    Else
                        listText = Replace(listText, "<%" & _entry.Key & "%>", "", 1, -1)
                    End If
                End If
            Next

            ' Drops the final ", " and turns the last remaining comma into " and": "neck,
            ' shoulder, back, " becomes "neck, shoulder and back", and a single "neck, " becomes
            ' "neck".
            If listText.Length > 0 Then
                ' Remove the last comma
                listText = listText.Substring(0, listText.Length - 2)
                listIndex = InStrRev(listText, ",")
                If listIndex <> 0 Then
                    listText = listText.Substring(0, listIndex - 1) & " and" & listText.Substring(listIndex, listText.Length - listIndex)
                End If
            End If
            ' 13 is the length of <List> plus </List>; the block is cut out and the list or marker
            ' is inserted in its place.
            reportText = reportText.Remove(startDelim - 1, listLength + 13)
            If ReplaceBlank Then
                reportText = reportText.Insert(startDelim - 1, listText)
            Else
                reportText = reportText.Insert(startDelim - 1, "<%NoListItemsFound%>")
            End If
            startDelim = InStr(reportText, "<List>")
        End While
        Return reportText
    End Function

    ''' <summary>
    ''' Works like ProcessLists, except that the block opens with three quoted strings before its
    ''' tags. Values in the spine-level string keep their case, and the others are lowercased only
    ''' when the key string is "L".
    ''' </summary>
    Private Function ProcessListsWithSuffix(ByVal reportText As String) As String
        Dim startDelim, listLength, listEndDelim, listIndex As Integer
        Dim ReplaceBlank As Boolean
        Dim CheckStatus As Boolean
        Dim listText As String
        Dim value As String
        Dim resultText, listKey, listSuffix, listQuotes As String

        'Parse the formatText for any <ListSuffix> tags
        startDelim = InStr(reportText, "<ListSuffix>")
        While (startDelim <> 0)
            ' Assume no values until one is found
            ReplaceBlank = False
            listEndDelim = InStr(reportText, "</ListSuffix>")
            'Add error catcher
            If listEndDelim = 0 Then
                MessageBox.Show("Invalid List: " & reportText)
                resultText = reportText
                Return resultText
            End If
            listText = reportText.Substring(startDelim + 11, listEndDelim - (startDelim + 12))
            listLength = listText.Length
            Dim locQuotes As Integer = 0
            ' The three quoted strings are taken and removed in order: the text that follows a
            ' single item, the text that follows several items, then the case key.
            locQuotes = InStr(1, listText, """")
            Dim locEndQuotes As Integer = InStr(locQuotes + 1, listText, """")
            listQuotes = listText.Substring(locQuotes, locEndQuotes - locQuotes - 1)
            listText = listText.Remove(locQuotes, locEndQuotes - locQuotes + 1)

            locQuotes = InStr(1, listText, """")
            locEndQuotes = InStr(locQuotes + 1, listText, """")
            listSuffix = listText.Substring(locQuotes, locEndQuotes - locQuotes - 1)
            listText = listText.Remove(locQuotes, locEndQuotes - locQuotes + 1)

            locQuotes = InStr(1, listText, """")
            locEndQuotes = InStr(locQuotes + 1, listText, """")
            listKey = listText.Substring(locQuotes, locEndQuotes - locQuotes - 1)
            listText = listText.Remove(locQuotes, locEndQuotes - locQuotes)
            listText = listText.Substring(0, listText.Length - 1)

            For Each _entry In _hashTable
                listIndex = InStr(listText, CType(_entry.Key, String))
                If listIndex <> 0 Then
                    value = CType(_entry.Value, String)
                    ' Look to see if an Exam field is required
                    If listText.Substring(listIndex - 3, 1) = "@" Then
                        CheckStatus = True
                        listText = listText.Remove(listIndex - 3, 1)
                        listIndex = listIndex - 1
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    If Not value = "" Then
                        If InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SCM", value) <> 0 Then
                            listText = Replace(listText, "<%" & _entry.Key & "%>", value & ", ", 1, -1)
                        Else
                            If listKey = "L" Then
                                listText = Replace(listText, "<%" & _entry.Key & "%>", FormatValue(value, "LC") & ", ", 1, -1)
                            Else
                                listText = Replace(listText, "<%" & _entry.Key & "%>", value & ", ", 1, -1)
                            End If
                        End If
                        ReplaceBlank = True
                    Else
                        listText = Replace(listText, "<%" & _entry.Key & "%>", "", 1, -1)
                    End If
                End If
            Next

            If listText.Length > 0 Then
                ' Remove the last comma
                listText = listText.Substring(0, listText.Length - 2)
                listIndex = InStrRev(listText, ",")
                If listIndex <> 0 Then
                    ' With several items, the last comma becomes " and" and the second quoted text
                    ' follows, e.g. "neck and back" plus that text. With one item, the first
                    ' quoted text follows instead.
                    listText = listText.Substring(0, listIndex - 1) & " and" & listText.Substring(listIndex, listText.Length - listIndex) & " " & listSuffix
                Else
                    listText = listText & " " & listQuotes
                End If
            End If
            ' 25 is the length of <ListSuffix> plus </ListSuffix>. listLength was taken before the
            ' quoted strings were removed, so the whole original block is cut.
            reportText = reportText.Remove(startDelim - 1, listLength + 25)
            If ReplaceBlank Then
                reportText = reportText.Insert(startDelim - 1, listText)
            Else
                reportText = reportText.Insert(startDelim - 1, "<%NoListItemsFound%>")
            End If
            startDelim = InStr(reportText, "<ListSuffix>")
        End While
        Return reportText
    End Function

    ''' <summary>
    ''' Resolves each &lt;ColN&gt;...&lt;/Col&gt; block, where N is one digit, into tab-aligned
    ''' text. The first tag in the block is handled separately: when its value is empty, N tabs take
    ''' its place. The remaining tags are then filled or blanked. If any tag had a value, the
    ''' block's text replaces the block; otherwise &lt;%NoColumnItemsFound%&gt; does.
    ''' </summary>
    Private Function ProcessColumns(ByVal reportText As String) As String
        Dim startDelim, myLoop, listLength, listEndDelim, listIndex, colNum, WorkStart As Integer
        Dim PartialAddFlag, CheckStatus, LineAddFlag As Boolean
        Dim resultText As String
        Dim afterText As String
        Dim workText As String
        Dim value As String
        Dim ExamPrefix As String
        Dim DopplerAdd As String = ""
        ' When the line contains any of these three note keys, "/5" follows every value filled
        ' into its columns.
        If InStr(reportText, "phys_exam_add_notes.uemuscle") > 0 Or InStr(reportText, "phys_exam_add_notes.lemuscle") > 0 Or InStr(reportText, "phys_exam_add_notes.cervicalsp") > 0 Then
            DopplerAdd = "/5"
        End If

        'Parse the formatText for any <Col> tags
        startDelim = InStr(reportText, "<Col")
        While (startDelim <> 0)
            PartialAddFlag = False
            LineAddFlag = False
            myLoop = 0
            ' Get Column number
            colNum = CInt(reportText.Substring(startDelim + 3, 1))
            listEndDelim = InStr(reportText, "</Col>")
            'Add error catcher
            If listEndDelim = 0 Then
                MessageBox.Show("Invalid List: " & reportText)
                resultText = reportText
                Return resultText
            End If
            workText = reportText.Substring(startDelim + 5, listEndDelim - (startDelim + 5))
            listLength = workText.Length
            ' WorkStart is the 0-based start of the first tag, "<%" or, failing that, "<@%".
            ' afterText holds that first tag through its %>.
            WorkStart = InStr(1, workText, "<%") - 1
            If WorkStart < 0 Then
                WorkStart = InStr(1, workText, "<@%") - 1
            End If
            listEndDelim = InStr(1, workText, "%>") + 1
            afterText = workText.Substring(WorkStart, listEndDelim - WorkStart)
            For Each _entry In _hashTable
                listIndex = InStr(afterText, CType(_entry.Key, String))
                If listIndex <> 0 Then
                    value = CType(_entry.Value, String)
                    ExamPrefix = ""
                    ' Look to see if an Exam field is required
                    If afterText.Substring(1, 1) = "@" Then
                        CheckStatus = True
                        ExamPrefix = "@"
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    If Not value = "" Then
                        workText = Replace(workText, "<" & ExamPrefix & "%" & CType(_entry.Key, String) & "%>", FormatValue(CType(value, String), "") & DopplerAdd)
                        PartialAddFlag = True
                    Else
                        workText = Replace(workText, "<" & ExamPrefix & "%" & CType(_entry.Key, String) & "%>", "")
                        ' myLoop is not reset within a block, so the N tabs are inserted only
                        ' once.
                        Do While myLoop < colNum
                            workText = workText.Insert(WorkStart, vbTab)
                            myLoop = myLoop + 1
                        Loop
                    End If
                End If
            Next

            ' A second pass over the whole block fills every tag still present.
            For Each _entry In _hashTable
                listIndex = InStr(workText, CType(_entry.Key, String))
                If listIndex <> 0 Then
                    value = CType(_entry.Value, String)
                    ExamPrefix = ""
                    ' Look to see if an Exam field is required
                    If workText.Substring(listIndex - 3, 1) = "@" Then
                        CheckStatus = True
                        ExamPrefix = "@"
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    If Not value = "" Then
                        workText = Replace(workText, "<" & ExamPrefix & "%" & CType(_entry.Key, String) & "%>", FormatValue(CType(value, String), "") & DopplerAdd)
                        LineAddFlag = True
                    Else
                        workText = Replace(workText, "<" & ExamPrefix & "%" & CType(_entry.Key, String) & "%>", "")
                    End If
                End If
            Next

            ' 12 is the length of <ColN> plus </Col>.
            If PartialAddFlag Or LineAddFlag Then
                reportText = reportText.Remove(startDelim - 1, listLength + 12)
                reportText = reportText.Insert(startDelim - 1, workText)
            Else
                reportText = reportText.Remove(startDelim - 1, listLength + 11)
                reportText = reportText.Insert(startDelim - 1, "<%NoColumnItemsFound%>")
            End If
            startDelim = InStr(reportText, "<Col")
        End While
        Return reportText
    End Function

    ''' <summary>
    ''' Guard block: &lt;Exists&gt;tags&lt;/Exists&gt; is always removed from the text. If none of
    ''' its tags has a value, the block is replaced by &lt;%NoListItemsFound%&gt;, whose %&gt; then
    ''' drops the enclosing sentence or line. The text around the block therefore prints only when
    ''' at least one listed field is filled.
    ''' </summary>
    Private Function ProcessExists(ByVal reportText As String) As String
        Dim startDelim, listLength, listEndDelim, listIndex As Integer
        Dim ReplaceBlank As Boolean
        Dim CheckStatus As Boolean
        Dim listText As String
        Dim value As String

        'Parse the formatText for any <Exists> tags
        startDelim = InStr(reportText, "<Exists>")
        While (startDelim <> 0)
            ' Assume no values until one is found
            ReplaceBlank = False
            listEndDelim = InStr(reportText, "</Exists>")
            'Add error catcher
            If listEndDelim = 0 Then
                MessageBox.Show("Invalid Exists: " & reportText)
                Return reportText
            End If
            listText = reportText.Substring(startDelim + 7, listEndDelim - (startDelim + 8))
            listLength = listText.Length

            For Each _entry In _hashTable
                listIndex = InStr(listText, CType(_entry.Key, String))
                If listIndex <> 0 Then
                    value = CType(_entry.Value, String)
                    ' Look to see if an Exam field is required
                    If listText.Substring(listIndex - 3, 1) = "@" Then
                        CheckStatus = True
                        listText = listText.Remove(listIndex - 3, 1)
                        listIndex = listIndex - 1
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    ' One non-empty value is enough, and the search stops there.
                    If Not value = "" Then
                        ReplaceBlank = True
                        Exit For
                    End If
                End If
            Next

            ' 17 is the length of <Exists> plus </Exists>; the block's inner tags are removed with
            ' it.
            reportText = reportText.Remove(startDelim - 1, listLength + 17)
            If Not ReplaceBlank Then
                reportText = reportText.Insert(startDelim - 1, "<%NoListItemsFound%>")
            End If
            startDelim = InStr(reportText, "<Exists>")
        End While
        Return reportText
    End Function

    ''' <summary>
    ''' Decides a header line. When any tag between &lt;H&gt; and &lt;/H&gt; has a value, the text
    ''' is cut to what precedes &lt;H&gt;; otherwise it is returned unchanged, and the block's
    ''' remaining tags later drop the line through the %&gt; check. getReport skips tag substitution
    ''' for header lines, so the text before &lt;H&gt; is printed as written.
    ''' </summary>
    Private Function ProcessHeader(ByVal reportText As String) As String
        Dim startDelim, listLength, listEndDelim, listIndex As Integer
        Dim listStatus As Boolean = False
        Dim CheckStatus As Boolean
        Dim listText As String
        Dim value As String

        startDelim = InStr(reportText, "<H>")
        listEndDelim = InStr(reportText, "</H>")
        'Add error catcher
        If listEndDelim = 0 Then
            MessageBox.Show("Invalid Header: " & reportText)
            Return reportText
        End If
        ' startDelim is 1-based on "<H>", so the text examined starts right after the
        ' three-character tag and ends before </H>.
        listText = reportText.Substring(startDelim + 2, listEndDelim - (startDelim + 2))
        listLength = listText.Length

        For Each _entry In _hashTable
            listIndex = InStr(listText, CType(_entry.Key, String))
            If listIndex <> 0 Then
                value = CType(_entry.Value, String)
                ' Look to see if an Exam field is required
                If listText.Substring(listIndex - 3, 1) = "@" Then
                    CheckStatus = True
                    listText = listText.Remove(listIndex - 3, 1)
                    listIndex = listIndex - 1
                    value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                End If
                If Not value = "" Then
                    listStatus = True
                    Exit For
                End If
            End If
        Next

        If listStatus Then
            reportText = reportText.Substring(0, startDelim - 1)
        End If
        Return reportText
    End Function

    ''' <summary>
    ''' Applies a two-letter format code: LC gives lower case, UC upper case, PC proper case through
    ''' StrConv, NP prints nothing, and SS capitalises the first character. Any other code returns
    ''' the value unchanged.
    ''' </summary>
    Private Function FormatValue(ByVal value As String, ByVal format As String) As String
        Dim resultText As String
        Dim cText As String

        resultText = value
        If format = "LC" Then
            ' Values found inside this fixed text, e.g. "ER", are not lowercased.
            If InStr("SUVERhospital ER", resultText) <> 0 Then
            Else
                resultText = value.ToLower
            End If
        ElseIf format = "UC" Then
            resultText = value.ToUpper
        ElseIf format = "PC" Then
            resultText = StrConv(resultText, vbProperCase)
        ElseIf format = "NP" Then
            resultText = ""
        ElseIf format = "SS" Then
            ' SS needs at least one character: "lower back" becomes "Lower back".
            cText = resultText.Substring(0, 1)
            cText = cText.ToUpper
            resultText = resultText.Remove(0, 1)
            resultText = cText & resultText
        End If

        Return resultText
    End Function

    ''' <summary>
    ''' Handles the MT code for a tag whose key starts at 1-based Pos. The text after the tag's
    ''' closing %&gt; up to the next double quote is compared with Value. On a match, everything
    ''' from the tag's "&lt;" through that quote and the two characters after it is removed.
    ''' Otherwise three characters at 0-based Pos are removed, which breaks the key so the caller's
    ''' search moves on. With no quote found, a message box is shown and the text comes back
    ''' unchanged.
    ''' </summary>
    Private Function CheckMatch(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim BlockText As String
        Dim EndQuote As Integer
        Dim EndFormatPos As Integer
        Dim resultText As String

        resultText = ReportText
        'Find the End Quote
        EndFormatPos = Pos + Len(Key) + 4
        EndQuote = FindNextMatchingCharacter(ReportText, """", EndFormatPos)
        If EndQuote = -1 Then
            MessageBox.Show(ReportText, "Report Foramt Error")
            Return resultText
        End If
        BlockText = ReportText.Substring(EndFormatPos, EndQuote - EndFormatPos)
        ' If BlockText matched then remove only the tag, all else is returned
        If Value = BlockText Then
            resultText = ReportText.Substring(0, Pos - 3) & ReportText.Substring(EndQuote + 3, ReportText.Length - (EndQuote + 3))
        Else
            ' just remove tag
            resultText = ReportText.Remove(Pos, 3)
        End If
        Return resultText
    End Function

    ''' <summary>
    ''' Mirror of CheckMatch for NE: the cut from the tag through the quote happens when Value
    ''' differs from the block text, and the three-character removal happens when they are equal.
    ''' </summary>
    Private Function NotEqual(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim EndQuote As Integer
        Dim EndFormatPos As Integer
        Dim BlockText As String
        Dim resultText As String

        resultText = ReportText
        'Find the End Quote
        EndFormatPos = Pos + Len(Key) + 4
        EndQuote = FindNextMatchingCharacter(ReportText, """", EndFormatPos)
        If EndQuote = -1 Then
            MessageBox.Show(ReportText, "Report Foramt Error")
            Return resultText
        End If
        BlockText = ReportText.Substring(EndFormatPos, EndQuote - EndFormatPos)
        If Not Value = BlockText Then
            resultText = ReportText.Substring(0, Pos - 3) & ReportText.Substring(EndQuote + 3, ReportText.Length - (EndQuote + 3))
        Else
            resultText = ReportText.Remove(Pos, 3)
        End If
        Return resultText
    End Function

    Private Function CheckHasValue(ByVal ReportText As String, ByVal Pos As Integer, ByVal Key As String, ByVal Value As String) As String
        Dim resultText As String
        resultText = ReportText
        If (Not (Value = Nothing)) And (Not (Value = "")) Then
            resultText = ReportText.Substring(0, Pos - 3) & ReportText.Substring(Key.Length + 4, ReportText.Length - (Key.Length + 4))
        Else
            resultText = ReportText.Remove(Pos, 3)
        End If
        Return resultText
    End Function

    ''' <summary>
    ''' Returns the 0-based index of the first SearchValue at or after StartPos, or -1 when there is
    ''' none, including when StartPos is past the end.
    ''' </summary>
    Private Function FindNextMatchingCharacter(ByVal SearchText As String, ByVal SearchValue As String, ByVal StartPos As Integer) As Integer
        Dim myLoop As Integer
        For myLoop = StartPos To SearchText.Length - 1
            If SearchText.Substring(myLoop, 1) = SearchValue Then
                Return myLoop
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Keeps reportText unless key occurs in bindConditions and value does not occur in bindValues;
    ''' both are substring tests. InStr returns the start position for a zero-length search string,
    ''' so an empty value counts as present whenever bindValues is non-empty.
    ''' </summary>
    Private Function CheckConditionals(ByVal reportText As String, ByVal bindConditions As String, ByVal bindValues As String, ByVal key As String, ByVal value As String) As String
        Dim startDelim As Integer

        startDelim = InStr(bindConditions, key)
        If startDelim <> 0 Then 'if the condition is in the list
            startDelim = InStr(bindValues, value)
            If startDelim <> 0 Then
                Return reportText 'the value is in the list, keep the text
            Else
                Return "" 'remove the text associated with the condition
            End If
        Else
            'if the key is not in the bindConditions list, then return the reportText without removing anything
            Return reportText
        End If

    End Function

    ''' <summary>
    ''' Unwraps every &lt;S&gt;...&lt;/S&gt; sentence in order. A sentence is dropped whole when the
    ''' first %&gt; in the text falls inside it, while a %&gt; before the sentence or after its end
    ''' leaves the sentence in place. A kept sentence has &lt;/S&gt; replaced by two spaces and
    ''' &lt;S&gt; removed.
    ''' </summary>
    Private Function ProcessSentences(ByVal reportText As String) As String
        Dim startDelim, endDelim, exDelim As Integer
        Dim resultText As String

        'Parse the formatText for any <S> tags
        startDelim = InStr(reportText, "<S>")
        While (startDelim <> 0)
            'Get the end tag for the sentence
            endDelim = InStr(reportText, "</S>")
            'If not found show an error message
            If endDelim = 0 Then
                MessageBox.Show("Invalid Sentance: " & reportText)
                resultText = reportText
                Return resultText
            End If
            'Look for a badly formatted %> inside of the sentence and remove the sentence if found
            exDelim = InStr(reportText, "%>")
            If exDelim <> 0 And exDelim > startDelim And exDelim < endDelim Then
                reportText = reportText.Remove(startDelim - 1, endDelim - startDelim + 4)
            Else
                ' Remove end marker
                reportText = reportText.Remove(endDelim - 1, 4)
                ' The two spaces keep consecutive sentences apart once their markers are gone.
                reportText = reportText.Insert(endDelim - 1, "  ")
                'remove the start marker
                reportText = reportText.Remove(startDelim - 1, 3)
            End If
            ' Look for the next Sentence
            startDelim = InStr(reportText, "<S>")
        End While

        Return reportText

    End Function

    ''' <summary>
    ''' Resolves &lt;ListMT&gt; blocks whose tags carry two quoted strings before %&gt;, as in
    ''' &lt;%key "match" "text"%&gt;. A tag whose value equals the first string, ignoring case,
    ''' becomes the second string; with "AutoReplace" as the first string, any non-empty value is
    ''' used as it is. Matches are joined as in ProcessLists, so two matches give "tenderness and
    ''' spasm". Non-matching tags are removed, and a block with no match becomes
    ''' &lt;%NoListItemsFound%&gt;.
    ''' </summary>
    Private Function ProcessListsMT(ByVal reportText As String) As String
        Dim startDelim, listStartDelim, listLength, listEndDelim, tagEndDelim, listIndex As Integer
        Dim ReplaceBlank As Boolean
        Dim CheckStatus As Boolean
        Dim listText As String
        Dim value As String
        Dim AutoReplace As String
        Dim resultText, listKey As String
        Dim locQuotes, locEndQuotes As Integer

        'Parse the formatText for any <ListMT> tags
        startDelim = InStr(reportText, "<ListMT>")
        While (startDelim <> 0)
            ' Assume no values until one is found
            ReplaceBlank = False
            listEndDelim = InStr(reportText, "</ListMT>")
            'Add error catcher
            If listEndDelim = 0 Then
                MessageBox.Show("Invalid ListMT: " & reportText)
                resultText = reportText
                Return resultText
            End If
            listText = reportText.Substring(startDelim + 7, listEndDelim - (startDelim + 8))
            listLength = listText.Length

            For Each _entry In _hashTable
                listIndex = InStr(listText, CType(_entry.Key, String))
                If listIndex <> 0 Then
                    value = CType(_entry.Value, String)
                    ' Look to see if an Exam field is required
                    If listText.Substring(listIndex - 3, 1) = "@" Then
                        CheckStatus = True
                        listText = listText.Remove(listIndex - 3, 1)
                        listIndex = listIndex - 1
                        value = GetExamValue(CType(_entry.Key, String), CType(_entry.Value, String), CheckStatus)
                    End If
                    ' The quotes are searched from the key onwards, so they are the tag's own
                    ' strings.
                    locQuotes = InStr(listIndex, listText, """")
                    locEndQuotes = InStr(locQuotes + 1, listText, """")
                    AutoReplace = listText.Substring(locQuotes, locEndQuotes - locQuotes - 1)

                    tagEndDelim = InStr(listIndex, listText, "%>") + 1
                    listStartDelim = listIndex - 3
                    ' Test for a Match
                    If value.ToLower = AutoReplace.ToLower Or (AutoReplace = "AutoReplace" And Not value = "") Then
                        locQuotes = InStr(locEndQuotes + 1, listText, """")
                        locEndQuotes = InStr(locQuotes + 1, listText, """")
                        If AutoReplace = "AutoReplace" Then
                            listKey = value
                        Else
                            listKey = listText.Substring(locQuotes, locEndQuotes - locQuotes - 1)
                        End If
                        ' tagEndDelim is the 1-based index of the tag's ">". Used as a 0-based
                        ' bound, it makes the removal cover exactly "<%...%>".
                        listText = listText.Remove(listStartDelim, tagEndDelim - listStartDelim)
                        listText = listText.Insert(listStartDelim, listKey & ", ")
                        ReplaceBlank = True
                    Else
                        listText = listText.Remove(listStartDelim, tagEndDelim - listStartDelim)
                    End If
                End If
            Next

            ' The trailing ", " is removed and the last comma becomes " and", as in ProcessLists.
            If listText.Length > 0 Then
                ' Remove the last comma
                listText = listText.Substring(0, listText.Length - 2)
                listIndex = InStrRev(listText, ",")
                If listIndex <> 0 Then
                    listText = listText.Substring(0, listIndex - 1) & " and" & listText.Substring(listIndex, listText.Length - listIndex)
                End If
            End If
            ' Removes everything from <ListMT> through the end of the nine-character </ListMT>.
            reportText = reportText.Remove(startDelim - 1, listEndDelim + 9 - startDelim)
            If ReplaceBlank Then
                reportText = reportText.Insert(startDelim - 1, listText)
            Else
                reportText = reportText.Insert(startDelim - 1, "<%NoListItemsFound%>")
            End If
            startDelim = InStr(reportText, "<ListMT>")
        End While
        Return reportText
    End Function

    ''' <summary>
    ''' Replaces the last comma with " and", keeping the text around it: "a, b, c" becomes "a, b and
    ''' c". Text without commas, or empty text, comes back unchanged. The last comma anywhere
    ''' counts, including one inside an item.
    ''' </summary>
    Private Function ReplaceLastCommaWithAnd(ByVal s As String) As String
        If s.Length > 0 Then
            ' Replace the last comma
            Dim listIndex As Integer
            listIndex = InStrRev(s, ",")
            If listIndex <> 0 Then
                s = s.Substring(0, listIndex - 1) & " and" & s.Substring(listIndex, s.Length - listIndex)
            End If
        End If

        Return s

    End Function

    ''' <summary>
    ''' Does the same for the "!,!" markers of treatment sentences, then turns the remaining markers
    ''' into commas: "A!,! B!,! C" becomes "A, B and C".
    ''' </summary>
    Private Function ReplaceLastCommaWithAnd2(ByVal s As String) As String
        If s.Length > 0 Then
            ' Replace the last !,! separator
            Dim listIndex As Integer
            listIndex = InStrRev(s, "!,!")
            If listIndex <> 0 Then
                s = s.Substring(0, listIndex - 1) & " and" & s.Substring(listIndex + 2, s.Length - listIndex - 2)
            End If
        End If

        Return s.Replace("!,!", ",")

    End Function

    ''' <summary>
    ''' Picks one active text for a label and returns "" when the label has none.
    ''' </summary>
    Private Function GetRandomCustomText(ByVal VisitId As Integer, ByVal LabelId As Integer) As String
        Dim LibraryCmd As SqlCommand
        Dim LibraryReader As SqlDataReader
        Dim LibraryTempString As String
        Dim RandomNumber As Integer
        Dim myRandom As Random
        Dim TextList As ArrayList = New ArrayList

        LibraryTempString = "select label_desc from report_custom_label where label_id = " + LabelId.ToString() + " and active = 'Y'"
        ' Reports 5, 6, 7 and 30 use only custom text 1, except for label 5070, whose alternatives
        ' all stay available.
        If _rptId = 5 Or _rptId = 6 Or _rptId = 7 Or _rptId = 30 Then
            If Not LabelId = 5070 Then
                LibraryTempString += " and custom_txt_id = 1"
            End If

        End If

        Try
            Try
                LibraryCmd = New SqlCommand(LibraryTempString, gDBConnection5)
                LibraryReader = LibraryCmd.ExecuteReader()
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                MessageBox.Show(LibraryTempString)
            End Try
            While LibraryReader.Read()
                Try
                    'Fills arraylist with choices from the select statement
                    TextList.Add(LibraryReader.Item(0))
                Catch ex As Exception
                    Debug.WriteLine("Error occured during getting custom text " + ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("GetRandomCustomText => Exception ..!!!! " + ex.Message)
        Finally
            LibraryReader.Close()
            LibraryCmd.Dispose()
        End Try
        If TextList.Count > 0 Then
            If TextList.Count = 1 Then
                Return CStr(TextList(0))
            Else
                ' The seed VisitId + LabelId makes the same visit and label pick the same text on
                ' every run as long as rows come back in the same order, while other visits may
                ' get another text. Next(1, Count + 1) yields 1 to Count, so three texts give an
                ' index of 0 to 2.
                myRandom = New System.Random(VisitId + LabelId)
                RandomNumber = myRandom.Next(1, TextList.Count + 1)
                Return CStr(TextList(RandomNumber - 1))
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sets PriorVisitId to the lowest visit id among the patient's Initial-stage visits. It leaves
    ''' -1 when there is none (MIN returns null) or when the query fails.
    ''' </summary>
    Private Function GetPriorVisit(ByRef PriorVisitId As Integer, ByVal PatientId As Integer)
        Dim PriorVisitcmd As SqlCommand
        Dim PriorVisitReader As SqlDataReader
        Dim PriorVisitTempString As String
        Dim TextList As ArrayList = New ArrayList

        PriorVisitId = -1
        PriorVisitTempString = "select min(visit_id) from visits a, visit_type b where patient_id = " + PatientId.ToString() + " and a.visit_type_id = b.visit_type_id and b.visit_stage = 'Initial'"

        Try
            PriorVisitcmd = New SqlCommand(PriorVisitTempString, gDBConnection5)
            PriorVisitReader = PriorVisitcmd.ExecuteReader()
            PriorVisitReader.Read()
            If Not PriorVisitReader.IsDBNull(0) Then PriorVisitId = PriorVisitReader.GetInt32(0)
        Catch ex As Exception
            Debug.WriteLine("GetRandomCustomText => Exception ..!!!! " + ex.Message)
        Finally
            PriorVisitReader.Close()
            PriorVisitcmd.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when the prior table holds a non-empty value. A missing key yields Nothing
    ''' from the Hashtable, and Nothing &lt;&gt; "" is False in Visual Basic.
    ''' </summary>
    Private Function IsPriorValuePresent(ByVal entry As String) As Boolean
        Dim value As String
        value = CType(_hashTablePrior.Item(entry), String)
        If value <> "" Then

            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the current value, or the prior-visit value when GetPriorValue is set; a key missing
    ''' from the prior table gives Nothing.
    ''' </summary>
    Private Function GetExamValue(ByVal EntryKey As String, ByVal EntryValue As String, ByVal GetPriorValue As Boolean) As String

        If GetPriorValue = False Then
            Return EntryValue
        Else

            Return CType(_hashTablePrior.Item(EntryKey), String)
        End If

    End Function
    ''' <summary>
    ''' Each note column maps to a fixed screen_id, and any other column name falls through to
    ''' screen 0.
    ''' </summary>
    Private Function GetAdditionalNotesSql(ByVal column As String, ByVal visitId As Integer) As String
        'Builds the basic structure of the notes sql
        'then translates the column to its ScreenId

        Dim selNote As String
        selNote = "select note from phys_exam_additional_notes where visit_id = " + visitId.ToString() + " and screen_id = "

        If column = "hygiene" Then
            selNote = selNote + "1"
        ElseIf column = "communication" Then
            selNote = selNote + "2"
        ElseIf column = "sitting" Then
            selNote = selNote + "3"
        ElseIf column = "standing" Then
            selNote = selNote + "4"

        ElseIf column = "lifting" Then
            selNote = selNote + "39"
        ElseIf column = "ambulation" Then
            selNote = selNote + "40"
        ElseIf column = "travel" Then
            selNote = selNote + "41"
        ElseIf column = "hand" Then
            selNote = selNote + "42"
        ElseIf column = "sexual" Then
            selNote = selNote + "43"

        ElseIf column = "sleep" Then
            selNote = selNote + "44"
        ElseIf column = "social" Then
            selNote = selNote + "45"
        ElseIf column = "medication" Then
            selNote = selNote + "46"
        ElseIf column = "painintent" Then
            selNote = selNote + "47"
        ElseIf column = "painfreq" Then
            selNote = selNote + "48"

        ElseIf column = "vital" Then
            selNote = selNote + "7"
        ElseIf column = "mensuration" Then
            selNote = selNote + "8"
        ElseIf column = "posture" Then
            selNote = selNote + "9"
        ElseIf column = "romlumbar" Then
            selNote = selNote + "10"
        ElseIf column = "romdorsal" Then
            selNote = selNote + "36"
        ElseIf column = "romcervical" Then
            selNote = selNote + "11"
        ElseIf column = "romknee" Then
            selNote = selNote + "12"
        ElseIf column = "romelbow" Then
            selNote = selNote + "13"
        ElseIf column = "romhip" Then
            selNote = selNote + "14"
        ElseIf column = "romshoulder" Then
            selNote = selNote + "15"
        ElseIf column = "romankle" Then
            selNote = selNote + "16"
        ElseIf column = "romwrist" Then
            selNote = selNote + "17"
        ElseIf column = "neuroreflex" Then
            selNote = selNote + "18"
        ElseIf column = "neurocranial" Then
            selNote = selNote + "19"
        ElseIf column = "neurodermatomes" Then
            selNote = selNote + "20"
        ElseIf column = "neurocerebellar" Then
            selNote = selNote + "22"
        ElseIf column = "orthohead" Then
            selNote = selNote + "23"
        ElseIf column = "orthocervical" Then
            selNote = selNote + "24"
        ElseIf column = "orthoshoulder" Then
            selNote = selNote + "25"
        ElseIf column = "orthoelbow" Then
            selNote = selNote + "26"
        ElseIf column = "orthowrist" Then
            selNote = selNote + "27"
        ElseIf column = "orthothoracic" Then
            selNote = selNote + "28"
        ElseIf column = "orthothoracicmain" Then
            selNote = selNote + "29"
        ElseIf column = "lumbartest" Then
            selNote = selNote + "30"
        ElseIf column = "sacroilliac" Then
            selNote = selNote + "31"
        ElseIf column = "knee" Then
            selNote = selNote + "32"
        ElseIf column = "foot" Then
            selNote = selNote + "49"
        ElseIf column = "uemuscletest" Then
            selNote = selNote + "33"
        ElseIf column = "lemuscletest" Then
            selNote = selNote + "34"
        ElseIf column = "cervicalspine" Then
            selNote = selNote + "35"
        ElseIf column = "pulses" Then
            selNote = selNote + "38"
        ElseIf column = "diagnosis" Then
            selNote = selNote + "94"
        ElseIf column = "plan" Then
            selNote = selNote + "73"
        ElseIf column = "charges" Then
            selNote = selNote + "90"
        Else
            selNote = selNote + "0"

        End If

        Return selNote
    End Function

    ''' <summary>
    ''' Builds one treatment phrase and leaves out empty parts. ("Ultrasound", "3", "week", "10",
    ''' "4", "week") gives "Ultrasound 3x per week for 10 minutes/duration of 4 weeks". A frequency
    ''' of "as needed" or "on a PRN basis" is added without "per", a duration of "1" stays singular,
    ''' and a duration without a span is ignored.
    ''' </summary>
    Private Function FormatSelectedTreatment(ByVal Treatment As String, ByVal Count As String, ByVal Freq As String, ByVal Time As String, ByVal Duration As String, ByVal DurationSpan As String) As String
        Dim resultText As String = Treatment

        If Not Count = "" Then
            resultText = resultText + " " + Count + "x"
        End If
        If Not Freq = "" Then
            If Freq = "on a PRN basis" Or Freq = "as needed" Then
                resultText = resultText + " " + Freq
            Else
                resultText = resultText + " per " + Freq
            End If
        End If
        If Not Time = "" Then
            resultText = resultText + " for " + Time + " minutes"
        End If
        If Not Duration = "" Then
            If Not DurationSpan = "" Then
                If Duration = "1" Then
                    resultText = resultText + "/duration of 1 " + DurationSpan
                Else
                    resultText = resultText + "/duration of " + Duration + " " + DurationSpan + "s"
                End If
            End If
        End If

        Return resultText

    End Function

    ''' <summary>
    ''' Name and address give "Name and they are located at Address."; a name alone gives "Name.";
    ''' without a name the result is just ".".
    ''' </summary>
    Public Function MakeSenFamDocInfo(ByVal dName As String, ByVal dAddress As String, ByVal dLVD As String, ByVal dLED As String) As String
        Dim resultText As String
        If Not dName = "" And Not dAddress = "" Then
            resultText = resultText + dName + " and they are located at " + dAddress
        ElseIf Not dName = "" Then
            resultText = resultText + dName
        End If
        resultText = resultText + "."

        Return resultText
    End Function

    ''' <summary>
    ''' Same pattern as MakeSenFamDocInfo, with "who is located at" joining name and address.
    ''' </summary>
    Private Function MakeSenFamChiroInfo(ByVal cName As String, ByVal cAddress As String, ByVal cLVD As String, ByVal cLED As String) As String
        Dim resultText As String
        If Not cName = "" And Not cAddress = "" Then
            resultText = resultText + cName + " who is located at " + cAddress
        ElseIf Not cName = "" Then
            resultText = resultText + cName
        End If
        resultText = resultText + "."

        Return resultText
    End Function

    ''' <summary>
    ''' In Visual Basic an empty string equals Nothing, so these tests mean non-empty. A reason and
    ''' a date give "R and it took place on D."; a reason only gives "R."; a date only gives "Date
    ''' the surgery took place was  D."; neither gives ".".
    ''' </summary>
    Private Function MakeSenFamSurgInfo(ByVal SurgDOS As String, ByVal SurgRFS As String) As String
        Dim resultText As String
        If Not SurgRFS = Nothing And Not SurgDOS = Nothing Then
            resultText = resultText + SurgRFS + " and it took place on " + SurgDOS

        Else
            If Not SurgRFS = Nothing Then
                resultText = resultText + SurgRFS

            ElseIf Not SurgDOS = Nothing Then
                resultText = resultText + "Date the surgery took place was  " + SurgDOS

            End If
        End If

        resultText = resultText + "."
        Return resultText
    End Function

    ''' <summary>
    ''' Builds the predicate for the patient's sleep and weight changes, leaving out empty parts.
    ''' ("2", "", "5") gives "is loosing 2 hr/s of sleep per night and gained 5 lbs", and ("", "10",
    ''' "") gives "has lost 10 lbs". With all parts empty the result stays unset, which later string
    ''' comparisons treat as empty.
    ''' </summary>
    Private Function MakeSenGainAndLoss(ByVal LostSleep As String, ByVal LostWeight As String, ByVal GainWeight As String) As String
        Dim resultText As String
        If Not LostSleep = Nothing Then
            If Not LostWeight = Nothing Then
                If Not GainWeight = Nothing Then
                    resultText = resultText + "is loosing " + LostSleep + " hr/s of sleep per night, lost " + LostWeight + " lbs and gained " + GainWeight + " lbs"
                Else
                    resultText = resultText + "is loosing " + LostSleep + " hr/s of sleep per night and lost " + LostWeight + " lbs"
                End If
            Else
                If Not GainWeight = Nothing Then
                    resultText = resultText + "is loosing " + LostSleep + " hr/s of sleep per night and gained " + GainWeight + " lbs"
                Else
                    resultText = resultText + "is loosing " + LostSleep + " hr/s of sleep per night"
                End If
            End If
        Else
            If Not LostWeight = Nothing Then
                If Not GainWeight = Nothing Then
                    resultText = resultText + "has lost " + LostWeight + " lbs and gained " + GainWeight + " lbs"
                Else
                    resultText = resultText + "has lost " + LostWeight + " lbs"
                End If
            Else
                If Not GainWeight = Nothing Then
                    resultText = resultText + "has gained " + GainWeight + " lbs"
                Else
                End If
            End If
        End If
        Return resultText
    End Function

    ''' <summary>
    ''' Expands &lt;S&gt;&lt;%complaints%&gt;&lt;/S&gt; (bSOAP False) or
    ''' &lt;S&gt;&lt;%SOAPcomplaints%&gt;&lt;/S&gt; (bSOAP True) into one template block per
    ''' complaint. For each complaint it adds keys such as complaints0.complaint to _hashTable,
    ''' loads that complaint's text, and replaces every "?" with the complaint index, so that
    ''' &lt;%complaints?.onset%&gt; points at that complaint. Without complaints the text comes back
    ''' unchanged, and the leftover tag later drops its sentence.
    ''' </summary>
    Private Function ProcessComplaints(ByVal reportText As String, ByVal bSOAP As Boolean) As String
        Dim bDetailAdded As ArrayList
        Dim TempComplaintString As String
        Dim listSOAPPrintString As String
        Dim SOAPSentence As String
        Dim tempSentenceSOAPString As String
        Dim Counter As Integer
        Dim StartMarker As Integer
        Dim EndMarker As Integer
        Dim SOAPTagString As String = ""
        Dim SOAPTitle As String
        Dim NewCondSOAPListString As String

        SOAPSentence = ""
        SOAPTitle = "<%complaints?.quality1%><%complaints?.quality_comments%><%complaints?.timing1%><%complaints?.timing_comments%><%complaints?.radiating1%><%complaints?.radiating_comments%><%complaints?.pallative1%><%complaints?.provocative1%><%complaints?.pallative_comments%><%complaints?.provocative_comments%><%complaints?.sideeffects1%><%complaints?.side_effects_comments%>"
        bDetailAdded = New ArrayList
        If PatientComplaints.Count = 0 Then
            ProcessComplaints = reportText
            Exit Function
        End If


        For Counter = 0 To PatientComplaints.Count - 1
            bDetailAdded.Add(False)
            PatientComplaint = CType(PatientComplaints.Item(Counter), structPatientCompliants)
            ' In SOAP mode, complaints flagged as new conditions get no keys here, so their detail
            ' and name tags resolve only if those keys already exist.
            If bSOAP = False Or (bSOAP = True And Not PatientComplaint.NewCondition = "Y") Then
                AddComplaintsToHashTable(PatientComplaint, Counter, "complaints", bDetailAdded)
            End If

            If bSOAP Then
                ' The complaint id takes the place of the visit id in the random seed, so each
                ' complaint can get a different variant of label 100370 or 5070.
                TempComplaintString = GetRandomCustomText(PatientComplaint.ComplaintId, 100370)

            Else
                TempComplaintString = GetRandomCustomText(PatientComplaint.ComplaintId, 5070)
            End If
            ' Every "?" becomes the index, so a literal question mark in the template text is
            ' replaced as well.
            TempComplaintString = TempComplaintString.Replace("?", Counter.ToString)
            If bSOAP Then
                ' In SOAP text, the part after <%StartMarker%> is kept once, from the first
                ' complaint that has both markers, as the heading sentence. Each complaint's text
                ' is then cut up to just past the end marker.
                StartMarker = InStr(TempComplaintString, "<%StartMarker%>")
                EndMarker = InStr(TempComplaintString, "<%EndMarker%>")
                If StartMarker > 0 And EndMarker > 0 Then
                    If SOAPTagString = "" Then
                        SOAPTagString = TempComplaintString.Substring(StartMarker + 14, EndMarker - 19)
                    End If
                    TempComplaintString = TempComplaintString.Remove(0, EndMarker + 16)
                End If

                ' Every complaint's detail tags are collected for the heading's <Exists> guard, so
                ' the heading sentence is dropped when no complaint has any detail value.
                listSOAPPrintString = SOAPTitle
                listSOAPPrintString = listSOAPPrintString.Replace("?", Counter.ToString)
                NewCondSOAPListString += listSOAPPrintString
            End If

            If bSOAP Then
                ' Each complaint becomes a bullet sentence "\par * <Complaint> -", guarded by that
                ' complaint's own detail tags and followed by its template text.
                SOAPSentence = "<Exists>" & SOAPTitle & "</Exists>" & "<%complaints?.complaint PC%> -</S>"
                SOAPSentence = SOAPSentence.Replace("?", Counter.ToString)
                If tempSentenceSOAPString = "" Then
                    tempSentenceSOAPString = "<S>" & "\par * " & SOAPSentence & TempComplaintString
                Else
                    If CType(bDetailAdded.Item(Counter - 1), Boolean) = True Then
                        tempSentenceSOAPString = tempSentenceSOAPString & "<S>" & "\par * " & SOAPSentence & TempComplaintString
                    Else
                        tempSentenceSOAPString = tempSentenceSOAPString & "<S>" & "\par * " & SOAPSentence & TempComplaintString
                    End If
                End If
            Else
                If tempSentenceSOAPString = "" Then
                    tempSentenceSOAPString = TempComplaintString
                Else
                    tempSentenceSOAPString = tempSentenceSOAPString & vbNewLine & TempComplaintString
                End If
            End If
        Next


        If bSOAP Then
            ' The heading sentence and the bullet sentences replace the placeholder; the non-SOAP
            ' form joins the complaint texts with line breaks.
            ProcessComplaints = Replace(reportText, "<S><%SOAPcomplaints%></S>", "<S><Exists>" & NewCondSOAPListString & "</Exists>" & SOAPTagString & "</S>" & tempSentenceSOAPString)
        Else
            ProcessComplaints = Replace(reportText, "<S><%complaints%></S>", tempSentenceSOAPString)
        End If

    End Function

    ''' <summary>
    ''' Adds one complaint's keys, named Tag + index + field (e.g. complaints0.onset), to
    ''' _hashTable. SOAPDetails(Count) is set when any comment or option list is present.
    ''' Hashtable.Add raises an exception for an existing key, so each Tag/index pair can be added
    ''' only once per table load.
    ''' </summary>
    Private Sub AddComplaintsToHashTable(ByVal Complaint As structPatientCompliants, ByVal Count As Integer, ByVal Tag As String, ByRef SOAPDetails As ArrayList)
        Dim tempComplaint As String = ""
        ' A DateTime left at its default has year 1, so Onset counts as set only when its year
        ' differs. Otherwise the at-accident or after-accident text is used, in lower case.
        If Complaint.Onset.Year <> 1 Then
            tempComplaint = "on " + Complaint.Onset.ToShortDateString
        ElseIf Not Complaint.OnsetAtAccident = "" Then
            tempComplaint = Complaint.OnsetAtAccident.ToLower
        ElseIf Not Complaint.OnsetAfterAccident = "" Then
            tempComplaint = Complaint.OnsetAfterAccident.ToLower
        End If

        ' The complaint area is stored in lower case; SOAP bullets pass it through the PC code, so
        ' "lower back" prints as "Lower Back".
        _hashTable.Add(Tag + Count.ToString + ".complaint", CType(Complaint.Print1ComplaintArea.ToLower, String))
        ' A negative image area id is stored as "26".
        If Complaint.ImageAreaId < 0 Then
            _hashTable.Add(Tag + Count.ToString + ".ImageAreaId", "26")
        Else
            _hashTable.Add(Tag + Count.ToString + ".ImageAreaId", CType(Complaint.ImageAreaId.ToString, String))
        End If
        _hashTable.Add(Tag + Count.ToString + ".pain_type", CType(Complaint.PainType.ToLower, String))
        ' Titles are numbered from 1: index 0 with area Neck gives "1. Neck".
        _hashTable.Add(Tag + Count.ToString + ".title", (Count + 1).ToString + ". " + CType(Complaint.ComplaintOriginalArea, String))
        If tempComplaint = "" Then
            _hashTable.Add(Tag + Count.ToString + ".onset", "")
        Else
            _hashTable.Add(Tag + Count.ToString + ".onset", CType(tempComplaint, String))
        End If
        _hashTable.Add(Tag + Count.ToString + ".onset_comments", CType(Complaint.OnsetComment, String))
        _hashTable.Add(Tag + Count.ToString + ".frequency", CType(Complaint.Frequency, String))
        _hashTable.Add(Tag + Count.ToString + ".quality_comments", CType(Complaint.QualityComment, String))
        _hashTable.Add(Tag + Count.ToString + ".severity", CType(Complaint.Severity, String))
        _hashTable.Add(Tag + Count.ToString + ".pain_level", CType(Complaint.PainLevel, String))
        _hashTable.Add(Tag + Count.ToString + ".timing_comments", CType(Complaint.TimingComment, String))
        _hashTable.Add(Tag + Count.ToString + ".radiating_comments", CType(Complaint.RadiatingComment, String))
        _hashTable.Add(Tag + Count.ToString + ".pallative_comments", CType(Complaint.PallativeComment, String))
        _hashTable.Add(Tag + Count.ToString + ".provocative_comments", CType(Complaint.ProvocativeComment, String))
        _hashTable.Add(Tag + Count.ToString + ".side_effects_comments", CType(Complaint.SideEffectsComment, String))

        If Not Complaint.QualityComment = "" Or Not Complaint.TimingComment = "" Or Not Complaint.RadiatingComment = "" _
            Or Not Complaint.PallativeComment = "" Or Not Complaint.ProvocativeComment = "" Or Not Complaint.SideEffectsComment = "" Then
            SOAPDetails.Item(Count) = True
        End If

        ' Option lists with entries store their three print forms with the last comma turned into
        ' " and". Empty lists store "", so the tags exist and count as empty.
        If Not Complaint.QualityList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".quality1", CType(ReplaceLastCommaWithAnd(Complaint.QualityPrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".quality2", CType(ReplaceLastCommaWithAnd(Complaint.QualityPrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".quality3", CType(ReplaceLastCommaWithAnd(Complaint.QualityPrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".quality1", "")
            _hashTable.Add(Tag + Count.ToString + ".quality2", "")
            _hashTable.Add(Tag + Count.ToString + ".quality3", "")
        End If
        If Not Complaint.TimingList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".timing1", CType(ReplaceLastCommaWithAnd(Complaint.TimingPrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".timing2", CType(ReplaceLastCommaWithAnd(Complaint.TimingPrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".timing3", CType(ReplaceLastCommaWithAnd(Complaint.TimingPrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".timing1", "")
            _hashTable.Add(Tag + Count.ToString + ".timing2", "")
            _hashTable.Add(Tag + Count.ToString + ".timing3", "")
        End If
        If Not Complaint.RadiatingList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".radiating1", CType(ReplaceLastCommaWithAnd(Complaint.RadiatingPrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".radiating2", CType(ReplaceLastCommaWithAnd(Complaint.RadiatingPrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".radiating3", CType(ReplaceLastCommaWithAnd(Complaint.RadiatingPrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".radiating1", "")
            _hashTable.Add(Tag + Count.ToString + ".radiating2", "")
            _hashTable.Add(Tag + Count.ToString + ".radiating3", "")
        End If
        If Not Complaint.PallativeList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".pallative1", CType(ReplaceLastCommaWithAnd(Complaint.PallativePrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".pallative2", CType(ReplaceLastCommaWithAnd(Complaint.PallativePrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".pallative3", CType(ReplaceLastCommaWithAnd(Complaint.PallativePrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".pallative1", "")
            _hashTable.Add(Tag + Count.ToString + ".pallative2", "")
            _hashTable.Add(Tag + Count.ToString + ".pallative3", "")
        End If
        If Not Complaint.ProvocativeList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".provocative1", CType(ReplaceLastCommaWithAnd(Complaint.ProvocativePrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".provocative2", CType(ReplaceLastCommaWithAnd(Complaint.ProvocativePrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".provocative3", CType(ReplaceLastCommaWithAnd(Complaint.ProvocativePrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".provocative1", "")
            _hashTable.Add(Tag + Count.ToString + ".provocative2", "")
            _hashTable.Add(Tag + Count.ToString + ".provocative3", "")
        End If
        If Not Complaint.SideEffectsList = "" Then
            SOAPDetails.Item(Count) = True
            _hashTable.Add(Tag + Count.ToString + ".sideeffects1", CType(ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint1), String))
            _hashTable.Add(Tag + Count.ToString + ".sideeffects2", CType(ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint2), String))
            _hashTable.Add(Tag + Count.ToString + ".sideeffects3", CType(ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint3), String))
        Else
            _hashTable.Add(Tag + Count.ToString + ".sideeffects1", "")
            _hashTable.Add(Tag + Count.ToString + ".sideeffects2", "")
            _hashTable.Add(Tag + Count.ToString + ".sideeffects3", "")
        End If
    End Sub

    ''' <summary>
    ''' Reads the visit's complaint specifics. Only the first row supplies description, location and
    ''' severity, while every row adds its option description to complaintAll, and with more than
    ''' one row the last comma becomes " and".
    ''' </summary>
    Private Function GetComplaints(ByVal HeaderOption As Integer, ByVal VisitId As Integer) As String
        Dim patComplaintCmd As SqlCommand
        Dim patComplaintRdr As SqlDataReader
        Dim patComplaintSelect As String
        Dim patComplaintCount As Integer
        Dim complaintAll As String
        Dim location As String
        Dim patComplaintDescript As String
        Dim severity As String
        Dim patComplaint As ArrayList = New ArrayList
        Dim patComplaintSocket As ArrayList

        Dim tempComplaint As String

        patComplaintSocket = New ArrayList
        patComplaintSocket = PatientComplaintsPopulate(VisitId)

        patComplaintSelect = "select b.description, location,severity,d.description" & _
                                " from patient_complaints a, image_areas b, patient_complaints_detail c, image_option_types d" & _
                                " where a.visit_id = " & VisitId.ToString & _
                                " and a.image_area_id = b.image_area_id" & _
                                " and a.complaint_id = c.complaint_id" & _
                                " and c.option_type_id = d.option_type_id" & _
                                " and d.option_type = 'Specifics'"
        Try
            patComplaintCmd = New SqlCommand(patComplaintSelect, gDBConnection5)
            patComplaintRdr = patComplaintCmd.ExecuteReader()

            While patComplaintRdr.Read()
                If patComplaintCount = 0 Then
                    patComplaintDescript = patComplaintRdr.GetString(0)
                    location = sNullToEmpty(patComplaintRdr.Item(1))
                    severity = sNullToEmpty(patComplaintRdr.Item(2))
                    complaintAll = sNullToEmpty(patComplaintRdr.Item(3))
                Else
                    complaintAll = complaintAll & ", " & sNullToEmpty(patComplaintRdr.Item(3))
                End If
                patComplaintCount = patComplaintCount + 1
            End While

            If patComplaintCount > 1 Then
                complaintAll = ReplaceLastCommaWithAnd(complaintAll)
            End If

        Catch ex As Exception
            Debug.WriteLine("GetComplaintHeader => Exception ..!!!! " + ex.Message)
        Finally
            patComplaintRdr.Close()
            patComplaintCmd.Dispose()
        End Try

        Return tempComplaint
    End Function
    ''' <summary>
    ''' Summarises PatientComplaints into table keys: comma lists of areas feeling better, the same
    ''' or worse today (complaints.better/same/worse), plus assessment lists and pain ratings with "
    ''' and" before the last item. Complaints flagged as new conditions also get their own
    ''' newcomplaint keys and text in PatientNewConditions. Keys other than better/same/worse are
    ''' added only when their list is non-empty, so a tag for an empty list stays unresolved and
    ''' drops its sentence.
    ''' </summary>
    Private Sub BuildBetterSameWorse()
        Dim bcPainLevel As String
        Dim bAssessment As String = "" 'Better
        Dim sAssessment As String = "" 'Same
        Dim wAssessment As String = "" 'Worse
        Dim bDetailAdded As ArrayList
        Dim bState As String = "" 'Better
        Dim bsState As String = "" 'Same
        Dim wState As String = "" 'Worse
        Dim Counter As Integer
        Dim nBodyPartsWCS As String = ""
        Dim nWhatConditionsAreIs As String = ""
        Dim nNewConditionsWithTags As String = ""
        Dim tempcounter As String = ""
        Dim nConditionWPain As String = ""

        bDetailAdded = New ArrayList
        PatientNewConditions = ""
        For Counter = 0 To PatientComplaints.Count - 1
            PatientComplaint = CType(PatientComplaints.Item(Counter), structPatientCompliants)
            bDetailAdded.Add(False)
            ' Areas are lowercased, and a FeelingToday other than Better, Same or Worse puts the
            ' complaint in no list.
            If PatientComplaint.FeelingToday = "Better" Then
                If bState = "" Then
                    bState = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    bState = bState + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            ElseIf PatientComplaint.FeelingToday = "Same" Then
                If bsState = "" Then
                    bsState = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    bsState = bsState + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            ElseIf PatientComplaint.FeelingToday = "Worse" Then
                If wState = "" Then
                    wState = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    wState = wState + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            End If

            If PatientComplaint.AssessmentToday = "Better" Then
                If bAssessment = "" Then
                    bAssessment = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    bAssessment = bAssessment + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            ElseIf PatientComplaint.AssessmentToday = "Same" Then
                If sAssessment = "" Then
                    sAssessment = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    sAssessment = sAssessment + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            ElseIf PatientComplaint.AssessmentToday = "Worse" Then
                If wAssessment = "" Then
                    wAssessment = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    wAssessment = wAssessment + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            End If

            ' Set list of pain ratings by body part for existing conditions
            If PatientComplaint.PainLevel <> "" And PatientComplaint.NewCondition <> "Y" Then
                ' "8" takes "an", as in "lower back as an 8"; other levels read like "neck as a
                ' 5". New conditions are left out of the ratings.
                If PatientComplaint.PainLevel = "8" Then
                    bcPainLevel = "an "
                Else
                    bcPainLevel = "a "
                End If

                If nConditionWPain = "" Then
                    nConditionWPain = PatientComplaint.ComplaintOriginalArea.ToLower & " as " & bcPainLevel & PatientComplaint.PainLevel
                Else
                    nConditionWPain = nConditionWPain & ", " & PatientComplaint.ComplaintOriginalArea.ToLower & " as " & bcPainLevel & PatientComplaint.PainLevel
                End If
            End If

            ' Set list for new conditions
            If PatientComplaint.NewCondition = "Y" Then
                ' nWhatConditionsAreIs ends as "condition" for one new condition and "conditions"
                ' for more than one.
                If nBodyPartsWCS = "" Then
                    nBodyPartsWCS = PatientComplaint.ComplaintOriginalArea.ToLower
                    nWhatConditionsAreIs = "condition"
                Else
                    nBodyPartsWCS = nBodyPartsWCS + ", " + PatientComplaint.ComplaintOriginalArea.ToLower
                    nWhatConditionsAreIs = "conditions"
                End If
                AddComplaintsToHashTable(PatientComplaint, Counter, "newcomplaint", bDetailAdded)
                tempcounter = GetRandomCustomText(PatientComplaint.ComplaintId, 5070)
                ' Each new condition reuses the complaint template (label 5070) with its title
                ' sentence removed, and the "complaints?" prefix is renamed to newcomplaint plus
                ' the complaint's index, matching the keys just added.
                tempcounter = Replace(tempcounter, "<S><%complaints?.title%></S>" & vbLf, "")
                tempcounter = Replace(tempcounter, "complaints?", "newcomplaint" + Counter.ToString)
                ' A second, case-insensitive pass catches "complaints?" in other letter cases left
                ' after the exact-case replacement.
                tempcounter = Replace(tempcounter, "complaints?", "newcomplaint", 1, -1, CompareMethod.Text)
                nNewConditionsWithTags += tempcounter
            End If
        Next
        ' These three keys hold plain comma lists without " and" and are always added, even when
        ' empty.
        _hashTable.Add("complaints.better", CType(bState, String))
        _hashTable.Add("complaints.same", CType(bsState, String))
        _hashTable.Add("complaints.worse", CType(wState, String))

        If nConditionWPain <> "" Then
            _hashTable.Add("complaints.pain_ratings", CType(ReplaceLastCommaWithAnd(nConditionWPain), String))
        End If
        If bAssessment <> "" Then
            _hashTable.Add("complaints.assessment_better", CType(ReplaceLastCommaWithAnd(bAssessment), String))
        End If
        If sAssessment <> "" Then
            _hashTable.Add("complaints.assessment_same", CType(ReplaceLastCommaWithAnd(sAssessment), String))
        End If
        If wAssessment <> "" Then
            _hashTable.Add("complaints.assessment_worse", CType(ReplaceLastCommaWithAnd(wAssessment), String))
        End If

        If nBodyPartsWCS <> "" Then
            _hashTable.Add("complaints.new_conditions", ReplaceLastCommaWithAnd(nBodyPartsWCS))
            _hashTable.Add("complaints.new_condition_sing_plur", ReplaceLastCommaWithAnd(nWhatConditionsAreIs))
            PatientNewConditions = nNewConditionsWithTags
        End If

    End Sub

    ''' <summary>
    ''' Adds the working value of each rom_config row to _hashTable: ids 2 to 9 under "ROMDefaulta"
    ''' + id and ids 10 to 87 under "ROMDefault" + id, while id 1 and any other id are skipped. A
    ''' repeated id raises a duplicate-key exception, which ends the read with the values added so
    ''' far.
    ''' </summary>
    Private Sub LoadROMNormalValues()
        Dim tmpXvarCmd As SqlCommand
        Dim tmpXvarRdr As SqlDataReader
        Dim tmpXvarSelect As String
        Dim XRayId As Integer
        Dim XRayValue As String


        tmpXvarSelect = "select rom_config_id, working_value from rom_config"
        Try
            tmpXvarCmd = New SqlCommand(tmpXvarSelect, gDBConnection5)
            tmpXvarRdr = tmpXvarCmd.ExecuteReader()
            While tmpXvarRdr.Read()
                XRayId = tmpXvarRdr.GetInt32(0)
                XRayValue = tmpXvarRdr.GetString(1)
                If (XRayId = 1) Then
                ElseIf (XRayId = 2) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 3) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 4) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 5) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 6) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 7) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 8) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 9) Then
                    _hashTable.Add("ROMDefaulta" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 10) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 11) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 12) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 13) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 14) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 15) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 16) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 17) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 18) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 19) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 20) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 21) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 22) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 23) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 24) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 25) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 26) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 27) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 28) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 29) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 30) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 31) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 32) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 33) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 34) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 35) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 36) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 37) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 38) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 39) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 40) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 41) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 42) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 43) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 44) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 45) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 46) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 47) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 48) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 49) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 50) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 51) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 52) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 53) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 54) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 55) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 56) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 57) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 58) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 59) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 60) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 61) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 62) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 63) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 64) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 65) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 66) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 67) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 68) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 69) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 70) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 71) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 72) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 73) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 74) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 75) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 76) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 77) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 78) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 79) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 80) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 81) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 82) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 83) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 84) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 85) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 86) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                ElseIf (XRayId = 87) Then
                    _hashTable.Add("ROMDefault" & XRayId.ToString, CType(XRayValue, String))
                End If
            End While
        Catch ex As Exception
            Debug.WriteLine("GetComplaintHeader => Exception ..!!!! " + ex.Message)
        Finally
            tmpXvarRdr.Close()
            tmpXvarCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Generates one section or sub-section of a report and stores its RTF in visit_output,
    ''' updating the visit's row when one exists and inserting a row otherwise. SectId 1 to 5
    ''' selects subjective, objective, assessment, plan or today's treatment text. An insert leaves
    ''' the other four columns null and starts row_version at 1; an update raises row_version by
    ''' one.
    ''' </summary>
    Public Sub SaveReportPart(ByVal VisitId As Integer, ByVal PatientId As Integer, ByVal RptId As Integer, ByVal SectId As Integer, ByVal SubSectId As Integer)
        Dim RptOptions As ReportOptions = New ReportOptions
        Dim ReportHeader As ReportHeaderInfo = New ReportHeaderInfo
        Dim sb As StringBuilder = New StringBuilder
        Dim sbCmd As SqlCommand
        Dim ReportBody As String = ""
        Dim SaveSql As String
        getReport(RptId, "", PatientId, VisitId, ReportHeader, sb, RptOptions, SectId, SubSectId)
        ReportBody = sb.ToString()

        SaveSql = "if exists(select 1 from visit_output where visit_id = " + VisitId.ToString() + ") begin update visit_output set row_version = row_version + 1, update_dt = getdate(), "
        If RptId = 8 Then
            ' Report 8 keeps only what follows the last \par: "x\pary\parz" becomes "z". A \par at
            ' position 0 leaves the text untouched.
            If ReportBody.LastIndexOf("\par") > 0 Then
                ReportBody = ReportBody.Remove(0, ReportBody.LastIndexOf("\par") + 4)
            End If
        End If
        If SectId = 1 Then
            SaveSql = SaveSql + " subjective_text = '"
        ElseIf SectId = 2 Then
            SaveSql = SaveSql + " objective_text = '"
        ElseIf SectId = 3 Then
            SaveSql = SaveSql + " assessment_text = '"
        ElseIf SectId = 4 Then
            SaveSql = SaveSql + " plan_text = '"
        ElseIf SectId = 5 Then
            SaveSql = SaveSql + " today_treatment_text = '"
        End If
        SaveSql = SaveSql + FixQuotesForSql(ReportBody) + "' where visit_id = " + VisitId.ToString() + " end else begin "
        SaveSql = SaveSql + "insert into visit_output (visit_id, patient_id, subjective_text, objective_text, assessment_text, plan_text, today_treatment_text, row_version, create_dt) values ("
        SaveSql = SaveSql + VisitId.ToString() + ", " + PatientId.ToString() + ", "
        If SectId = 1 Then
            SaveSql = SaveSql + "'" + FixQuotesForSql(ReportBody) + "', "
        Else
            SaveSql = SaveSql + "null, "
        End If
        If SectId = 2 Then
            SaveSql = SaveSql + "'" + FixQuotesForSql(ReportBody) + "', "
        Else
            SaveSql = SaveSql + "null, "
        End If
        If SectId = 3 Then
            SaveSql = SaveSql + "'" + FixQuotesForSql(ReportBody) + "', "
        Else
            SaveSql = SaveSql + "null, "
        End If
        If SectId = 4 Then
            SaveSql = SaveSql + "'" + FixQuotesForSql(ReportBody) + "', "
        Else
            SaveSql = SaveSql + "null, "
        End If
        If SectId = 5 Then
            SaveSql = SaveSql + "'" + FixQuotesForSql(ReportBody) + "', "
        Else
            SaveSql = SaveSql + "null, "
        End If
        SaveSql = SaveSql + "1, getdate()) end"
        Try
            ' getReport closed gDBConnection3 in its Finally, so it is reopened here and closed
            ' again afterwards.
            If gDBConnection3.State = ConnectionState.Closed Then gDBConnection3.Open()
            sbCmd = New SqlCommand(SaveSql, gDBConnection3)
            sbCmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            If gDBConnection3.State = ConnectionState.Open Then gDBConnection3.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Lists the visit's subluxation areas in seq_no order as one phrase. cervical, thoracic,
    ''' lumbar and sacro restrict area ids to 1-8, 9-20, 21-25 and 26-27 and prefix the whole phrase
    ''' with "at " ("in the " for sacro). "all" takes every area and prefixes the parts itself,
    ''' while any other name takes every area with "at ". Areas A and B found for cervical give "at
    ''' A and B", and nothing found gives "".
    ''' </summary>
    Private Function BuildSubluxation(ByVal VisitId As Integer, ByVal ColumnName As String) As String
        Dim SubLuxCmd As SqlCommand
        Dim SubluxReader As SqlDataReader
        Dim resultText As String = ""
        Dim bFound As Boolean = False
        Dim bComma As Boolean = False
        Dim AtOrInString As String = "at "
        Dim SubluxString As String = "select b.area, a.description, a.subluxation_area_id from phys_exam_subluxation a, subluxation_areas b where a.visit_id = " & VisitId.ToString & " and a.subluxation_area_id = b.subluxation_area_id "
        If ColumnName = "cervical" Then
            SubluxString = SubluxString & " and a.subluxation_area_id between 1 and 8 order by seq_no"
        ElseIf ColumnName = "thoracic" Then
            SubluxString = SubluxString & " and a.subluxation_area_id between 9 and 20 order by seq_no"
        ElseIf ColumnName = "lumbar" Then
            SubluxString = SubluxString & " and a.subluxation_area_id between 21 and 25 order by seq_no"
        ElseIf ColumnName = "sacro" Then
            SubluxString = SubluxString & " and a.subluxation_area_id between 26 and 27 order by seq_no"
            AtOrInString = "in the "
        Else
            SubluxString = SubluxString & " order by seq_no"
        End If
        Try
            SubLuxCmd = New SqlCommand(SubluxString, gDBConnection5)
            SubluxReader = SubLuxCmd.ExecuteReader()
            While SubluxReader.Read()
                bFound = True
                If resultText = "" Then
                    resultText = SubluxReader.GetString(0)
                    ' For "all", ids below 26 start the phrase with "at " and 26 or 27 with "in
                    ' the "; a later 26 or 27 is added as ", in the <area>".
                    If ColumnName = "all" Then
                        If SubluxReader.GetInt32(2) < 26 Then
                            resultText = "at " + resultText
                        Else
                            resultText = "in the " + resultText
                        End If
                    End If
                Else
                    If ColumnName = "all" And (SubluxReader.GetInt32(2) = 26 Or SubluxReader.GetInt32(2) = 27) Then
                        resultText = resultText + ", in the " + SubluxReader.GetString(0)
                    Else
                        resultText = resultText + ", " + SubluxReader.GetString(0)
                    End If
                    bComma = True
                End If
                ' With detail printing on, a non-null description follows its area in parentheses,
                ' as in "A (detail)".
                If Me.PrintSubluxDetails Then
                    If Not SubluxReader.IsDBNull(1) Then
                        resultText = resultText + " (" + SubluxReader.GetString(1) + ")"
                    End If
                End If
            End While
            SubluxReader.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' Only with two or more areas is the last comma turned into " and"; when a detail contains
        ' a comma and comes last, that comma takes its place.
        If bComma Then
            resultText = ReplaceLastCommaWithAnd(resultText)
        End If
        If Not ColumnName = "all" Then
            If bFound Then
                resultText = AtOrInString + resultText
            End If
        End If

        Return resultText
    End Function
End Class
