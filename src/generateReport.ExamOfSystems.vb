' Builds report text for one visit's examination, functional-level and duress/loss sections by
' querying the database over gDBConnection5. The text mixes RTF-style control words (\par, \b,
' \b0) with optional HTML bold tags. GetExamOfSystems reads the visit's exam header row, then
' calls GetMedExamSelected once for each system id from 1 to 14. It joins the opening text, a
' within-normal-limits sentence, the per-system findings and the closing text. GetROSSelected
' gathers review-of-systems answers for one system id, and GetFunctionLevels and GetDuressLoss
' group joined rows under bold headings and then append a free-text comment from
' visits_large_text. Each reader is closed before the next command runs on the shared connection,
' including before GetExamOfSystems calls GetMedExamSelected.
Option Strict Off
Imports melralin.solutions.globals
Imports System.Data.OleDb

Partial Public Class generateReport


  ''' <summary>
  ''' Returns the assembled exam-of-systems text for visitId, or an empty string when there is no
  ''' header row, no selected findings and no comments. Non-empty sections are joined in a fixed
  ''' order with " \par\par ": opening, normal-limits sentence, findings list, closing.
  ''' </summary>
  Private Function GetExamOfSystems(ByVal visitId As Integer) As String
    Dim lstrSQL As String
    Dim lComm As SqlClient.SqlCommand
    Dim lRead As SqlClient.SqlDataReader
    Dim lstrTargetText As String = ""
    Dim lstrPERestrictions As String = ""
    Dim lstrEOSOpening As String = ""
    Dim lstrEOSClosing As String = ""
    Dim lstrPrintInstructions As String = ""
    Dim lstrConstitutional_ok As String = ""
    Dim lstrEyes_ok As String = ""
    Dim lstrENT_ok As String = ""
    Dim lstrCardiovascular_ok As String = ""
    Dim lstrRespiratory_ok As String = ""
    Dim lstrGastrointestinal_ok As String = ""
    Dim lstrGenitourinary_ok As String = ""
    Dim lstrMusculoskeletal_ok As String = ""
    Dim lstrIntegumentary_ok As String = ""
    Dim lstrNeurological_ok As String = ""
    Dim lstrPsychiatric_ok As String = ""
    Dim lstrEndocrine_ok As String = ""
    Dim lstrHematologic_ok As String = ""
    Dim lstrAllergic_ok As String = ""
    Dim lstrNoteworthy_comments As String = ""
    Dim lstrBoldStart As String = ""
    Dim lstrBoldStop As String = ""
    Dim lstrResults As String
    ' The HTML bold markers only wrap the system headings in the findings list; when the global
    ' flag is off, both stay empty and the headings print plain.
    If gPrintReviewAndExaminationsInBold = True Then
      lstrBoldStart = "<b>"
      lstrBoldStop = "</b>"
    End If

    ' Only the first row returned for the visit is read. If there is none, every header string
    ' stays empty and only the findings list can produce output.
    lstrSQL = "select print_instructions, eos_opening, eos_closing, constitutional_ok,eyes_ok,ent_ok,cardiovascular_ok,respiratory_ok,gastrointestinal_ok,genitourinary_ok,musculoskeletal_ok,integumentary_ok,neurological_ok,psychiatric_ok,endocrine_ok,hematologic_ok,Allergic_ok   from med_exam_eos_general where visit_id = @visit_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", visitId)
    lRead = lComm.ExecuteReader
    If lRead.Read = True Then
      lstrPrintInstructions = sNullToEmpty(lRead("print_instructions"))
      lstrEOSOpening = sNullToEmpty(lRead("eos_opening"))
      lstrEOSClosing = sNullToEmpty(lRead("eos_closing"))
      lstrConstitutional_ok = sNullToEmpty(lRead("constitutional_ok"))
      lstrEyes_ok = sNullToEmpty(lRead("eyes_ok"))
      lstrENT_ok = sNullToEmpty(lRead("ent_ok"))
      lstrCardiovascular_ok = sNullToEmpty(lRead("cardiovascular_ok"))
      lstrRespiratory_ok = sNullToEmpty(lRead("respiratory_ok"))
      lstrGastrointestinal_ok = sNullToEmpty(lRead("gastrointestinal_ok"))
      lstrGenitourinary_ok = sNullToEmpty(lRead("genitourinary_ok"))
      lstrMusculoskeletal_ok = sNullToEmpty(lRead("musculoskeletal_ok"))
      lstrIntegumentary_ok = sNullToEmpty(lRead("integumentary_ok"))
      lstrNeurological_ok = sNullToEmpty(lRead("neurological_ok"))
      lstrPsychiatric_ok = sNullToEmpty(lRead("psychiatric_ok"))
      lstrEndocrine_ok = sNullToEmpty(lRead("endocrine_ok"))
      lstrHematologic_ok = sNullToEmpty(lRead("hematologic_ok"))
      lstrAllergic_ok = sNullToEmpty(lRead("Allergic_ok"))
    End If
    ' The reader has to be closed here because the GetMedExamSelected calls below run new commands
    ' on the same connection.
    lRead.Close()

    ' System ids 1 to 14 map to the heading labels in this order, and a system whose lookup
    ' returns nothing is left out. For example, if only ids 2 and 5 return text, the list becomes
    ' "Eyes: ..." CRLF "Respiratory: ...".
    lstrResults = GetMedExamSelected(visitId, 1)
    If lstrResults <> "" Then
      ' The CRLF is added only when an earlier system already produced text, so the list has no
      ' leading line break. Entries are separated by CRLF, not by \par.
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Constitutional: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 2)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Eyes: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 3)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "ENT: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 4)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Cardiovascular: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 5)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Respiratory: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 6)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Gastrointestinal: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 7)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Genitourinary: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 8)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Musculoskeletal: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 9)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Integumentary: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 10)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Neurological: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 11)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Psychiatric: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 12)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Endocrine: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 13)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Hematologic/lymphatic: " & lstrBoldStop & lstrResults
    End If
    lstrResults = GetMedExamSelected(visitId, 14)
    If lstrResults <> "" Then
      If lstrTargetText <> "" Then lstrTargetText = lstrTargetText & vbCrLf
      lstrTargetText = lstrTargetText & lstrBoldStart & "Allergic/immunologic: " & lstrBoldStop & lstrResults
    End If

    ' The opening text, when present, becomes the first section of the result.
    If lstrEOSOpening <> "" Then
      lstrPERestrictions = lstrEOSOpening
    End If
    ' Each non-empty *_ok column contributes its own stored text, lower-cased and followed by ",
    ' ". The system name is not used, and the order is fixed by the checks below.
    lstrNoteworthy_comments = ""
    If lstrConstitutional_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrConstitutional_ok.ToLower & ", "
    End If
    If lstrEyes_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrEyes_ok.ToLower & ", "
    End If
    If lstrENT_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrENT_ok.ToLower & ", "
    End If

    If lstrCardiovascular_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrCardiovascular_ok.ToLower & ", "
    End If
    If lstrRespiratory_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrRespiratory_ok.ToLower & ", "
    End If
    If lstrGastrointestinal_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrGastrointestinal_ok.ToLower & ", "
    End If
    If lstrGenitourinary_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrGenitourinary_ok.ToLower & ", "
    End If
    If lstrMusculoskeletal_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrMusculoskeletal_ok.ToLower & ", "
    End If
    If lstrIntegumentary_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrIntegumentary_ok.ToLower & ", "
    End If
    If lstrNeurological_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrNeurological_ok.ToLower & ", "
    End If
    If lstrPsychiatric_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrPsychiatric_ok.ToLower & ", "
    End If
    If lstrEndocrine_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrEndocrine_ok.ToLower & ", "
    End If
    If lstrHematologic_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrHematologic_ok.ToLower & ", "
    End If
    If lstrAllergic_ok <> "" Then
      lstrNoteworthy_comments = lstrNoteworthy_comments & lstrAllergic_ok.ToLower & ", "
    End If

    If lstrNoteworthy_comments <> "" Then
      ' Drops the final ", " left by the last entry. For example, "eyes, ent, " becomes "eyes,
      ' ent", and the sentence ends with ": eyes, ent.".
      lstrNoteworthy_comments = lstrNoteworthy_comments.Substring(0, lstrNoteworthy_comments.Length - 2)
      lstrNoteworthy_comments = "The following systems were examined and found to be within normal limits: " & lstrNoteworthy_comments & "."

      ' The separator is added only when an opening section already exists, so the result never
      ' starts with \par.
      If lstrPERestrictions = "" Then
        lstrPERestrictions = lstrNoteworthy_comments
      Else
        lstrPERestrictions = lstrPERestrictions & " \par\par " & lstrNoteworthy_comments
      End If
    End If

    ' The findings list joins after whatever the opening and normal-limits steps produced.
    If lstrTargetText <> "" Then
      If lstrPERestrictions = "" Then
        lstrPERestrictions = lstrTargetText
      Else
        lstrPERestrictions = lstrPERestrictions & " \par\par " & lstrTargetText
      End If
    End If

    ' The closing text is always the last section when present.
    If lstrEOSClosing <> "" Then
      If lstrPERestrictions = "" Then
        lstrPERestrictions = lstrEOSClosing
      Else
        lstrPERestrictions = lstrPERestrictions & " \par\par " & lstrEOSClosing
      End If
    End If
    Return lstrPERestrictions
  End Function
  ''' <summary>
  ''' Builds a comma-separated list of the print descriptions of the options recorded for one
  ''' review-of-systems id on this visit, in the options' sequence_no order. Any type 1 comment for
  ''' the same id is then appended after it.
  ''' </summary>
  Private Function GetROSSelected(ByVal VisitId As Integer, ByVal ReviewOfSystemsId As Integer) As String
    Dim lstrSQL As String
    Dim lComm As SqlClient.SqlCommand
    Dim lRead As SqlClient.SqlDataReader
    Dim lstrResults As String = ""

    lstrSQL = "select print_description from med_exam_ros a, review_of_systems_options b "
    lstrSQL = lstrSQL & " where a.visit_id = @visit_id and a.review_of_systems_id = b.review_of_systems_id "
    lstrSQL = lstrSQL & " and a.option_id = b.option_id "
    lstrSQL = lstrSQL & " and a.review_of_systems_id = @review_of_systems_id"
    lstrSQL = lstrSQL & " order by b.sequence_no "
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", VisitId)
    lComm.Parameters.AddWithValue("@review_of_systems_id", ReviewOfSystemsId)
    lRead = lComm.ExecuteReader
    ' The first description starts the list and each later one is prefixed with ", ". A NULL
    ' description becomes empty, which can leave an empty entry between commas.
    Do While lRead.Read
      If lstrResults = "" Then
        lstrResults = sNullToEmpty(lRead("print_description"))
      Else
        lstrResults = lstrResults & ", " & sNullToEmpty(lRead("print_description"))
      End If
    Loop
    lRead.Close()
    ' The comment lookup matches the exam_of_systems_id column against ReviewOfSystemsId, and
    ' comment_type 1 separates these comments from the type 2 exam comments.
    lstrSQL = "select comments from med_exam_comments where comment_type = 1 and visit_id = @visit_id and exam_of_systems_id = @exam_of_systems_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", VisitId)
    lComm.Parameters.AddWithValue("@exam_of_systems_id", ReviewOfSystemsId)
    lRead = lComm.ExecuteReader
    ' Only the first comment row is used. With no selected options the comment stands alone
    ' without the "Comments:" label; otherwise it follows on a new line with the label.
    If lRead.Read = True Then
      If lstrResults = "" Then
        lstrResults = sNullToEmpty(lRead("comments"))
      Else
        lstrResults = lstrResults & vbCrLf & "Comments: " & sNullToEmpty(lRead("comments"))
      End If
    End If
    lRead.Close()
    Return lstrResults
  End Function

  ''' <summary>
  ''' Lists the selected options for one exam-of-systems id on this visit in sequence_no order. Each
  ''' option's free-text description is added in parentheses after it, and any type 2 comment is
  ''' appended at the end. For example, rows ("Normal", empty) and ("Tender", "left side") give
  ''' "Normal, Tender (left side)".
  ''' </summary>
  Private Function GetMedExamSelected(ByVal VisitId As Integer, ByVal ExamOfSystemsId As Integer) As String
    Dim lstrSQL As String
    Dim lComm As SqlClient.SqlCommand
    Dim lRead As SqlClient.SqlDataReader
    Dim lstrResults As String = ""

    lstrSQL = "select a.description, b.print_description opt_desc from med_exam_eos a, exam_of_systems_options b "
    lstrSQL = lstrSQL & " where a.visit_id = @visit_id and a.exam_of_systems_id = b.exam_of_systems_id "
    lstrSQL = lstrSQL & " and a.option_id = b.option_id "
    lstrSQL = lstrSQL & " and a.exam_of_systems_id = @exam_of_systems_id"
    lstrSQL = lstrSQL & " order by b.sequence_no "
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", VisitId)
    lComm.Parameters.AddWithValue("@exam_of_systems_id", ExamOfSystemsId)
    lRead = lComm.ExecuteReader
    Do While lRead.Read
      If lstrResults = "" Then
        lstrResults = sNullToEmpty(lRead("opt_desc"))
      Else
        lstrResults = lstrResults & ", " & sNullToEmpty(lRead("opt_desc"))
      End If
      ' The parenthetical is appended right after the option just added, so it belongs to that
      ' option and not to the whole list.
      If sNullToEmpty(lRead("description")) <> "" Then lstrResults = lstrResults & " (" & sNullToEmpty(lRead("description")) & ")"
    Loop
    lRead.Close()
    lstrSQL = "select comments from med_exam_comments where comment_type = 2 and visit_id = @visit_id and exam_of_systems_id = @exam_of_systems_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", VisitId)
    lComm.Parameters.AddWithValue("@exam_of_systems_id", ExamOfSystemsId)
    lRead = lComm.ExecuteReader
    ' Same rule as the review-of-systems lookup: a lone comment appears unlabelled, otherwise it
    ' is placed on a new line after "Comments:".
    If lRead.Read = True Then
      If lstrResults = "" Then
        lstrResults = sNullToEmpty(lRead("comments"))
      Else
        lstrResults = lstrResults & vbCrLf & "Comments: " & sNullToEmpty(lRead("comments"))
      End If
    End If
    lRead.Close()
    Return lstrResults
  End Function

  ''' <summary>
  ''' Type 1 reads the visit's prior-function items, and any other value reads the function-limits
  ''' items. The same Type also picks which comment column is appended at the end.
  ''' </summary>
  Private Function GetFunctionLevels(ByVal visitId As Integer, ByVal Type As Integer) As String
    Dim lstrSQL As String
    Dim lstrTargetText As String = ""
    Dim lCurrAccListItem As String = ""
    Dim lCurrAccSchedItem As String = ""
    Dim lblnNewPrintItem As Boolean = False
    Dim lComm As SqlClient.SqlCommand
    Dim lRead As SqlClient.SqlDataReader
    Dim lstrLargeText As String = ""
    ' The SQL has no ORDER BY, so grouping depends on rows for the same level and sub-level
    ' arriving next to each other. A level that reappears in non-adjacent rows prints its heading
    ' again.
    lstrSQL = "select a.description fl, b.description fsl, c.description item "
    If Type = 1 Then
      lstrSQL = lstrSQL & "from functional_levels a, functional_sub_levels b, functional_items c,phys_exam_function_prior d "
    Else
      lstrSQL = lstrSQL & "from functional_levels a, functional_sub_levels b, functional_items c,phys_exam_function_limits d "
    End If
    lstrSQL = lstrSQL & "where a.functional_level_id = b.functional_level_id     "
    lstrSQL = lstrSQL & "and b.functional_level_id = c.functional_level_id "
    lstrSQL = lstrSQL & "and b.functional_sub_level_id = c.functional_sub_level_id "
    lstrSQL = lstrSQL & "and c.functional_item_id = d.functional_item_id "
    lstrSQL = lstrSQL & "and d.visit_id = @visit_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", visitId)
    lRead = lComm.ExecuteReader
    ' Every pass ends the text with item & ", ", so the two-character trims below always remove
    ' that separator. For example, rows (A,S1,x), (A,S1,y), (A,S2,z), (B,T,w) give "\b A\b0   \par
    ' S1: x, y;  \par     S2: z \par \b B\b0   \par     T: w".
    Do While lRead.Read
      ' A new level closes the previous item list with " \par " and starts a bold heading.
      ' Clearing the sub-level tracker forces the sub-level line to print even if its name repeats
      ' under the new level.
      If lCurrAccListItem <> sNullToEmpty(lRead("fl")) Then
        If lstrTargetText <> "" Then
          lstrTargetText = lstrTargetText.Substring(0, lstrTargetText.Length - 2)
          lstrTargetText = lstrTargetText & " \par "
        End If
        lstrTargetText = lstrTargetText & "\b " & sNullToEmpty(lRead("fl")) & "\b0  "
        lCurrAccSchedItem = ""
        lblnNewPrintItem = True
        lCurrAccListItem = sNullToEmpty(lRead("fl"))
      End If
      ' lblnNewPrintItem is True only for the first row after a heading. That first sub-level gets
      ' no trim and no "; ", while later sub-levels replace the trailing ", " with "; " before
      ' starting a new indented line.
      If lCurrAccSchedItem <> sNullToEmpty(lRead("fsl")) Then
        If lstrTargetText <> "" And lblnNewPrintItem = False Then lstrTargetText = lstrTargetText.Substring(0, lstrTargetText.Length - 2)
        If lblnNewPrintItem = False Then lstrTargetText = lstrTargetText & "; "

        lstrTargetText = lstrTargetText & " \par     " & sNullToEmpty(lRead("fsl")) & ": "
        lCurrAccSchedItem = sNullToEmpty(lRead("fsl"))
      End If
      lstrTargetText = lstrTargetText & sNullToEmpty(lRead("item")) & ", "
      lblnNewPrintItem = False
    Loop
    lRead.Close()
    ' Removes the ", " left after the last item. When no rows matched, the text stays empty.
    If lstrTargetText <> "" Then lstrTargetText = lstrTargetText.Substring(0, lstrTargetText.Length - 2)

    lstrSQL = "select function_prior_comments, function_limits_comments from visits_large_text where visit_id = @visit_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", visitId)
    lRead = lComm.ExecuteReader
    ' If more than one row exists for the visit, the last row's comment wins.
    Do While lRead.Read
      If Type = 1 Then
        lstrLargeText = sNullToEmpty(lRead("function_prior_comments"))
      Else
        lstrLargeText = sNullToEmpty(lRead("function_limits_comments"))
      End If
    Loop
    lRead.Close()
    ' The comment follows the structured list after a CRLF, or stands alone when no items matched.
    If lstrLargeText <> "" Then
      If lstrTargetText = "" Then
        lstrTargetText = lstrLargeText
      Else
        lstrTargetText = lstrTargetText & vbCrLf & lstrLargeText
      End If
    End If

    Return lstrTargetText
  End Function

  ''' <summary>
  ''' Type 1 reads the duties-under-duress items, and any other value reads the loss-of-enjoyment
  ''' items. Each item is printed on its own indented line under a bold level heading, with no
  ''' commas between items.
  ''' </summary>
  Private Function GetDuressLoss(ByVal visitId As Integer, ByVal Type As Integer) As String
    Dim lstrSQL As String
    Dim lstrTargetText As String = ""
    Dim lCurrAccListItem As String = ""
    Dim lblnNewPrintItem As Boolean = False
    Dim lComm As SqlClient.SqlCommand
    Dim lRead As SqlClient.SqlDataReader
    Dim lstrFunctionItem As String = ""
    Dim lstrLargeText As String = ""
    lstrSQL = "select a.description fl, b.description item, variable1, variable2, variable3 "
    If Type = 1 Then
      lstrSQL = lstrSQL & "from duress_loss_levels a, duress_loss_items b, phys_exam_duties_duress c "
    Else
      lstrSQL = lstrSQL & "from duress_loss_levels a, duress_loss_items b, phys_exam_loss_enjoyment c "
    End If
    lstrSQL = lstrSQL & "where a.duress_loss_level_id = b.duress_loss_level_id     "
    lstrSQL = lstrSQL & "and b.duress_loss_item_id = c.duress_loss_item_id "
    lstrSQL = lstrSQL & "and c.visit_id = @visit_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", visitId)
    lRead = lComm.ExecuteReader
    Do While lRead.Read
      ' A level change starts a new bold heading, preceded by " \par " unless it is the first
      ' text. As with functional levels, rows are grouped only when the same level arrives
      ' consecutively.
      If lCurrAccListItem <> sNullToEmpty(lRead("fl")) Then
        If lstrTargetText <> "" Then
          lstrTargetText = lstrTargetText & " \par "
        End If
        lstrTargetText = lstrTargetText & "\b " & sNullToEmpty(lRead("fl")) & "\b0 "
        lblnNewPrintItem = True
        lCurrAccListItem = sNullToEmpty(lRead("fl"))
      End If
      ' Item text may hold the placeholders %1, %2 and %3, which are filled from variable1 to
      ' variable3 for this visit. For example, "Unable to lift %1 lbs" with variable1 "20" becomes
      ' "Unable to lift 20 lbs". A NULL variable becomes empty text.
      lstrFunctionItem = sNullToEmpty(lRead("item"))
      ' Replace substitutes every occurrence of the placeholder, not only the first one.
      If lstrFunctionItem.IndexOf("%1") >= 0 Then
        lstrFunctionItem = lstrFunctionItem.Replace("%1", sNullToEmpty(lRead("variable1")))
      End If
      If lstrFunctionItem.IndexOf("%2") >= 0 Then
        lstrFunctionItem = lstrFunctionItem.Replace("%2", sNullToEmpty(lRead("variable2")))
      End If
      If lstrFunctionItem.IndexOf("%3") >= 0 Then
        lstrFunctionItem = lstrFunctionItem.Replace("%3", sNullToEmpty(lRead("variable3")))
      End If

      lstrTargetText = lstrTargetText & " \par     " & lstrFunctionItem

      lblnNewPrintItem = False
    Loop
    lRead.Close()
    ' The comment column follows the same Type choice as the item table, and the last row read
    ' wins.
    lstrSQL = "select duties_duress_comments, loss_enjoyment_comments from visits_large_text where visit_id = @visit_id"
    lComm = New SqlClient.SqlCommand(lstrSQL, gDBConnection5)
    lComm.Parameters.AddWithValue("@visit_id", visitId)
    lRead = lComm.ExecuteReader
    Do While lRead.Read
      If Type = 1 Then
        lstrLargeText = sNullToEmpty(lRead("duties_duress_comments"))
      Else
        lstrLargeText = sNullToEmpty(lRead("loss_enjoyment_comments"))
      End If
    Loop
    lRead.Close()
    ' The comment is placed after a CRLF following the item lines, or becomes the whole result
    ' when no items matched.
    If lstrLargeText <> "" Then
      If lstrTargetText = "" Then
        lstrTargetText = lstrLargeText
      Else
        lstrTargetText = lstrTargetText & vbCrLf & lstrLargeText
      End If
    End If

    Return lstrTargetText
  End Function

End Class
