' Builds report text from one visit's records: subluxation and fixation findings, adjustment
' areas, a numbered complaint list, pain-disability scores and an exercise activity log. Each
' builder takes a visit id, runs inline SQL on a shared global connection, walks the rows in order
' and joins them into phrases. The builders return strings to the caller, except GetLetterData,
' which stores a date into _hashTable, and ProcessLetterComplaints, which fills a placeholder from
' the PatientComplaints collection. Query errors are either shown in a message box or swallowed,
' so callers get whatever text was built before the failure.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports System.Text
Imports SchedulerShared
Imports System.Math
Imports melralin.solutions.globals.swglobals

Partial Public Class generateReport

    ''' <summary>
    ''' Returns the visit's current subluxation areas as one phrase, with each area prefixed by "at"
    ''' or "in the" according to its area id. Rows whose prior_subluxation is set are left out, so
    ''' only findings recorded for this visit appear. When PrintSubluxDetails is on, each area's
    ''' description is added in parentheses.
    ''' </summary>
    Private Function BuildSubluxation(ByVal VisitId As Integer, ByVal ColumnName As String) As String
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim str As String
        Dim sFieldValue As String = ""
        Dim bGotOne As Boolean = False
        Dim bGotValue As Boolean = False
        Dim sPrefix As String = "at "

        'only get subluxation if asked to
        If ColumnName <> "all" Then Return ""

        ' Joins the findings to subluxation_areas to get the area name. Column 2 returns the area
        ' id, which the loop uses to choose each prefix.
        str = "select b.area, a.description, a.subluxation_area_id from phys_exam_subluxation a, subluxation_areas b " & _
            "where a.visit_id = " & VisitId.ToString & " and a.subluxation_area_id = b.subluxation_area_id " & _
            "and (a.prior_subluxation is null or a.prior_subluxation = '')"
        ' Each named column narrows the query to an id range plus one extra id, and "1sacro" also
        ' switches the later prefix to "in the". Every branch orders by seq_no, so the phrase
        ' follows entry order.
        If ColumnName = "1cervical" Then
            str = str & " and (a.subluxation_area_id between 1 and 8 or a.subluxation_area_id = 28) order by seq_no"
        ElseIf ColumnName = "1thoracic" Then
            str = str & " and (a.subluxation_area_id between 9 and 20 or a.subluxation_area_id = 29) order by seq_no"
        ElseIf ColumnName = "1lumbar" Then
            str = str & " and (a.subluxation_area_id between 21 and 25 or a.subluxation_area_id = 30) order by seq_no"
        ElseIf ColumnName = "1sacro" Then
            str = str & " and a.subluxation_area_id between 26 and 27 order by seq_no"
            sPrefix = "in the "
        Else
            str = str & " order by seq_no"
        End If

        Try
            cmd = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            ' The first row starts the phrase; each later row adds ", name". For example, ids 5, 6
            ' and 26 with names A, B and C give "at A, B, in the C". Only ids of 26 or more get
            ' their own "in the" inside the list.
            While dtr.Read
                bGotValue = True
                If sFieldValue = "" Then
                    sFieldValue = dtr.GetString(0)
                    If ColumnName = "all" Then
                        If dtr.GetInt32(2) < 26 Then
                            sFieldValue = "at " & sFieldValue
                        Else
                            sFieldValue = "in the " & sFieldValue
                        End If
                    End If
                Else
                    If ColumnName = "all" And dtr.GetInt32(2) > 25 Then
                        sFieldValue = sFieldValue & ", in the " & dtr.GetString(0)
                    Else
                        sFieldValue = sFieldValue & ", " & dtr.GetString(0)
                    End If
                    ' bGotOne is set only from the second row on, so a single area is never passed
                    ' to ReplaceLastCommaWithAnd.
                    bGotOne = True
                End If

                ' The description is appended right after each area, so details stay attached to
                ' the area they belong to, as in "at A (d1), B".
                If PrintSubluxDetails Then
                    If Not dtr.IsDBNull(1) Then
                        If dtr.GetString(1) <> "" Then
                            sFieldValue = sFieldValue & " (" & dtr.GetString(1) & ")"
                        End If
                    End If
                End If
            End While
            dtr.Close()
        Catch ex As Exception
            ' On a query error, the partial phrase is kept and a message box shows the exception.
            If dtr IsNot Nothing Then dtr.Close()
            MessageBox.Show(ex.ToString)
        End Try

        ' replace the last comma with an 'and'
        If bGotOne Then sFieldValue = ReplaceLastCommaWithAnd(sFieldValue)

        ' In "all" mode the rows already carry their own prefixes, so sPrefix is added only for
        ' the narrowed columns, and only when at least one row was read.
        If ColumnName <> "all" And bGotValue Then
            sFieldValue = sPrefix & sFieldValue
        End If

        Return sFieldValue

    End Function

    ''' <summary>
    ''' Builds a fixation phrase from the visit's adjustment details rather than from exam findings.
    ''' Spinal segment codes are written as "at X" or "from X to Y". Other areas are written as "in
    ''' the ...", worded using area_location. Any parenthesised text is stripped as the phrase
    ''' grows.
    ''' </summary>
    Private Function BuildFixationFromAdjustments(ByVal VisitId As Integer, ByVal ColumnName As String) As String
        'Added  to build fixation from adjustments (phys_exam_daily_treatments_detail)
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim str As String
        Dim sFieldValue As String = ""
        Dim bGotOne As Boolean = False
        Dim bGotValue As Boolean = False
        Dim sPrefix As String = "at "

        'only get subluxation if asked to
        If ColumnName <> "all" Then Return ""

        ' Only adjustments whose treatment has treatment_cat_id 1 are read. The left join to
        ' treatment_area matches the area text up to just before an opening parenthesis.
        str += " SELECT a.area, b.description, a .daily_id, a.area_location, a.treatment_details, "
        str += " c.treatment_area_cat_id, b.print_as_entered, c.print_as_entered  "
        str += " FROM phys_exam_daily_treatments_detail a "
        str += " inner join treatments b on a.treatment_id = b.treatment_id "
        str += " left outer join treatment_area c on a.area = c.area and (substring(a.area,1,case when charindex('(',a.area) = 0 then 1 else charindex('(',a.area)-2 end )) = c.area  "
        str += " WHERE visit_id = " & VisitId.ToString
        str += " AND b.treatment_cat_id = 1 "

        Try
            cmd = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            While dtr.Read
                Dim AreaCol As String
                Dim AreaName As String
                bGotValue = True
                ' AreaCol keeps the first two characters of the area, which are looked up in the
                ' segment-code list below. For example, "C5 to C7" gives "C5", which is found, so
                ' the text becomes "from C5 to C7".
                AreaCol = dtr.GetString(0)
                AreaName = dtr.GetString(0)

                Dim LenString As Integer
                LenString = AreaCol.Length
                If LenString.ToString > 1 Then
                    AreaCol = dtr.GetString(0).Substring(0, 2)
                End If


                If sFieldValue = "" Then
                    sFieldValue = dtr.GetString(0)
                    If ColumnName = "all" Then
                        ' InStr returns the match position, and any nonzero position counts as
                        ' True here. So a two-character prefix found anywhere in the code list
                        ' marks the row as a spinal segment.
                        If InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SUVSTD", AreaCol) Then
                            If dtr.GetString(0).Contains(" to ") Then
                                sFieldValue = "from " & sFieldValue
                            Else
                                sFieldValue = "at " & sFieldValue
                            End If

                        Else

                            ' For non-spinal areas, Right or Left goes before the area and
                            ' Bilaterally goes after it, both lowercased. For example, area
                            ' "Shoulder" with Left gives "in the left shoulder". With no location,
                            ' the area is lowercased after "in the".
                            Dim treatArea As String = ""
                            If sNullToEmpty(dtr(3)) <> "" Then
                                treatArea = dtr.GetString(3)
                                ' On the first row, a location value other than these three leaves
                                ' sFieldValue as the raw area text, with no prefix.
                                If treatArea = "Right" Or treatArea = "Left" Then
                                    sFieldValue = "in the " & treatArea.ToLower & " " & dtr.GetString(0).ToLower
                                ElseIf treatArea = "Bilaterally" Then
                                    sFieldValue = "in the " & dtr.GetString(0).ToLower & " " & treatArea.ToLower
                                End If

                            Else
                                sFieldValue = "in the " & sFieldValue
                                sFieldValue = sFieldValue.Replace(dtr.GetString(0), dtr.GetString(0).ToLower)
                            End If

                        End If

                    End If


                Else
                    ' Later rows repeat the same spinal or non-spinal choice, joined with ", ".
                    ' For non-spinal rows whose location is not Right, Left or Bilaterally,
                    ' nothing is appended.
                    If ColumnName = "all" And InStr("C1C2C3C4C5C6C7T1T2T3T4T5T6T7T8T9T10T11T12L1L2L3L4L5S1S2SUVSTD", AreaCol) = 0 Then

                        Dim treatArea As String = ""
                        If sNullToEmpty(dtr(3)) <> "" Then
                            treatArea = dtr.GetString(3)
                            If treatArea = "Right" Or treatArea = "Left" Then
                                sFieldValue = sFieldValue & ", in the " & treatArea.ToLower & " " & dtr.GetString(0).ToLower
                            ElseIf treatArea = "Bilaterally" Then
                                sFieldValue = sFieldValue & ", in the " & dtr.GetString(0).ToLower & " " & treatArea.ToLower
                            End If

                        Else
                            sFieldValue = sFieldValue & ", in the " & dtr.GetString(0).ToLower
                        End If
                    Else

                        If dtr.GetString(0).Contains(" to ") Then
                            sFieldValue = sFieldValue & ", from " & dtr.GetString(0)
                        Else
                            sFieldValue = sFieldValue & ", at " & dtr.GetString(0)
                        End If

                    End If
                    bGotOne = True
                End If

                ' After each row, the first "(" through the first ")" of the whole phrase so far
                ' is removed. If a ")" is missing, Remove gets a bad length and throws, and the
                ' inner Catch leaves the phrase unchanged.
                Try
                    Dim LeftPosition As String
                    Dim RightPosition As String
                    'the following section will remove any text in parentheses - case 18329
                    LeftPosition = InStr(1, sFieldValue, "(")
                    RightPosition = InStr(1, sFieldValue, ")")

                    If LeftPosition > 0 Then
                        sFieldValue = sFieldValue.Remove(LeftPosition - 1, RightPosition - LeftPosition + 1)
                    End If

                Catch ex As Exception

                End Try

            End While
            dtr.Close()
        Catch ex As Exception
            ' On a query error, the phrase built so far is kept and the exception is shown.
            If dtr IsNot Nothing Then dtr.Close()
            MessageBox.Show(ex.ToString)
        End Try

        ' Removing "(...)" leaves a space before the next comma. For example, "at C5 (P-A)"
        ' followed by ", at C6" becomes "at C5 , at C6", which this step tidies to "at C5, at C6".
        If sFieldValue <> "" Then
            sFieldValue = sFieldValue.Replace(" ,", ",")
        End If

        Return sFieldValue

    End Function

    ''' <summary>
    ''' Returns the visit's current fixation areas as a phrase, just as BuildSubluxation does, but
    ''' from phys_exam_fixation. Areas with id 26 or above are also lowercased after "in the".
    ''' Descriptions are appended when PrintFixationDetails is on.
    ''' </summary>
    Private Function BuildFixation(ByVal VisitId As Integer, ByVal ColumnName As String) As String
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim str As String
        Dim sFieldValue As String = ""
        Dim bGotOne As Boolean = False
        Dim bGotValue As Boolean = False
        Dim sPrefix As String = "at "

        'only get subluxation if asked to
        If ColumnName <> "all" Then Return ""

        ' Fixation ids are matched against subluxation_areas, so both phrase builders use the same
        ' area names and id ranges. Rows with prior_fixation set are excluded.
        str = "select b.area, a.description, a.fixation_area_id from phys_exam_fixation a, subluxation_areas b " & _
            "where a.visit_id = " & VisitId.ToString & " and a.fixation_area_id = b.subluxation_area_id " & _
            "and (a.prior_fixation is null or a.prior_fixation = '')"
        If ColumnName = "1cervical" Then
            str = str & " and (a.fixation_area_id between 1 and 8 or a.fixation_area_id = 28) order by seq_no"
        ElseIf ColumnName = "1thoracic" Then
            str = str & " and (a.fixation_area_id between 9 and 20 or a.fixation_area_id = 29) order by seq_no"
        ElseIf ColumnName = "1lumbar" Then
            str = str & " and (a.fixation_area_id between 21 and 25 or a.fixation_area_id = 30) order by seq_no"
        ElseIf ColumnName = "1sacro" Then
            str = str & " and a.fixation_area_id between 26 and 27 order by seq_no"
            sPrefix = "in the "
        Else
            str = str & " order by seq_no"
        End If

        Try
            cmd = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            While dtr.Read
                bGotValue = True
                If sFieldValue = "" Then
                    sFieldValue = dtr.GetString(0)
                    If ColumnName = "all" Then
                        ' Ids below 26 read "at Name", and the rest read "in the name". Replace
                        ' lowercases every occurrence of this area's text already in the phrase,
                        ' not only the one just added.
                        If dtr.GetInt32(2) < 26 Then
                            sFieldValue = "at " & sFieldValue
                        Else
                            sFieldValue = "in the " & sFieldValue
                            sFieldValue = sFieldValue.Replace(dtr.GetString(0), dtr.GetString(0).ToLower)
                        End If
                    End If
                Else
                    If ColumnName = "all" And dtr.GetInt32(2) > 25 Then
                        sFieldValue = sFieldValue & ", in the " & dtr.GetString(0)
                        sFieldValue = sFieldValue.Replace(dtr.GetString(0), dtr.GetString(0).ToLower)
                    Else
                        sFieldValue = sFieldValue & ", " & dtr.GetString(0)
                    End If
                    ' As in BuildSubluxation, bGotOne is set only from the second row on, so one
                    ' area is never passed to ReplaceLastCommaWithAnd.
                    bGotOne = True
                End If

                If PrintFixationDetails Then
                    If Not dtr.IsDBNull(1) Then
                        If dtr.GetString(1) <> "" Then
                            sFieldValue = sFieldValue & " (" & dtr.GetString(1) & ")"
                        End If
                    End If
                End If
            End While
            dtr.Close()
        Catch ex As Exception
            If dtr IsNot Nothing Then dtr.Close()
            MessageBox.Show(ex.ToString)
        End Try

        ' replace the last comma with an 'and'
        If bGotOne Then sFieldValue = ReplaceLastCommaWithAnd(sFieldValue)

        ' Narrowed columns get a single sPrefix in front of the whole list, while "all" relies on
        ' the per-row prefixes.
        If ColumnName <> "all" And bGotValue Then
            sFieldValue = sPrefix & sFieldValue
        End If

        Return sFieldValue

    End Function

    ''' <summary>
    ''' Looks up the earliest visit date in the same case as VisitId for the current patient. It
    ''' adds that date under "cases.first_visit_date" as a short date string.
    ''' </summary>
    Private Sub GetLetterData(ByVal VisitId As Integer)
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim str As String

        Try

            'get first visit date
            str = "select min(visit_date) from visits where patient_id = " & gnCurrentPatientId.ToString & _
                  " and case_id = (select case_id from visits where patient_id = " & gnCurrentPatientId.ToString & _
                  " and visit_id = " & VisitId.ToString & ")"
            ' The subquery finds the case of this visit, and min(visit_date) then covers every
            ' visit of that case. With no matching visits, min returns NULL and nothing is added.
            cmd = New SqlCommand(str, gDBConnection4)
            dtr = cmd.ExecuteReader
            dtr.Read()
            If Not dtr.IsDBNull(0) Then
                _hashTable.Add("cases.first_visit_date", dtNullToEmpty(dtr(0)).ToShortDateString)
            End If

        Catch ex As Exception

        Finally
            ' Every error, including a failing Add, is swallowed. The reader is closed only if
            ' ExecuteReader got as far as returning one.
            If dtr IsNot Nothing Then dtr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the "&lt;%compaints_letter_list%&gt;" token with a numbered, line-per-complaint
    ''' list built from PatientComplaints. The placeholder spelling must match the report templates
    ''' exactly. With no complaints, the text is returned untouched and the token stays.
    ''' </summary>
    Private Function ProcessLetterComplaints(ByVal reportText As String) As String
        Dim Complaints As String
        Dim i As Integer
        Dim sFrequency As String
        Dim temp As String

        If PatientComplaints.Count = 0 Then Return reportText

        ' i starts at 0 by default, and Complaints starts as Nothing, which VB's = "" treats as
        ' empty. Each item overwrites the shared PatientComplaint field.
        While i < PatientComplaints.Count
            PatientComplaint = CType(PatientComplaints(i), structPatientCompliants)
            If PatientComplaint.Frequency <> "" Then
                sFrequency = PatientComplaint.Frequency & " "
            Else
                sFrequency = ""
            End If

            ' Image area 26 prints only the trimmed area name, with no pain type. For example,
            ' Frequency "Constant", area "neck", type "pain" and severity "Moderate" give "1.
            ' Constant neck pain that is moderate in severity".
            If PatientComplaint.ImageAreaId = 26 Then
                temp = (i + 1).ToString & ". " & sFrequency & PatientComplaint.ComplaintArea.Trim
            Else
                temp = (i + 1).ToString & ". " & sFrequency & PatientComplaint.ComplaintArea & " " & PatientComplaint.PainType
            End If
            If PatientComplaint.Severity <> "" Then
                temp = temp & " that is " & PatientComplaint.Severity.ToLower & " in severity"
            End If

            If Complaints = "" Then
                Complaints = temp
            Else
                Complaints = Complaints & vbCrLf & temp
            End If
            i = i + 1
        End While
        reportText = Replace(reportText, "<%compaints_letter_list%>", Complaints)

        Return reportText
    End Function

    ''' <summary>
    ''' Lists each answered pain-disability item as "statement (score)", with items separated by two
    ''' spaces. Column n takes its wording from gDailyLivingText1To10(n), so the 15 selected columns
    ''' must stay in the same order as that table.
    ''' </summary>
    Private Function BuildPainDisability(ByVal visitId As Integer) As String
        Dim count As Integer = 0
        Dim dtr As SqlDataReader
        Dim str As String
        Dim ret As String = ""

        Try
            str = "select pdq_1_score,pdq_2_score,pdq_3_score,pdq_4_score,pdq_5_score,pdq_6_score,pdq_7_score,pdq_8_score,pdq_9_score,pdq_10_score,pdq_11_score,pdq_12_score," & _
                  "pdq_13_score,pdq_14_score,pdq_15_score from daily_living_1_to_10 where visit_id = " & visitId.ToString
            Dim cmd As SqlCommand = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            While dtr.Read
                ' count is not reset between rows, so only the first row's scores are read, and
                ' any later rows add nothing. NULL scores are skipped, so unanswered items leave
                ' no gap in the text.
                While count < 15
                    If Not dtr.IsDBNull(count) Then
                        If ret = "" Then
                            ret = gDailyLivingText1To10(count).sStatement1 & " (" & dtr(count).ToString & ")"
                        Else
                            ret = ret & "  " & gDailyLivingText1To10(count).sStatement1 & " (" & dtr(count).ToString & ")"
                        End If
                    End If
                    count = count + 1
                End While
            End While
        Catch ex As Exception
        Finally
            ' Errors are swallowed here, so a failure midway returns the items listed up to that
            ' point.
            If dtr IsNot Nothing Then dtr.Close()
        End Try
        Return ret

    End Function

    ''' <summary>
    ''' Builds the visit's activity log as RTF text, using "\par" for paragraph breaks. The first
    ''' query gives the header times and notes, and the second gives one line per exercise in
    ''' daily_id order. The notes are appended last, even when there are no exercise rows.
    ''' </summary>
    Private Function BuildDailyLog(ByVal visitId As Integer) As String
        Dim count As Integer = 0
        Dim dtr As SqlDataReader
        Dim str As String
        Dim ret As String = ""
        Dim sText As String

        Dim logNotes As String
        Dim logTimeStart As String
        Dim logTimeEnd As String
        Dim logTimeDuration As String

        Try
            str = "select log_notes, log_start_time,log_end_time,log_duration from phys_exam_daily_treatments where visit_id = " & visitId.ToString
            Dim cmd As SqlCommand = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            ' Only the first summary row is used. With none, the four values stay Nothing, and the
            ' later <> "" tests treat them as empty.
            If dtr.Read Then
                logNotes = sNullToEmpty(dtr("log_notes"))
                logTimeStart = sNullToEmpty(dtr("log_start_time"))
                logTimeEnd = sNullToEmpty(dtr("log_end_time"))
                logTimeDuration = sNullToEmpty(dtr("log_duration"))
            End If
            ' The first reader must be closed before the second command runs on the same
            ' connection. Unless multiple active result sets are enabled, a connection holds only
            ' one open reader.
            dtr.Close()
            str = "select daily_id, a.treatment_area_id, a.exercise_id, area, description, area_location, set1_reps, set1_no, set2_reps, set2_no, set3_reps, set3_no, " & _
                  "comments, units " & _
                  "from phys_exam_daily_treatments_log a, exercises b, treatment_area c " & _
                  " where visit_id = " & visitId.ToString & " and a.exercise_id = b.exercise_id and a.treatment_area_id = c.treatment_area_id"
            str = str & " order by daily_id "

            cmd = New SqlCommand(str, gDBConnection5)
            dtr = cmd.ExecuteReader
            While dtr.Read
                sText = ""
                ' The header is written only for the first exercise row, so a visit with no
                ' exercises gets no title or times. For example, the default title with all three
                ' times gives "\par\par Activity Log - Start Time: 9:00  End Time: 9:30  Duration:
                ' 30 minutes".
                If count = 0 Then
                    If LogPrintTitle = "" Then
                        ret = "\par\par Activity Log"
                    Else
                        ret = "\par " & LogPrintTitle
                    End If
                    If logTimeStart <> "" Then ret = ret & " - Start Time: " & logTimeStart
                    If logTimeEnd <> "" Then ret = ret & "  End Time: " & logTimeEnd
                    If logTimeDuration <> "" Then
                        ' Duration takes the " - " separator only when no start time precedes it,
                        ' so the header always reads as one dash-led list.
                        If logTimeStart <> "" Then
                            ret = ret & "  Duration: " & logTimeDuration & " minutes"
                        Else
                            ret = ret & " - Duration: " & logTimeDuration & " minutes"
                        End If
                    End If
                End If
                If sNullToEmpty(dtr("area_location")) <> "" Then sText = sNullToEmpty(dtr("area_location")) & " "
                sText = sText & sNullToEmpty(dtr("area"))
                sText = sText & " " & sNullToEmpty(dtr("description"))
                ' Each set is printed only if reps or a count is present, and units follow only
                ' when a count is present. For example, reps 10, count 3 and units "lbs" give "
                ' Set 1:10 reps/3 lbs", while reps alone give " Set 1:10 reps".
                If sNullToEmpty(dtr("set1_reps")) <> "" Or sNullToEmpty(dtr("set1_no")) <> "" Then
                    sText = sText & " Set 1:"
                    If sNullToEmpty(dtr("set1_reps")) <> "" Then sText = sText & sNullToEmpty(dtr("set1_reps")) & " reps"
                    If sNullToEmpty(dtr("set1_no")) <> "" Then
                        If sNullToEmpty(dtr("set1_reps")) <> "" Then
                            sText = sText & "/" & sNullToEmpty(dtr("set1_no"))
                        Else
                            sText = sText & sNullToEmpty(dtr("set1_no"))
                        End If
                        sText = sText & " " & sNullToEmpty(dtr("units"))
                    End If
                End If

                If sNullToEmpty(dtr("set2_reps")) <> "" Or sNullToEmpty(dtr("set2_no")) <> "" Then
                    sText = sText & " Set 2:"
                    If sNullToEmpty(dtr("set2_reps")) <> "" Then sText = sText & sNullToEmpty(dtr("set2_reps")) & " reps"
                    If sNullToEmpty(dtr("set2_no")) <> "" Then
                        If sNullToEmpty(dtr("set2_reps")) <> "" Then
                            sText = sText & "/" & sNullToEmpty(dtr("set2_no"))
                        Else
                            sText = sText & sNullToEmpty(dtr("set2_no"))
                        End If
                        sText = sText & " " & sNullToEmpty(dtr("units"))
                    End If
                End If

                If sNullToEmpty(dtr("set3_reps")) <> "" Or sNullToEmpty(dtr("set3_no")) <> "" Then
                    sText = sText & " Set 3:"
                    If sNullToEmpty(dtr("set3_reps")) <> "" Then sText = sText & sNullToEmpty(dtr("set3_reps")) & " reps"
                    If sNullToEmpty(dtr("set3_no")) <> "" Then
                        If sNullToEmpty(dtr("set3_reps")) <> "" Then
                            sText = sText & "/" & sNullToEmpty(dtr("set3_no"))
                        Else
                            sText = sText & sNullToEmpty(dtr("set3_no"))
                        End If
                        sText = sText & " " & sNullToEmpty(dtr("units"))
                    End If
                End If
                If sNullToEmpty(dtr("comments")) <> "" Then
                    sText = sText & " - " & sNullToEmpty(dtr("comments"))
                End If
                count = count + 1
                ret = ret & "\par " & sText
            End While
            dtr.Close()
        Catch ex As Exception
        Finally
            ' Errors are swallowed, so the lines built so far are still returned, followed by any
            ' log notes.
            If dtr IsNot Nothing Then dtr.Close()
        End Try

        If logNotes <> "" Then
            ret = ret & "\par " & logNotes
        End If


        Return ret
    End Function

End Class
