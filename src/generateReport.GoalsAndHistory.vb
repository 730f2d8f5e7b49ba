' Builds text for a generated report from visit, plan and medical-history tables. It reads these
' through SqlClient readers on the shared connections gDBConnection5 and gDBConnection1.
' GetDetailedGoals returns a string that uses the RTF paragraph mark \par and groups goal rows
' into short-term, long-term and general sections. GetPlanCounterDetails returns nothing and
' instead adds plan-count entries to the class's _hashTable. GetMedicalHistoryCustom joins a
' case's condition descriptions into one comma-separated line. Each method closes its reader
' before opening the next one on the same connection, which a SqlConnection without multiple
' active result sets requires.
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals

Partial Public Class generateReport
#Region "functions"

#Region "Faxing"


    ''' <summary>
    ''' First reads the plan periods from soap2, then formats each detailed-goal row into one line
    ''' and files it under its type_code. The sections are joined in a fixed order: short, long,
    ''' general, then the free-text detail comment. Returns "" when the visit has none of these.
    ''' </summary>
    Private Function GetDetailedGoals(ByVal visitId As Integer) As String



        ' this function get the detailed goals for a given visit
        Dim result As String = ""
        Dim cmd As SqlClient.SqlCommand
        Dim sql_temp, plantext, shorttext, longtext, goaltext, shortheader, longheader, detailgoalstext, longperiod, shortperiod As String
        Dim longduration, shortduration As Integer
        Dim dr As SqlClient.SqlDataReader

        longtext = ""
        shorttext = ""
        goaltext = ""
        plantext = ""

        longperiod = ""
        shortperiod = ""
        detailgoalstext = ""
        shortheader = ""
        longheader = ""
        sql_temp = "select short_term_goal_duration, long_term_goal_duration, short_term_goal_period, long_term_goal_period, detail_goals_comment " & _
               " from soap2 " & _
                " where visit_id = " & visitId.ToString

        cmd = New SqlClient.SqlCommand(sql_temp, gDBConnection5)
        dr = cmd.ExecuteReader()

        ' If soap2 holds several rows for the visit, each row overwrites the values of the one
        ' before, so the last row read is used.
        Do While dr.Read()

            detailgoalstext = sNullToEmpty(dr("detail_goals_comment"))
            shortperiod = sNullToEmpty(dr("short_term_goal_period"))
            longperiod = sNullToEmpty(dr("long_term_goal_period"))
            shortduration = intNullToEmpty(dr("short_term_goal_duration"))
            longduration = intNullToEmpty(dr("long_term_goal_duration"))

        Loop
        dr.Close()

        ' A period gives a timed header, e.g. duration 4 and period "weeks" give "Short Term Goals
        ' Within: 4 weeks". Without a period the duration is not shown.
        If shortperiod <> "" Then
            shortheader = "Short Term Goals Within: " & shortduration.ToString & " " & shortperiod
        Else
            shortheader = "Short Term Goals"
        End If
        If longperiod <> "" Then
            longheader = "Long Term Goals Within: " & longduration.ToString & " " & longperiod
        Else
            longheader = "Long Term Goals"
        End If


        ' The left joins keep a goal row even when its area or option ids match nothing, so a
        ' missing lookup only leaves that piece of text empty. Ordering by daily_id fixes the line
        ' order within each section.
        sql_temp = "select daily_id, type_code, c.description action, d.description, area_location, b.area , by_amount, e.description qualifier, " & _
                 " option_action_id, option_description_id, a.treatment_area_id, option_qualifier_id, a.status, a.description actdesc, a.activity, a.status_dt, a.comments " & _
                 " from phys_exam_detailed_goals a " & _
                 " left outer join treatment_area b on a.treatment_area_id = b.treatment_area_id " & _
                 " left outer join goal_options c on a.option_action_id = c.option_id " & _
                 " left outer join goal_options d on a.option_description_id = d.option_id " & _
                 " left outer join goal_options e on a.option_qualifier_id = e.option_id  " & _
                  " where visit_id = " & visitId.ToString

        sql_temp = sql_temp & " order by daily_id "
        cmd = New SqlClient.SqlCommand(sql_temp, gDBConnection5)
        dr = cmd.ExecuteReader()


        Do While dr.Read()

            ' Reset for each row, so it holds only that row's finished line.
            plantext = ""

            ' "Goal" rows are phrased from the free-text description and activity. All other rows
            ' are phrased from option lookups, area and amount.
            If sNullToEmpty(dr("type_code")) = "Goal" Then


                If sNullToEmpty(dr("action")) <> "" Then
                    plantext = plantext + sNullToEmpty(dr("action"))
                End If
                If sNullToEmpty(dr("actdesc")) <> "" Then
                    If plantext = "" Then
                        plantext = plantext + sNullToEmpty(dr("actdesc"))
                    Else
                        plantext = plantext + " " + sNullToEmpty(dr("actdesc"))
                    End If
                End If
                ' Example: action "Walk", actdesc "independently" and activity "stairs" give "Walk
                ' independently: stairs".
                If sNullToEmpty(dr("activity")) <> "" Then
                    If plantext = "" Then
                        plantext = plantext + sNullToEmpty(dr("activity"))
                    Else
                        plantext = plantext + ": " + sNullToEmpty(dr("activity"))
                    End If
                End If
                If sNullToEmpty(dr("status")) <> "" Then
                    plantext = plantext + ", status: " + sNullToEmpty(dr("status"))
                    ' A status date equal to this default-date literal is treated as absent, so
                    ' only the status word is shown.
                    If dtNullToEmpty(dr("status_dt")) <> #12:00:00 AM# Then
                        plantext = plantext + " " + dtNullToEmpty(dr("status_dt")).ToShortDateString

                    End If
                End If

            Else
                ' Example: action "Increase", description "range of motion", area_location "Left",
                ' area "Shoulder", by_amount "20" and qualifier "%" give "Increase range of motion
                ' in the left shoulder by 20%". Any qualifier other than "%" is preceded by a
                ' space.
                If sNullToEmpty(dr("action")) <> "" Then
                    plantext = plantext + sNullToEmpty(dr("action"))
                End If

                If sNullToEmpty(dr("description")) <> "" Then
                    If plantext = "" Then
                        plantext = plantext + sNullToEmpty(dr("description"))
                    Else
                        plantext = plantext + " " + sNullToEmpty(dr("description"))
                    End If
                End If
                ' Location and area are lowercased so they read inside the sentence. The location
                ' appears only when an area is present.
                If sNullToEmpty(dr("area")) <> "" Then
                    plantext = plantext + " in the"

                    If sNullToEmpty(dr("area_location")) <> "" Then
                        plantext = plantext + " " + sNullToEmpty(dr("area_location")).ToLower
                    End If
                    plantext = plantext + " " + sNullToEmpty(dr("area")).ToLower
                End If
                If sNullToEmpty(dr("by_amount")) <> "" Then
                    plantext = plantext + " by " + sNullToEmpty(dr("by_amount"))
                    If sNullToEmpty(dr("qualifier")) = "%" Then
                        plantext = plantext + sNullToEmpty(dr("qualifier"))
                    Else
                        plantext = plantext + " " + sNullToEmpty(dr("qualifier"))
                    End If

                End If
                If sNullToEmpty(dr("status")) <> "" Then
                    plantext = plantext + ", status: " + sNullToEmpty(dr("status"))
                    If dtNullToEmpty(dr("status_dt")) <> #12:00:00 AM# Then
                        plantext = plantext + " " + dtNullToEmpty(dr("status_dt")).ToShortDateString
                    End If


                End If
            End If

            ' For every row type, comments go on their own line under the row's text.
            If sNullToEmpty(dr("comments")) <> "" Then plantext = plantext + vbCrLf + sNullToEmpty(dr("comments"))

            ' Rows whose type_code is not Short, Long or Goal still build a line, but it is added
            ' to no section.
            If sNullToEmpty(dr("type_code")) = "Short" Then


                If shorttext = "" Then
                    shorttext = plantext
                Else
                    shorttext = shorttext + vbCrLf + plantext
                End If
            End If

            If sNullToEmpty(dr("type_code")) = "Long" Then

                If longtext = "" Then
                    longtext = plantext
                Else
                    longtext = longtext + vbCrLf + plantext
                End If
            End If
            If sNullToEmpty(dr("type_code")) = "Goal" Then

                If goaltext = "" Then
                    goaltext = plantext
                Else
                    goaltext = goaltext + vbCrLf + plantext
                End If
            End If
        Loop
        dr.Close()
        ' type_code = Goal, Short Long


        If shorttext <> "" Then

            ' Only the short and long sections get headers. A header is followed by one paragraph
            ' mark, while lines within a section are separated by CRLF.
            result = shortheader & "\par " & shorttext
        End If

        ' "\par\par " leaves an empty paragraph between sections and is added only when an earlier
        ' section is already in the result.
        If longtext <> "" Then
            If result = "" Then
                result = longheader & "\par " & longtext
            Else
                result = result & "\par\par " & longheader & "\par " & longtext
            End If
        End If

        If goaltext <> "" Then
            If result = "" Then
                result = goaltext
            Else
                result = result & "\par\par " & goaltext
            End If
        End If
        If detailgoalstext <> "" Then

            ' "\par\par " is added only when another section comes before it.
            If result = "" Then
                result = detailgoalstext
            Else
                result = result + "\par\par " & detailgoalstext
            End If


        End If


        Return result

    End Function


    ''' <summary>
    ''' Adds "plan_count.current_count" (e.g. "3 of 10") and "plan_count.start_dt" to _hashTable
    ''' when the visit belongs to a plan with a number of visits. Otherwise it adds nothing.
    ''' </summary>
    Private Sub GetPlanCounterDetails(ByVal PatientId As Integer, ByVal VisitId As Integer)
        Dim newFreq As String = ""
        Dim PlanStartDate As Date
        Dim newcase As Integer



        Dim current_plancount As Int32


        Dim sqlstring As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        sqlstring = "select case_id, plan_start_dt, Plan_number_of_visits " & _
                                                " from visits a, soap2 b " & _
                                                " where a.patient_id = " & PatientId.ToString & " and a.visit_id = " & VisitId.ToString & " and a.visit_id = b.visit_id "

        cmd = New SqlClient.SqlCommand(sqlstring, gDBConnection5)

        dr = cmd.ExecuteReader()
        ' The last row read wins. If no row matches both patient and visit, newFreq stays "" and
        ' the count step is skipped.
        Do While dr.Read()
            PlanStartDate = dtNullToEmpty(dr("plan_start_dt"))
            newFreq = sNullToEmpty(dr("Plan_number_of_visits"))
            newcase = intNullToEmpty(dr("case_id"))
        Loop
        dr.Close()

        ' check the current count
        If newFreq <> "" AndAlso newFreq.Trim <> "0" Then

            ' Counts the visits of the same patient, case and plan start date that are dated on or
            ' before this visit, which gives this visit's position in the plan. For example, the
            ' third such visit with 10 planned gives "3 of 10".
            sqlstring = "select count(*) from visits a, soap2 b "
            ' ToString("u") gives "yyyy-MM-dd HH:mm:ssZ". The first 10 characters keep only the
            ' date part for comparison with plan_start_dt.
            sqlstring = sqlstring & " where a.visit_id = b.visit_id and b.plan_start_dt = '" & PlanStartDate.ToString("u").Substring(0, 10) & "' and patient_id = " & PatientId.ToString & " and case_id = " & newcase.ToString
            sqlstring = sqlstring & " and a.visit_date <= (select visit_date from visits where visit_id = " & VisitId.ToString & ")"
            cmd = New SqlClient.SqlCommand(sqlstring, gDBConnection5)

            dr = cmd.ExecuteReader()
            If dr.Read Then
                current_plancount = intNullToEmpty(dr(0))
                ' A zero count adds neither entry, so the two keys are added together or not at
                ' all.
                If current_plancount > 0 Then

                    _hashTable.Add("plan_count.current_count", current_plancount.ToString & " of " & newFreq)
                    _hashTable.Add("plan_count.start_dt", PlanStartDate.ToShortDateString)
                End If
            End If
            dr.Close()
        End If



    End Sub


    ''' <summary>
    ''' Maps the column name to a med_history_type code by substring: "current" gives "2", "past"
    ''' gives "3" and "fam" gives "4". The checks run in that order, so a name containing both
    ''' "current" and "past" gets "2".
    ''' </summary>
    Private Function GetMedicalHistoryCustom(ByVal columnName As String, ByVal caseId As Integer) As String

        Dim medhx As String = ""
        Dim result As String = ""

        If columnName.Contains("current") Then
            medhx = "2"

        ElseIf columnName.Contains("past") Then
            medhx = "3"
        ElseIf columnName.Contains("fam") Then
            medhx = "4"
        End If
        ' get the history
        Dim sql_select As String = "select c.description from medical_history_custom a, custom_med_conditions c" & _
            " where a.case_id = " & caseId.ToString & _
            " and a.med_cond_id = c.med_cond_id and a.med_history_type = " & medhx

        ' Runs through dbHelper on gDBConnection1, not on gDBConnection5 as the methods above do.
        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql_select)

        ' ", " goes before every description after the first, so three rows give "A, B, C" with no
        ' trailing separator, and no rows give "".
        Do While dr.Read()
            If result <> "" Then
                result = result & ", "
            End If
            result = result & sNullToEmpty(dr("description"))
        Loop
        dr.Close()

        Return result

    End Function

    Private Function GetFixations(ByVal columnName As String, ByVal caseId As Integer)

        Dim medhx As String = ""
        Dim result As String = ""

        If columnName.Contains("current") Then
            medhx = "2"

        ElseIf columnName.Contains("past") Then
            medhx = "3"
        ElseIf columnName.Contains("fam") Then
            medhx = "4"
        End If
        ' get the history
        Dim sql_select As String = ""

        Dim dr As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sql_select)

        ' Joins descriptions the same way as GetMedicalHistoryCustom, with ", " between them.
        Do While dr.Read()
            If result <> "" Then
                result = result & ", "
            End If
            result = result & sNullToEmpty(dr("description"))
        Loop
        dr.Close()

        Return result

    End Function


#End Region
#End Region


End Class
