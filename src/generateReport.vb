' Turns one template placeholder, given as a table name and column name, into report text for a
' patient, visit, case, note or office. resturnResult first picks a SQL query from the column name
' or the table name, or hands the whole job to a helper builder and returns its text at once.
' Otherwise it runs the query on gDBConnection5 and walks every row, either keeping the last row's
' value or building up lists across rows: pronouns, age, sentences, an RTF diagnosis table, plan
' lines and today's-treatment phrases. After the loop the built-up lists are finished, usually
' through ReplaceLastCommaWithAnd, and some results are blanked by report-type settings. The
' function reads class state it does not set (_rptId, _noteType, _RptType, _VisitDate, _CaseId)
' and global flags, so these must be in place before it is called. QuoteSqlName wraps every table
' or column name that is pasted into the SQL text.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports melralin.solutions.globals
Imports System.Collections.Generic
Imports Melralin.Solutions.Rtf
Imports Melralin.Solutions.DbHelper

Partial Public Class generateReport

    ''' <summary>
    ''' Defaults to an empty string. Column-name tests come before table-name tests in the If chain,
    ''' so pronoun, age, diagnosis, treatment and family-history columns are handled the same
    ''' whatever tableName is. patientId is used only by the patient-keyed queries. visitId acts as
    ''' a visit id, case id, note id or office id depending on the branch that is taken.
    ''' </summary>
    Private Function resturnResult(ByVal tableName As String, ByVal columnName As String, ByVal bindString As String, ByVal patientId As Integer, ByVal visitId As Integer) As String
        Dim sql As String
        Dim cmd3 As SqlCommand
        Dim rcd3 As SqlDataReader
        Dim sqlParams As New List(Of SqlParameter)

        ' Every branch below either sets sql or returns, so the shared execution code further down
        ' always receives the query of the branch that was chosen.
        sql = ""

        Dim diagsql As String
        Dim planLine As String
        ' linecount and icounter both advance once per row that is read without an exception,
        ' including rows whose first column is null. The 1-based numbers they feed ("1. ", "2. ")
        ' therefore count rows read, not entries printed.
        Dim linecount As Integer = 0
        Dim icounter As Integer = 0

        Dim cmd3_diag As SqlCommand
        Dim rcd3_diag As SqlDataReader
        Dim diagCode As String

        ' Collects diagnosis output across rows. It is tested with "= Nothing", which in VB is
        ' also true for "", so the initial empty string counts as "no entries yet".
        Dim DiagnosisList As String = ""

        Dim fName As String
        Dim lName As String
        Dim LastRecd As String
        Dim LastDt As String


        '***** Initializations
        Dim today_treatment_area_qualifier As String = ""
        ' today_treatment_qualifer is set per row when a Left/Right location has already been
        ' folded into the area phrase. It stops the location from being added a second time
        ' further down.
        Dim today_treatment_qualifer As Boolean = False
        Dim today_treatemnt_temp As String = ""
        Dim today_treatment_diag_id As Integer = 0
        ' enum_count numbers today's treatments. It advances only when a new treatment line
        ' starts, not for each area row.
        Dim enum_count As Integer = 0
        Dim so_temp As String = ""
        ' last_treatment and diag_as_entered hold the previous row's treatment text. A row starts
        ' a new treatment entry only when its text differs from that value.
        Dim last_treatment As String = "NONE"
        Dim diag_as_entered As String = ""
        Dim todayline As String = ""
        ' Accumulator shared by the plan (treatment_list/sentence) and today's-treatment columns;
        ' finished after the loop.
        Dim today_treatment_list As String
        ' comma_check is True when the previous row continued the same treatment. The comma before
        ' its last area is then turned into "and" before the next treatment starts.
        Dim comma_check As Boolean

        resturnResult = ""

        ' Reads the sex column. The row loop maps "Male" to he/his/him and any other non-null
        ' value to she/her/her. A null sex yields "".
        If columnName = "he_she" Or columnName = "his_her" Or columnName = "him_her" Then
            sql = "select sex from patient " & "Where patient_id = " & patientId
        ElseIf columnName = "calc_age" Then
            ' The birth date is turned into an age in the loop by CalcAge, measured against
            ' _VisitDate rather than today.
            sql = "select date_of_birth from patient " & "Where patient_id = " & patientId

        ElseIf columnName = "diagnostic_list" Or columnName = "diagnostic_sentence" Then
            ' Column 0 is the code and column 1 is the description. Rows come back in sequence_no
            ' order, which sets the order of the table rows or sentence items.
            sql = "select b.code, b.description " & _
                  "from phys_exam_diagnosis a, diagnostic_codes b " & _
                  "where a.diagnostic_id = b.diagnostic_id" & _
                  " and visit_id = " & visitId & _
                  " order by sequence_no "

        ElseIf columnName = "treatment_list" Or columnName = "treatment_sentence" Then

            ' Column indexes used by the loop: 0 description, 1–5 frequency fields for
            ' FormatSelectedTreatment, 6 purpose, 7 diagnostic_id.
            sql = "select b.description, " & _
                     "a.freq_count, " & _
                     "a.freq, " & _
                     "a.freq_time, " & _
                     "a.freq_duration, " & _
                     "a.freq_duration_span, " & _
                     "a.purpose, " & _
                     "a.diagnostic_id " & _
                  "from phys_exam_treatments a, treatments b " & _
                  "where a.treatment_id = b.treatment_id " & _
                  "and visit_id = " & visitId

            'to get the appropriate sort order
            If gPlanSortOrder = "Key" Then
                ' With the "Key" setting, plan_order decides the order and grouping by diagnosis
                ' is not guaranteed.
                sql = sql & " order by plan_order"
            Else
                ' Sorting by diagnostic_id keeps rows of the same diagnosis together. The loop
                ' fetches a diagnosis header only when the id changes from the previous row, so
                ' without this sort a diagnosis could be listed more than once. When neither
                ' option applies, no ORDER BY is added.
                If PrintTreatmentDiagnosis Then
                    sql = sql & " order by a.diagnostic_id"
                End If
            End If

        ElseIf columnName = "today_treatment_list" Or columnName = "today_treatment_sentence" Then
            'To print Areas and Treatment Details
            sql = "select b.description, " & _
                     "a.area, " & _
                     "a.area_location, " & _
                     "a.treatment_details, " & _
                     "c.treatment_area_cat_id, " & _
                     "b.print_as_entered, " & _
                     "c.print_as_entered " & _
                  "from phys_exam_daily_treatments_detail a " & _
                  "inner join treatments b on a.treatment_id = b.treatment_id " & _
                  "left outer join treatment_area c on a.area = c.area or (substring(a.area,1,case when charindex('(',a.area) = 0 then 1 else charindex('(',a.area)-2 end )) = c.area " & _
                  "where visit_id = " & visitId
            'to get the appropriate sort order
            If PrintTreatmentsOrderEntered Then
                ' The left join matches a treatment_area either on the exact area or on the text
                ' before " (". For "Knee (left)", charindex gives 6 and the substring length is 4,
                ' so the match is "Knee". Columns: 0 description, 1 area, 2 area_location, 3
                ' details, 4 area category id, 5 treatment print_as_entered, 6 area
                ' print_as_entered. Ordering by daily_id keeps the order of entry.
                sql = sql & " order by daily_id "

            Else
                ' Sorting by treatment and then details puts rows with the same treatment text
                ' next to each other, so the loop can group their areas under one treatment line.
                sql = sql & " order by a.treatment_id, a.treatment_details "

            End If


        ElseIf columnName = "fam_doc_info" Then
            ' Here visitId is matched against case_id. Columns are name, address and two dates,
            ' which the loop passes to MakeSenFamDocInfo.
            sql = "select DocFamName, DocFamAddress, DocFamLVD, DocFamLED " & _
                  "from medicalhistory " & _
                  "Where case_id = " & visitId

        ElseIf columnName = "fam_chiro_info" Then
            sql = "select FamChiroName, FamChiroAddress, FamChiroLVD, FamChiroLED " & _
                  "from medicalhistory " & _
                  "Where case_id = " & visitId

        ElseIf columnName = "fam_surg_info" Then
            ' Column 0 (case_id) only carries the null test of the shared loop. Columns 1 and 2
            ' feed MakeSenFamSurgInfo.
            sql = "select case_id, SurgDOS, SurgRFS " & _
                  "from medicalhistory " & _
                  "Where case_id = " & visitId
        ElseIf columnName = "LostAndGain" Then
            ' Columns 1–3 are the sleep-loss, weight-loss and weight-gain values that the loop
            ' passes to MakeSenGainAndLoss.
            sql = "select case_id, ls_general_loss_sleep, ls_general_loss_weight, ls_general_gain_weight " & _
                  "from accident " & _
                  "Where case_id = " & visitId
        ElseIf columnName = "pain_disability_questionnaire" Then
            ' The helper-builder branches return straight away, so the execution block, its
            ' Finally and the post-loop blanking rules below do not run for them.
            Return BuildPainDisability(visitId)

        ElseIf columnName = "log" Then
            Return BuildDailyLog(visitId)

        ElseIf tableName = "patient" And columnName = "medications" Then
            ' _RptType is passed on so the helper can shape the text for the report type.
            Return GetMedications(patientId, visitId, _RptType)

        ElseIf tableName = "patient" And columnName = "allergies" Then
            Return GetAllergies(patientId, visitId, _RptType)

        ElseIf tableName = "phys_exam_ros" And columnName = "reviewofsystems" Then
            Return GetReviewOfSystems(visitId)

        ElseIf tableName = "phys_exam_eos" And columnName = "examofsystems" Then
            Return GetExamOfSystems(visitId)

        ElseIf tableName = "patient" Then
            ' Generic patient column. QuoteSqlName brackets the names, so "a.b" becomes "[a].[b]"
            ' and a "]" inside a name is doubled.
            sql = "select " & QuoteSqlName(columnName) & _
                  " from " & QuoteSqlName(tableName) & _
                  " Where patient_id = " & patientId
        ElseIf tableName = "cases" And _rptId = 500 Then
            ' For report 500, visitId is used directly as the case id instead of being resolved
            ' through visits.
            sql = "select " & QuoteSqlName(columnName) & " from cases " & _
                  "Where case_id = " & visitId
        ElseIf tableName = "cases" Then
            ' _noteType 1 resolves the case through visits. Any other value resolves it through
            ' patient_misc_notes with visitId as the note id.
            If _noteType = 1 Then
                sql = "select a." & QuoteSqlName(columnName) & " from cases a, visits b " & _
                  "Where a.case_id = b.case_id and visit_id = " & visitId
            Else
                sql = "select a." & QuoteSqlName(columnName) & " from cases a, patient_misc_notes b " & _
                  "Where a.case_id = b.case_id and note_id = " & visitId
            End If

        ElseIf tableName = "providers" Then
            ' Defaults to the visit path. Only _noteType 2 switches to the notes path, so values
            ' other than 1 or 2 still go through visits, unlike the cases branch.
            sql = "select a." & QuoteSqlName(columnName) & " from providers a, cases b, visits c " & _
                  "Where a.provider_id = b.provider_id and b.case_id = c.case_id " & _
                  "and visit_id = " & visitId

            If _noteType = 2 Then
                sql = "select a." & QuoteSqlName(columnName) & " from providers a, cases b, patient_misc_notes c " & _
                 "Where a.provider_id = b.provider_id and b.case_id = c.case_id " & _
                 "and note_id = " & visitId

            End If

        ElseIf tableName = "offices" Then
            ' For report 120, visitId is used directly as the office id. Every other report
            ' reaches the office through the case, like the providers branch.
            If _rptId <> 120 Then
                sql = "select a." & QuoteSqlName(columnName) & " from offices a, cases b, visits c " & _
                      "Where a.office_id = b.office_id and b.case_id = c.case_id " & _
                      "and visit_id = " & visitId

                If _noteType = 2 Then
                    sql = "select a." & QuoteSqlName(columnName) & " from offices a, cases b, patient_misc_notes c " & _
                 "Where a.office_id = b.office_id and b.case_id = c.case_id " & _
                 "and note_id = " & visitId
                End If
            Else
                sql = "select " & QuoteSqlName(columnName) & " from offices " & _
                      "Where office_id = " & visitId

            End If


        ElseIf tableName = "phys_exam_additional_notes" Then
            ' The SQL comes from a helper but still goes through the shared execution and row loop
            ' below.
            sql = GetAdditionalNotesSql(columnName, visitId)

        ElseIf tableName = "system_settings" Then
            ' No WHERE clause. For generic columns each row overwrites resturnResult, so if
            ' several rows come back the last one wins.
            sql = "select " & QuoteSqlName(columnName) & " from system_settings"

        ElseIf tableName = "accident" Then
            sql = "select " & QuoteSqlName(columnName) & _
                  " from " & QuoteSqlName(tableName) & _
                  " Where case_id = " & visitId

        ElseIf tableName = "medicalhistory" Then
            ' Report 600 uses visitId directly as the case id. Other reports join medicalhistory
            ' to visits to find the case.
            If _rptId = 600 Then
                sql = "select " & QuoteSqlName(columnName) & " from " & QuoteSqlName(tableName) & _
                  " Where case_id = " & visitId
            Else
                sql = "select " & QuoteSqlName(columnName) & " from medicalhistory a, visits b " & _
                      "where b.visit_id = " & visitId & " and a.case_id = b.case_id "
            End If

        ElseIf tableName = "medical_history_custom" Then
            ' For report 600, visitId is treated as the case id. Other reports pass the stored
            ' _CaseId.
            If _rptId = 600 Then
                Return GetMedicalHistoryCustom(columnName, visitId)
            Else
                Return GetMedicalHistoryCustom(columnName, _CaseId)
            End If

        ElseIf tableName = "complaints" Then
            If columnName = "complaint" Then

                ' The complaint column fills the PatientComplaints state for later use rather than
                ' returning text. The "X" marker tells the caller that this placeholder is the
                ' complaint column. BuildBetterSameWorse is skipped for reports 30 and 18.
                PatientComplaints = PatientComplaintsPopulate(visitId)

                If _rptId <> 30 And _rptId <> 18 Then BuildBetterSameWorse()
                Return "X" 'To identify as Complaint column....

            Else
                sql = "select c.description " & _
                      "from patient_complaints a, patient_complaints_detail b, image_option_types c "
                ' Other complaint columns return the descriptions of option types whose
                ' option_type equals the column name. The loop joins them with ", " and they are
                ' assigned after the loop.
                sql = sql & " where a.visit_id = " & visitId & " and a.complaint_id = b.complaint_id and b.option_type_id = c.option_type_id and c.option_type = @optionType"
                ' The column name goes in as a parameter value, not as text inside the SQL.
                sqlParams.Add(New SqlParameter("@optionType", columnName))
            End If


        ElseIf tableName = "fixation" Then
            ' gPrintAdjustmentAsFixation takes fixation text from adjustment data and passes it
            ' through ReplaceLastCommaWithAnd. The other path returns BuildFixation's text
            ' unchanged.
            If gPrintAdjustmentAsFixation = True Then
                Return ReplaceLastCommaWithAnd(BuildFixationFromAdjustments(visitId, columnName))
            Else
                Return BuildFixation(visitId, columnName)

            End If

        ElseIf tableName = "subluxation" Then
            Return BuildSubluxation(visitId, columnName)

        ElseIf tableName = "visit_type" Then

            ' The column is read from the joined visit_type row for this visit.
            sql = "select " & QuoteSqlName(columnName) & " from visits a, visit_type b " & _
                  "Where a.visit_id = " & visitId.ToString() & _
                  " and a.visit_type_id = b.visit_type_id"

        ElseIf tableName = "phys_exam_custom" Then
            ' Maps short template keys to the category labels stored with custom phrases, e.g.
            ' "romcervical" becomes "ROM Cervical". Any key not listed is used as the category
            ' unchanged.
            If columnName = "treatments" Then
                columnName = "Today's Treatments"
            ElseIf columnName = "vitals" Then
                columnName = "Vital Signs"
            ElseIf columnName = "posture" Then
                columnName = "Posture Station"
            ElseIf columnName = "romcervical" Then
                columnName = "ROM Cervical"
            ElseIf columnName = "romdorsal" Then
                columnName = "ROM Dorsal"
            ElseIf columnName = "romlumbar" Then
                columnName = "ROM Lumbar"
            ElseIf columnName = "romshoulder" Then
                columnName = "ROM Shoulder"
            ElseIf columnName = "romelbow" Then
                columnName = "ROM Elbow"
            ElseIf columnName = "romknee" Then
                columnName = "ROM Knee"
            ElseIf columnName = "romwrist" Then
                columnName = "ROM Wrist"
            ElseIf columnName = "romhip" Then
                columnName = "ROM Hip"
            ElseIf columnName = "romanklefoot" Then
                columnName = "ROM Ankle/Foot"
            ElseIf columnName = "reflexes" Then
                columnName = "Neuro Reflexes"
            ElseIf columnName = "cranialnerves" Then
                columnName = "Cranial Nerves"
            ElseIf columnName = "demeratomes" Then
                columnName = "Demeratomes"
            ElseIf columnName = "cerebellar" Then
                columnName = "Cerebellar"
            ElseIf columnName = "headtmj" Then
                columnName = "Head And TMJ"
            ElseIf columnName = "thoracicoutlet" Then
                columnName = "Thoracic Outlet"
            ElseIf columnName = "thoracicspine" Then
                columnName = "Thoracic Spine"
            ElseIf columnName = "uemuscle" Then
                columnName = "UE Muscle Testing"
            ElseIf columnName = "lemuscle" Then
                columnName = "LE Muscle Testing"
            ElseIf columnName = "exdiagnosis" Then
                columnName = "Diagnosis"
            ElseIf columnName = "explan" Then
                columnName = "Plan (exam)"
            ElseIf columnName = "diagnosticreq" Then
                columnName = "Diagnostic Requests"
            ElseIf columnName = "reviewsystems" Then
                columnName = "Review Of Systems"
            ElseIf columnName = "xrayfindings" Then
                columnName = "XRay Findings"
            ElseIf columnName = "narrativeintro" Then
                columnName = "Narrative Introduction"
            ElseIf columnName = "narrativeend" Then
                columnName = "Narrative Ending"
            ElseIf columnName = "chiefcomplaints" Then
                columnName = "Chief Complaints"
            ElseIf columnName = "history" Then
                columnName = "History"
            ElseIf columnName = "socialhistory" Then
                columnName = "Social History"
            End If
            'To print custom physical exam strings considering the template report sequence
            'To identify whether the column is of MDNotes, Physical Exam or ROS 
            sql = "select phrase, a.screen_id, a.button_id from phys_exam_custom a, custom_screens b Where a.visit_id = " & visitId.ToString() & " And a.screen_id = b.screen_id And a.button_id = b.button_id and b.category = @category and (a.category is null or a.category = '') "
            ' The first half of the union finds phrases through the category of their custom
            ' screen and button, but only when the phrase row has no category of its own. This
            ' second half finds phrases whose own category matches, so one phrase is not picked by
            ' both halves.
            diagsql = "union all select phrase, a.screen_id, a.button_id from phys_exam_custom a Where a.visit_id = " & visitId.ToString() & " and a.category = @category "
            ' One @category parameter serves both halves of the union.
            sqlParams.Add(New SqlParameter("@category", columnName))

            ' These report ids limit both halves to one fixed set of screens and the next group to
            ' another. Any other report id applies no screen filter.
            If _rptId = 8 Or _rptId = 99 Or _rptId = 12 Or _rptId = 13 Or _rptId = 14 Then
                sql = sql & " and a.screen_id in (75,76,77,78,161,162,163,164,165,166,167)"
                diagsql = diagsql & " and a.screen_id in (75,76,77,78,161,162,163,164,165,166,167)"
            ElseIf _rptId = 5 Or _rptId = 6 Or _rptId = 7 Or _rptId = 30 Or _rptId = 15 Or _rptId = 16 Or _rptId = 17 Or _rptId = 18 Then
                sql = sql & " and a.screen_id in (79,80,81,168,169,170,171,172,173,174)"
                diagsql = diagsql & " and a.screen_id in (79,80,81,168,169,170,171,172,173,174)"
            End If

            ' ORDER BY 2,3 is added after the union, so it sorts the combined result by screen_id
            ' and then button_id. The loop joins the phrases in that order.
            sql = sql & diagsql & " order by 2,3"


        ElseIf tableName = "phys_exam_dynamic_combos" Then
            sql = "select description from phys_exam_dynamic_combos Where visit_id = " & visitId.ToString() & " and dynamic_combo_id = @dynamicComboId"
            ' The dynamic combo id comes from the column name and is passed as a parameter. SQL
            ' Server converts the string to the column's type.
            sqlParams.Add(New SqlParameter("@dynamicComboId", columnName))

        ElseIf tableName = "patient_misc_notes" Then
            ' Generic misc-note column; visitId is used as note_id.
            sql = "select " & QuoteSqlName(columnName) & " from " & QuoteSqlName(tableName) & _
                  " Where note_id = " & visitId

        ElseIf tableName = "phys_exam_function_prior" Then
            ' The second argument picks which set of function levels is returned: 1 for prior, 2
            ' for current.
            Return GetFunctionLevels(visitId, 1)

        ElseIf tableName = "phys_exam_function_current" Then
            Return GetFunctionLevels(visitId, 2)

        ElseIf tableName = "phys_exam_duties_duress" Then
            ' The same helper serves both tables; 1 selects duties under duress and 2 selects loss
            ' of enjoyment.
            Return GetDuressLoss(visitId, 1)

        ElseIf tableName = "phys_exam_loss_enjoyment" Then
            Return GetDuressLoss(visitId, 2)

        ElseIf tableName = "phys_exam_detailed_goals" Then
            Return GetDetailedGoals(visitId)

        Else
            ' Any other table is assumed to have a visit_id column keyed by visitId.
            sql = "select " & QuoteSqlName(columnName) & " from " & QuoteSqlName(tableName) & _
                  " Where visit_id = " & visitId

        End If


        ' The outer Catch only writes to debug output, so a failure leaves whatever resturnResult
        ' held. Finally closes the reader and disposes the command, even after the early Return of
        ' the image branch.
        Try
            Dim DescriptionValue As String = ""

            Try
                ' The query runs on gDBConnection5 while gDBConnection3 serves the nested
                ' diagnosis lookups. Without MARS a connection can have only one open reader, so
                ' the nested query needs a separate connection.
                cmd3 = New SqlCommand(sql, gDBConnection5)
                For Each sqlParam As SqlParameter In sqlParams
                    cmd3.Parameters.Add(sqlParam)
                Next

                ' A failure here is shown to the user as two message boxes, the exception and then
                ' the SQL text, and the code continues to the read loop.
                rcd3 = cmd3.ExecuteReader

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                MessageBox.Show(sql)
            End Try

            ' Each row has its own Try. An exception in one row is logged, skips the counter
            ' increments for that row, and the loop goes on to the next row.
            While rcd3.Read()
                Try
                    '***** Verify for null values
                    If rcd3.IsDBNull(0) Then
                        ' A null first column gives "" for this row. None of the list-building
                        ' branches run for it, so, for example, a diagnosis row with a null code
                        ' adds nothing to the list.
                        resturnResult = ""
                    ElseIf columnName = "body1_combined" _
                        Or columnName = "cervical_spine_combined" _
                        Or columnName = "whole_spine1_combined" _
                        Or columnName = "misc_picture_1_combined" _
                        Or columnName = "misc_picture_2_combined" _
                        Or columnName = "misc_picture_3_combined" _
                        Or columnName = "misc_picture_4_combined" _
                        Or columnName = "misc_picture_5_combined" Then
                        ' Image columns hold raw bytes. A copy is made with New Bitmap because an
                        ' image from Image.FromStream needs its stream to stay open, and the
                        ' stream is closed next. The first row's RTF image is returned at once.
                        ' pic, ms and TempImage are class members.
                        pic = CType(rcd3.GetValue(0), Byte())
                        ms = New System.IO.MemoryStream(pic)

                        TempImage = New Bitmap(Image.FromStream(ms))
                        ms.Close()

                        resturnResult = Melralin.Solutions.Rtf.Helpers.GetRtfImage(TempImage)
                        Return resturnResult

                    Else
                        ' With Option Strict Off, CType converts non-string values such as dates,
                        ' numbers or ids to text. This value is the default result, which the
                        ' column-specific branches below may replace.
                        resturnResult = sNullToEmpty(CType(rcd3.GetValue(0), String))
                        resturnResult.Trim()

                        If columnName = "he_she" Then
                            If resturnResult = "Male" Then
                                resturnResult = "he"
                            Else
                                resturnResult = "she"
                            End If

                        End If

                        If columnName = "his_her" Then
                            If resturnResult = "Male" Then
                                resturnResult = "his"
                            Else
                                resturnResult = "her"
                            End If

                        End If

                        If columnName = "him_her" Then
                            If resturnResult = "Male" Then
                                resturnResult = "him"
                            Else
                                resturnResult = "her"
                            End If

                        End If

                        If columnName = "calc_age" Then
                            ' CalcAge receives the birth date as text together with the visit
                            ' date.
                            resturnResult = CalcAge(resturnResult, _VisitDate)
                        End If

                        ' fName gets the name column and lName the address column, in that order.
                        ' If the name is null or empty, the result stays the empty text set above.
                        ' Dates use ToShortDateString, so their format follows the current
                        ' culture.
                        If columnName = "fam_doc_info" Then
                            '*** Check the null values
                            If rcd3.IsDBNull(0) OrElse rcd3.GetValue(0) = "" Then
                            Else
                                If Not rcd3.IsDBNull(0) Then
                                    fName = rcd3.GetString(0)
                                Else
                                    fName = ""
                                End If
                                If Not rcd3.IsDBNull(1) Then
                                    lName = rcd3.GetString(1)
                                Else
                                    lName = ""
                                End If
                                If Not rcd3.IsDBNull(2) Then
                                    LastRecd = CType(rcd3(2), DateTime).ToShortDateString()
                                Else
                                    LastRecd = ""
                                End If
                                If Not rcd3.IsDBNull(3) Then
                                    LastDt = CType(rcd3(3), DateTime).ToShortDateString()
                                Else
                                    LastDt = ""
                                End If
                                resturnResult = MakeSenFamDocInfo(fName, lName, LastRecd, LastDt)
                            End If

                        End If

                        ' Same layout and handling as the family-doctor branch, but for the family
                        ' chiropractor columns, and passed to MakeSenFamChiroInfo.
                        If columnName = "fam_chiro_info" Then
                            '*** Check the null values
                            If rcd3.IsDBNull(0) OrElse rcd3.GetValue(0) = "" Then
                            Else
                                If Not rcd3.IsDBNull(0) Then
                                    fName = rcd3.GetString(0)
                                Else
                                    fName = ""
                                End If
                                If Not rcd3.IsDBNull(1) Then
                                    lName = rcd3.GetString(1)
                                Else
                                    lName = ""
                                End If
                                If Not rcd3.IsDBNull(2) Then
                                    LastRecd = CType(rcd3(2), DateTime).ToShortDateString()
                                Else
                                    LastRecd = ""
                                End If
                                If Not rcd3.IsDBNull(3) Then
                                    LastDt = CType(rcd3(3), DateTime).ToShortDateString()
                                Else
                                    LastDt = ""
                                End If
                                resturnResult = MakeSenFamChiroInfo(fName, lName, LastRecd, LastDt)
                            End If

                        End If

                        ' Column 1 is SurgDOS and column 2 is SurgRFS. With both present, both are
                        ' passed. With only the first, it is paired with "". With only the second,
                        ' "" is paired with it. With neither, resturnResult keeps the value from
                        ' the default conversion above.
                        If columnName = "fam_surg_info" Then
                            '*** Check the null values
                            If rcd3.IsDBNull(2) OrElse rcd3.GetValue(2) = "" Then 'LastRecd
                                If rcd3.IsDBNull(1) Then
                                Else
                                    resturnResult = MakeSenFamSurgInfo(CType(rcd3.GetValue(1), String), "")
                                End If


                            Else
                                If rcd3.IsDBNull(1) Then
                                    If rcd3.IsDBNull(2) OrElse rcd3.GetValue(2) = "" Then
                                    Else
                                        resturnResult = MakeSenFamSurgInfo("", CType(rcd3.GetValue(2), String))
                                    End If

                                Else
                                    resturnResult = MakeSenFamSurgInfo(CType(rcd3.GetValue(1), String), CType(rcd3.GetValue(2), String))
                                End If

                            End If

                        End If


                        ' Each of the three values is passed through, or "" when it is null. When
                        ' all three are null the result is "".
                        If columnName = "LostAndGain" Then
                            If Not rcd3.IsDBNull(1) Then
                                If Not rcd3.IsDBNull(2) Then
                                    If Not rcd3.IsDBNull(3) Then
                                        resturnResult = MakeSenGainAndLoss(CType(rcd3.GetValue(1), String), CType(rcd3.GetValue(2), String), CType(rcd3.GetValue(3), String))
                                    Else
                                        resturnResult = MakeSenGainAndLoss(CType(rcd3.GetValue(1), String), CType(rcd3.GetValue(2), String), "")

                                    End If

                                Else
                                    If Not rcd3.IsDBNull(3) Then
                                        resturnResult = MakeSenGainAndLoss(CType(rcd3.GetValue(1), String), "", CType(rcd3.GetValue(3), String))
                                    Else
                                        resturnResult = MakeSenGainAndLoss(CType(rcd3.GetValue(1), String), "", "")
                                    End If
                                End If
                            Else
                                If Not rcd3.IsDBNull(2) Then
                                    If Not rcd3.IsDBNull(3) Then
                                        resturnResult = MakeSenGainAndLoss("", CType(rcd3.GetValue(2), String), CType(rcd3.GetValue(3), String))
                                    Else
                                        resturnResult = MakeSenGainAndLoss("", CType(rcd3.GetValue(2), String), "")
                                    End If
                                Else
                                    If Not rcd3.IsDBNull(3) Then
                                        resturnResult = MakeSenGainAndLoss("", "", CType(rcd3.GetValue(3), String))
                                    Else
                                        resturnResult = ""
                                    End If
                                End If
                            End If

                        End If
                        '***** Build diagnosis list as rtf table for D11668
                        If columnName = "diagnostic_list" Then
                            ' Each diagnosis becomes one RTF table row of three cells whose right
                            ' edges sit at 400, 2000 and 10000 twips: optional number, code,
                            ' description. With enumeration on, the second row read gets "2. ".
                            Dim ValueBeginning As String = ""
                            If gPrintDiagnosisListAsEnum Then
                                ValueBeginning = (icounter + 1).ToString() + ". "
                            End If
                            Dim sTable = ""
                            sTable = sTable & "\trowd"
                            sTable = sTable & "\cellx400"
                            sTable = sTable & "\cellx2000"
                            sTable = sTable & "\cellx10000"
                            sTable = sTable & "\intbl " & ValueBeginning & "\cell"
                            sTable = sTable & "\intbl " & rcd3.GetString(0) & "\cell"
                            sTable = sTable & "\intbl " & rcd3.GetString(1) & "\cell"
                            sTable = sTable & "\row \pard"


                            ' Rows are appended one after another. The finished table is used as
                            ' is after the loop.
                            If DiagnosisList = Nothing Then
                                DiagnosisList = sTable
                            Else
                                DiagnosisList = DiagnosisList & sTable
                            End If
                        End If
                        If columnName = "diagnostic_sentence" Then
                            If DiagnosisList = Nothing Then
                                ' Builds "code - description" items joined by ", ". For rows (A1,
                                ' Foo) and (B2, Bar) this gives "A1 - Foo, B2 - Bar", which goes
                                ' through ReplaceLastCommaWithAnd after the loop.
                                DiagnosisList = rcd3.GetString(0) & " - " & rcd3.GetString(1)
                            Else
                                DiagnosisList = DiagnosisList & ", " & rcd3.GetString(0) & " - " & rcd3.GetString(1)
                            End If
                        End If

                        If columnName = "treatment_list" Or columnName = "treatment_sentence" Then
                            Dim TreatValueBeginning As String = ""
                            If gPrintPlanListAsEnum Then
                                ' Plan numbering uses linecount, the count of rows read so far,
                                ' plus one.
                                TreatValueBeginning = (linecount + 1).ToString() + ". "
                            End If

                            planLine = TreatValueBeginning & FormatSelectedTreatment(sNullToEmpty(rcd3.GetValue(0)), sNullToEmpty(rcd3.GetValue(1)), sNullToEmpty(rcd3.GetValue(2)), sNullToEmpty(rcd3.GetValue(3)), sNullToEmpty(rcd3.GetValue(4)), sNullToEmpty(rcd3.GetValue(5)))
                            ' A non-empty purpose is added in parentheses after the formatted
                            ' treatment.
                            If PrintTreatmentPurpose Then
                                If sNullToEmpty(rcd3.GetValue(6)) <> "" Then
                                    planLine = planLine & " (" & sNullToEmpty(CType(rcd3.GetValue(6), String)) & ")"
                                End If

                            End If

                            If PrintTreatmentDiagnosis Then
                                ' The second connection is opened on demand and is not closed
                                ' here; only its reader is closed after use.
                                If gDBConnection3.State = ConnectionState.Closed Then
                                    gDBConnection3.Open()
                                End If

                                Dim diagId As Integer = intNullToEmpty(rcd3.GetValue(7))

                                ' A diagnosis is looked up only when this row's id differs from
                                ' the previous row's. today_treatment_diag_id starts at 0, so the
                                ' first row always looks up. diagCode is not cleared between rows,
                                ' so following rows of the same diagnosis keep using its code.
                                If today_treatment_diag_id <> diagId Then

                                    diagsql = "select code, description from diagnostic_codes where diagnostic_id = " & diagId.ToString

                                    cmd3_diag = New SqlCommand(diagsql, gDBConnection3)
                                    rcd3_diag = cmd3_diag.ExecuteReader

                                    While rcd3_diag.Read

                                        diagCode = sNullToEmpty(rcd3_diag.Item(0))
                                        If columnName = "treatment_list" Then
                                            If today_treatment_list = Nothing Then
                                                ' For treatment_list, the diagnosis "code -
                                                ' description" becomes a header line in the list.
                                                ' Headers after the first are separated by the RTF
                                                ' paragraph mark \par.
                                                today_treatment_list = today_treatment_list & sNullToEmpty(rcd3_diag.Item(0)) & " - " & sNullToEmpty(rcd3_diag.Item(1))
                                            Else
                                                today_treatment_list = today_treatment_list & " \par " & sNullToEmpty(rcd3_diag.Item(0)) & " - " & sNullToEmpty(rcd3_diag.Item(1))
                                            End If
                                        End If

                                    End While
                                    rcd3_diag.Close()
                                End If
                            End If

                            ' An empty list means neither a header nor a previous plan line
                            ' exists. The first line gets " for diagnostic code X" only when
                            ' diagnoses are printed and a code was found.
                            If today_treatment_list = Nothing Then
                                If PrintTreatmentDiagnosis And diagCode <> "" Then
                                    today_treatment_list = planLine & " for diagnostic code " & diagCode
                                Else
                                    today_treatment_list = planLine
                                End If
                            Else
                                If columnName = "treatment_list" Then
                                    ' bBlankLinePlan adds an RTF paragraph break before each
                                    ' following plan line to leave an empty line between entries.
                                    If bBlankLinePlan Then
                                        today_treatment_list = today_treatment_list & "\par "
                                    End If

                                    If PrintTreatmentDiagnosis And diagCode <> "" Then
                                        ' Under a diagnosis header, plan lines are indented by
                                        ' five spaces on a new line, e.g. "X1 - Desc" followed by
                                        ' CrLf and "     1. line".
                                        today_treatment_list = today_treatment_list & vbCrLf & "     " & planLine
                                    Else
                                        today_treatment_list = today_treatment_list & vbCrLf & planLine
                                    End If
                                Else
                                    If PrintTreatmentDiagnosis And diagCode <> "" Then
                                        ' Sentence items are separated by the "!,! " marker rather
                                        ' than a comma, and the finished text goes through
                                        ' ReplaceLastCommaWithAnd2 after the loop.
                                        today_treatment_list = today_treatment_list & "!,! " & planLine & " for diagnostic code " & diagCode
                                    Else
                                        today_treatment_list = today_treatment_list & "!,! " & planLine
                                    End If
                                End If
                            End If
                            ' Remembered so the next row can tell whether its diagnosis changed.
                            today_treatment_diag_id = intNullToEmpty(rcd3.GetValue(7))
                        End If

                        ' This branch groups areas under each treatment by comparing against
                        ' last_treatment. Treatment details go in parentheses, areas are joined
                        ' with ", ", and the comma before a new treatment line is removed.
                        If columnName = "today_treatment_list_OLD" Then

                            '***** This part of code finds out the all treatment area combined togather with proper language.
                            today_treatment_qualifer = False
                            today_treatment_area_qualifier = ""
                            Dim tprefix As String = ""
                            If gPrintTreatmentListAsEnum Then
                                tprefix = (enum_count + 1).ToString() + ". "
                            End If

                            ' A treatment whose text differs from the previous row starts a new
                            ' line. For each earlier area of the previous treatment, the last
                            ' comma is first turned into "and".
                            If last_treatment <> sNullToEmpty(rcd3.GetValue(0)) Then

                                If today_treatment_list = Nothing Then
                                    today_treatemnt_temp = tprefix & sNullToEmpty(rcd3.GetValue(0))
                                Else
                                    today_treatemnt_temp = vbCrLf & tprefix & sNullToEmpty(rcd3.GetValue(0))

                                End If

                                enum_count = enum_count + 1

                                If sNullToEmpty(rcd3.GetValue(3)) <> "" Then
                                    today_treatemnt_temp = today_treatemnt_temp & " (" & sNullToEmpty(rcd3.GetValue(3)) & ")"
                                End If

                                If comma_check = True Then
                                    today_treatment_list = ReplaceLastCommaWithAnd(today_treatment_list)
                                End If
                                comma_check = False
                            Else
                                comma_check = True
                            End If
                            If today_treatemnt_temp = "sot" Then
                                today_treatemnt_temp = today_treatemnt_temp.ToUpper
                            End If

                            '***** This part of code finds out the ares and mark these areas as treated for regions.
                            If sNullToEmpty(rcd3.GetValue(1)) <> " " And sNullToEmpty(rcd3.GetValue(1)) <> "-" Then

                                ' Unlike the newer branches below, this one matches "to" without a
                                ' leading space, so any area containing those two letters takes
                                ' the "from" wording.
                                If (InStr(sNullToEmpty(rcd3.GetValue(1)), "Cervical") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Thoracic") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Lumbar") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Pelvis") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Sacrum") <> 0) Then

                                    If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                        today_treatemnt_temp = today_treatemnt_temp & " in the " & sNullToEmpty(rcd3.GetValue(1)) & " region"
                                    Else
                                        today_treatemnt_temp = today_treatemnt_temp & " in the " & sNullToEmpty(rcd3.GetValue(1)).ToLower & " region"
                                    End If

                                ElseIf InStr(sNullToEmpty(rcd3.GetValue(1)), "to") <> 0 Then
                                    today_treatemnt_temp = today_treatemnt_temp & " from " & sNullToEmpty(rcd3.GetValue(1))
                                Else

                                    If intNullToEmpty(rcd3(4)).ToString = "1" Or (rcd3.IsDBNull(4) And InStr(sNullToEmpty(rcd3(1)), " (") <> 0) Then
                                        today_treatemnt_temp = today_treatemnt_temp & " at " & sNullToEmpty(rcd3.GetValue(1))
                                    Else

                                        If sNullToEmpty(rcd3.GetValue(2)) <> "" Then
                                            If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                                today_treatment_area_qualifier = sNullToEmpty(rcd3.GetValue(2)).ToLower & " "
                                                today_treatment_qualifer = True
                                            Else
                                                today_treatment_area_qualifier = ""

                                            End If

                                        End If

                                        If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                            today_treatemnt_temp = today_treatemnt_temp & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1))
                                        Else
                                            today_treatemnt_temp = today_treatemnt_temp & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1)).ToLower
                                        End If
                                    End If
                                End If

                            End If

                            If sNullToEmpty(rcd3.GetValue(2)) <> "" And today_treatment_qualifer = False Then

                                If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                    today_treatemnt_temp = today_treatemnt_temp & " on the " & sNullToEmpty(rcd3.GetValue(2)).ToLower

                                Else
                                    today_treatemnt_temp = today_treatemnt_temp & " " & sNullToEmpty(rcd3.GetValue(2)).ToLower
                                End If
                            End If

                            If today_treatment_list = Nothing Then
                                today_treatment_list = today_treatemnt_temp
                            Else
                                today_treatment_list = today_treatment_list & ", " & today_treatemnt_temp
                            End If

                            ' These replacements remove a comma that ends up just before a line
                            ' break, and turn double spaces into single ones.
                            today_treatment_list = today_treatment_list.Replace(", " & vbCrLf, vbCrLf)
                            today_treatment_list = today_treatment_list.Replace("  ", " ")


                            '**** End of the areas part.

                            today_treatemnt_temp = ""

                            If last_treatment <> sNullToEmpty(rcd3.GetValue(0)) Then
                                today_treatment_list = ReplaceLastCommaWithAnd(today_treatment_list)
                            End If


                            last_treatment = sNullToEmpty(rcd3.GetValue(0))

                        End If

                        ' Builds today's treatment list, one line per distinct treatment text with
                        ' all its areas on that line. Treatment print_as_entered "Y" keeps the
                        ' stored case; anything else is lowercased.
                        If columnName = "today_treatment_list" Then
                            today_treatment_qualifer = False
                            today_treatment_area_qualifier = ""
                            If sNullToEmpty(rcd3.GetValue(5)) = "Y" Then
                                so_temp = sNullToEmpty(rcd3.GetValue(0))
                            Else
                                so_temp = sNullToEmpty(rcd3.GetValue(0)).ToLower
                            End If
                            ' Only the exact lowercase text "sot" is uppercased. A "Sot" kept as
                            ' entered stays unchanged.
                            If so_temp = "sot" Then
                                so_temp = so_temp.ToUpper
                            End If
                            If sNullToEmpty(rcd3.GetValue(3)) <> "" Then
                                so_temp = so_temp & " (" & sNullToEmpty(rcd3.GetValue(3)) & ")"

                            End If
                            ' A new treatment text starts a new line. Example rows (Massage, Neck)
                            ' and (Massage, Shoulder with location Left) give "massage on the
                            ' neck, on the left shoulder" before the final comma is handed to
                            ' ReplaceLastCommaWithAnd.
                            If diag_as_entered <> so_temp Then
                                Dim vprefix As String = ""
                                If gPrintTreatmentListAsEnum Then
                                    enum_count = enum_count + 1
                                    vprefix = enum_count.ToString() + ". "
                                End If

                                If sNullToEmpty(rcd3.GetValue(5)) = "Y" Then
                                    todayline = sNullToEmpty(rcd3.GetValue(0))
                                Else
                                    todayline = sNullToEmpty(rcd3.GetValue(0)).ToLower
                                End If
                                If todayline = "sot" Then
                                    todayline = todayline.ToUpper
                                End If
                                If sNullToEmpty(rcd3.GetValue(3)) <> "" Then
                                    todayline = todayline & " (" & sNullToEmpty(rcd3.GetValue(3)) & ")"

                                End If
                                diag_as_entered = todayline
                                todayline = vprefix & todayline
                                If today_treatment_list <> Nothing Then
                                    todayline = vbCrLf & todayline
                                    ' A trailing comma left by the previous line is dropped before
                                    ' the CrLf that starts the next line.
                                    If today_treatment_list.EndsWith(",") Then
                                        today_treatment_list = today_treatment_list.Substring(0, today_treatment_list.Length - 1)
                                    End If

                                End If
                                ' The previous treatment had several areas, so its last separating
                                ' comma is turned into "and" before this line is added.
                                If comma_check = True Then
                                    today_treatment_list = ReplaceLastCommaWithAnd(today_treatment_list)
                                End If
                                comma_check = False

                            Else
                                ' Same treatment as the previous row: only the area wording is
                                ' added to the current line, and comma_check marks the grouping.
                                todayline = ""
                                comma_check = True
                            End If
                            'To print Areas, decorator
                            If sNullToEmpty(rcd3.GetValue(1)) <> " " And sNullToEmpty(rcd3.GetValue(1)) <> "-" Then

                                ' Area wording, in this order of precedence: a spinal region name
                                ' gives "in the X region"; text with " to" gives "from X";
                                ' category 1, or no category with a " (" in the text, gives "at
                                ' X"; anything else gives "on the [left/right ]x". Areas of " " or
                                ' "-" add nothing.
                                If (InStr(sNullToEmpty(rcd3.GetValue(1)), "Cervical") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Thoracic") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Lumbar") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Pelvis") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Sacrum") <> 0) Then

                                    ' Column 6 is the area's own print_as_entered flag. "Y" keeps
                                    ' the area's case and anything else lowercases it.
                                    If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                        todayline = todayline & " in the " & sNullToEmpty(rcd3.GetValue(1)) & " region"
                                    Else
                                        todayline = todayline & " in the " & sNullToEmpty(rcd3.GetValue(1)).ToLower & " region"
                                    End If

                                ElseIf InStr(sNullToEmpty(rcd3.GetValue(1)), " to") <> 0 Then
                                    todayline = todayline & " from " & sNullToEmpty(rcd3.GetValue(1))
                                Else

                                    ' intNullToEmpty turns the category into a number so it can be
                                    ' compared as the text "1". The IsDBNull test picks out areas
                                    ' that matched treatment_area only through the text before "
                                    ' (".
                                    If intNullToEmpty(rcd3(4)).ToString = "1" Or (rcd3.IsDBNull(4) And InStr(sNullToEmpty(rcd3(1)), " (") <> 0) Then
                                        todayline = todayline & " at " & sNullToEmpty(rcd3.GetValue(1))
                                    Else

                                        ' A Left/Right location goes before the area name ("on the
                                        ' left shoulder") and sets the flag, so the location is
                                        ' not added again below.
                                        If sNullToEmpty(rcd3.GetValue(2)) <> "" Then
                                            If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                                today_treatment_area_qualifier = sNullToEmpty(rcd3.GetValue(2)).ToLower & " "
                                                today_treatment_qualifer = True
                                            Else
                                                today_treatment_area_qualifier = ""

                                            End If

                                        End If

                                        If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                            todayline = todayline & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1))
                                        Else
                                            todayline = todayline & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1)).ToLower
                                        End If
                                    End If
                                End If
                            End If


                            ' Any location not already used is added here: Left/Right as "on the
                            ' left", other text after a space, in lowercase.
                            If sNullToEmpty(rcd3.GetValue(2)) <> "" And today_treatment_qualifer = False Then
                                If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                    todayline = todayline & " on the " & sNullToEmpty(rcd3.GetValue(2)).ToLower

                                Else
                                    todayline = todayline & " " & sNullToEmpty(rcd3.GetValue(2)).ToLower
                                End If
                            End If
                            If today_treatment_list = Nothing Then
                                today_treatment_list = todayline
                            Else
                                ' Lines that start with CrLf are new treatments and are appended
                                ' as is. Area-only continuations are joined to the list with a
                                ' comma.
                                If todayline.StartsWith(vbCrLf) Then
                                    today_treatment_list &= todayline
                                Else
                                    today_treatment_list = today_treatment_list & "," & todayline
                                End If
                            End If

                        End If


                        ' Same grouping as today_treatment_list, but treatments are separated by
                        ' "; " on one line instead of CrLf, and no numbers are added.
                        If columnName = "today_treatment_sentence" Then

                            today_treatment_qualifer = False
                            today_treatment_area_qualifier = ""
                            If sNullToEmpty(rcd3.GetValue(5)) = "Y" Then
                                so_temp = sNullToEmpty(rcd3.GetValue(0))
                            Else
                                so_temp = sNullToEmpty(rcd3.GetValue(0)).ToLower
                            End If
                            If so_temp = "sot" Then
                                so_temp = so_temp.ToUpper
                            End If
                            If sNullToEmpty(rcd3.GetValue(3)) <> "" Then
                                so_temp = so_temp & " (" & sNullToEmpty(rcd3.GetValue(3)) & ")"

                            End If

                            If diag_as_entered <> so_temp Then

                                If sNullToEmpty(rcd3.GetValue(5)) = "Y" Then
                                    todayline = sNullToEmpty(rcd3.GetValue(0))
                                Else
                                    todayline = sNullToEmpty(rcd3.GetValue(0)).ToLower
                                End If
                                If todayline = "sot" Then
                                    todayline = todayline.ToUpper
                                End If
                                If sNullToEmpty(rcd3.GetValue(3)) <> "" Then
                                    todayline = todayline & " (" & sNullToEmpty(rcd3.GetValue(3)) & ")"

                                End If

                                diag_as_entered = todayline

                                If today_treatment_list <> Nothing Then
                                    ' The "; " prefix tells the join step below that this row
                                    ' starts a new treatment rather than another area of the
                                    ' current one.
                                    todayline = "; " & todayline
                                    If today_treatment_list.EndsWith(",") Then
                                        today_treatment_list = today_treatment_list.Substring(0, today_treatment_list.Length - 1)
                                    End If

                                End If
                                If comma_check = True Then
                                    today_treatment_list = ReplaceLastCommaWithAnd(today_treatment_list)
                                End If
                                comma_check = False


                            Else
                                todayline = ""
                                comma_check = True
                            End If
                            'To print Areas, decorator
                            If sNullToEmpty(rcd3.GetValue(1)) <> " " And sNullToEmpty(rcd3.GetValue(1)) <> "-" Then

                                If (InStr(sNullToEmpty(rcd3.GetValue(1)), "Cervical") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Thoracic") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Lumbar") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Pelvis") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(1)), "Sacrum") <> 0) Then

                                    If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                        todayline = todayline & " in the " & sNullToEmpty(rcd3.GetValue(1)) & " region"
                                    Else
                                        todayline = todayline & " in the " & sNullToEmpty(rcd3.GetValue(1)).ToLower & " region"
                                    End If

                                ElseIf InStr(sNullToEmpty(rcd3.GetValue(1)), " to") <> 0 Then
                                    todayline = todayline & " from " & sNullToEmpty(rcd3.GetValue(1))
                                Else

                                    If intNullToEmpty(rcd3(4)).ToString = "1" Or (rcd3.IsDBNull(4) And InStr(sNullToEmpty(rcd3(1)), " (") <> 0) Then
                                        todayline = todayline & " at " & sNullToEmpty(rcd3.GetValue(1))
                                    Else

                                        If sNullToEmpty(rcd3.GetValue(2)) <> "" Then
                                            If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                                today_treatment_area_qualifier = sNullToEmpty(rcd3.GetValue(2)).ToLower & " "
                                                today_treatment_qualifer = True
                                            Else
                                                today_treatment_area_qualifier = ""

                                            End If

                                        End If

                                        If sNullToEmpty(rcd3.GetValue(6)) = "Y" Then
                                            todayline = todayline & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1))
                                        Else
                                            todayline = todayline & " on the " & today_treatment_area_qualifier & sNullToEmpty(rcd3.GetValue(1)).ToLower
                                        End If
                                    End If
                                End If
                            End If
                            If sNullToEmpty(rcd3.GetValue(2)) <> "" And today_treatment_qualifer = False Then

                                If (InStr(sNullToEmpty(rcd3.GetValue(2)), "Left") <> 0) Or (InStr(sNullToEmpty(rcd3.GetValue(2)), "Right") <> 0) Then
                                    todayline = todayline & " on the " & sNullToEmpty(rcd3.GetValue(2)).ToLower

                                Else
                                    todayline = todayline & " " & sNullToEmpty(rcd3.GetValue(2)).ToLower
                                End If
                            End If
                            If today_treatment_list = Nothing Then
                                today_treatment_list = todayline
                            Else
                                If todayline.StartsWith(";") Then
                                    today_treatment_list &= todayline
                                Else
                                    today_treatment_list = today_treatment_list & "," & todayline
                                End If
                            End If
                        End If
                        If tableName = "complaints" Then
                            ' Complaint descriptions are joined by ", ". The joined text is
                            ' assigned only after the loop, because each row also overwrites
                            ' resturnResult with its own value.
                            If DescriptionValue = Nothing Then
                                DescriptionValue = rcd3.GetString(0)
                            Else
                                DescriptionValue = DescriptionValue & ", " & rcd3.GetString(0)
                            End If
                        End If

                        ' Custom phrases are joined with two spaces. todayline is reused here as
                        ' the accumulator, and it becomes the result after the loop.
                        If tableName = "phys_exam_custom" Then
                            If todayline = "" Then
                                todayline = rcd3.GetString(0)
                            Else
                                todayline = todayline & "  " & rcd3.GetString(0)
                            End If
                        End If
                    End If
                    linecount = linecount + 1
                    icounter = icounter + 1

                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
            ' Replaces the per-row value with all complaint descriptions joined.
            If tableName = "complaints" Then resturnResult = DescriptionValue

        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("resturnResult => Exception ..!!!! " & ex.Message)
        Finally
            If rcd3 IsNot Nothing Then
                rcd3.Close()
            End If
            ' cmd3 is disposed after the reader is closed; this also runs when the image branch
            ' returns from inside the loop.
            cmd3.Dispose()
        End Try
        ' The post-loop results below override whatever the last row left in resturnResult for
        ' these columns. An empty accumulator yields "".
        If columnName = "diagnostic_list" Or columnName = "diagnostic_sentence" Then
            If DiagnosisList <> Nothing Then
                If columnName = "diagnostic_sentence" Then
                    resturnResult = ReplaceLastCommaWithAnd(DiagnosisList)
                Else
                    resturnResult = DiagnosisList
                End If
            Else
                resturnResult = ""
            End If
        ElseIf columnName = "treatment_list" Or columnName = "treatment_sentence" Or columnName = "today_treatment_list" Or columnName = "today_treatment_sentence" Then
            If today_treatment_list <> Nothing Then
                ' The today's-treatment list and sentence and the plan sentence are finished with
                ' their own comma helpers. A plain treatment_list is returned as built.
                If columnName = "today_treatment_sentence" Then
                    resturnResult = ReplaceLastCommaWithAnd(today_treatment_list)
                ElseIf columnName = "treatment_sentence" Then
                    resturnResult = ReplaceLastCommaWithAnd2(today_treatment_list)
                ElseIf columnName = "today_treatment_list" Then
                    resturnResult = ReplaceLastCommaWithAnd(today_treatment_list)
                Else
                    resturnResult = today_treatment_list
                End If
            Else
                resturnResult = ""
            End If
        ElseIf tableName = "phys_exam_custom" Then
            ' The phrases joined in the loop replace the last row's single phrase.
            resturnResult = todayline
        End If

        'When the user checks 'On Set' and unchecks it again, the previously set Accident Type value is retrieved (Sketch# D-08768)
        If columnName = "accident_type" And (resturnResult = "Other Accident" Or resturnResult = "Symptoms Onset") Then
            resturnResult = ""
        End If

        ' These settings blank diagnosis output for SOAP reports after the query and building have
        ' already run, so the result is "" whatever the data holds.
        If (columnName = "diagnostic_list" Or columnName = "diagnostic_sentence") And _RptType = "SOAP" And NoPrintDiagnosisSoap = True Then
            resturnResult = ""
        End If

        If tableName = "visits" And columnName = "diagnosis" And _RptType = "SOAP" And NoPrintDiagnosisSoap = True Then
            resturnResult = ""
        End If

    End Function

    ''' <summary>
    ''' Wraps each dot-separated part of a name in square brackets after trimming it, and doubles
    ''' any "]" inside. "dbo.patient" becomes "[dbo].[patient]" and "a]b" becomes "[a]]b]". An empty
    ''' name becomes "[]".
    ''' </summary>
    Private Shared Function QuoteSqlName(ByVal name As String) As String
        Dim parts As String() = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            parts(i) = "[" & parts(i).Trim().Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function

End Class
