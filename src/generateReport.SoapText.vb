' Helpers for building report text: they cut or replace marker-delimited blocks in report text,
' collect bound fields and a visit's changed values into a hashtable, and assemble a
' review-of-systems passage. The three text helpers take 1-based positions from InStr and convert
' them to the 0-based indexes that String.Remove and Substring expect. LoadChangedItemsForSOAP and
' GetReviewOfSystems run several queries in turn on gDBConnection5. Each reader is closed before
' the next command executes, because a connection normally allows only one open reader at a time.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports melralin.solutions.reportengine.clsConvertedReports
Imports melralin.solutions.globals.swglobals

Partial Public Class generateReport

    ''' <summary>
    ''' Removes everything from Pos, the 1-based start of the opening marker, through the end of the
    ''' first EndMarker in the text. For example, with "ab&lt;X&gt;cd&lt;/X&gt;ef", Pos 3 and
    ''' EndMarker "&lt;/X&gt;" found at 8, the count is 8+4-3=9, so Remove(2, 9) leaves "abef". Pos
    ''' must lie before the first EndMarker in the whole text, or the count is negative and Remove
    ''' throws.
    ''' </summary>
    Private Function StripSOAPInfo(ByVal ReportText As String, ByVal Pos As Integer, ByVal Marker As String, ByVal EndMarker As String) As String
        Dim EndTag As Integer

        EndTag = InStr(ReportText, EndMarker)
        ' With no end marker the user is told, and the text comes back unchanged.
        If EndTag = 0 Then
            MessageBox.Show("Invalid Substitue string defined - no end tag (" & EndMarker & ")")
            Return ReportText
        End If
        ReportText = ReportText.Remove(Pos - 1, EndTag + EndMarker.Length - Pos)
        Return ReportText
    End Function

    ''' <summary>
    ''' Removes only the first occurrence of TagToDelete. For "a&lt;P&gt;b", InStr gives 2, and
    ''' Remove(1, 3) yields "ab". The text is returned unchanged when the tag is absent.
    ''' </summary>
    Private Function RemoveTag(ByVal ReportText As String, ByVal TagToDelete As String) As String
        Dim TagEnd As Integer

        TagEnd = InStr(ReportText, TagToDelete)
        If TagEnd = 0 Then Return ReportText
        ReportText = ReportText.Remove(TagEnd - 1, TagToDelete.Length)
        Return ReportText
    End Function

    ''' <summary>
    ''' Replaces a marker-delimited block with generated text. The list between the markers is split
    ''' on commas, and each numeric entry is looked up through GetRandomCustomText. The results are
    ''' concatenated with no separator, and non-numeric entries add nothing. For example, an inner
    ''' list "4, a,7" gives the text for key 4 followed by the text for key 7.
    ''' </summary>
    Private Function SubstituteForReportText(ByVal ReportText As String, ByVal Pos As Integer, ByVal Marker As String, ByVal EndMarker As String) As String
        Dim EndTag As Integer
        Dim SubsRef() As String
        Dim SearchString As String
        Dim ReplacementKey As String
        Dim i As Integer
        ' Split needs a Char array, so the comma is wrapped in a one-element array.
        Dim Delimiter() As Char = {System.Convert.ToChar(",")}
        Dim Substitute As String
        Dim SubstituteText As String
        Dim ActualTextToDelete As String

        Substitute = ""
        SubstituteText = ""
        EndTag = InStr(ReportText, EndMarker)
        ' Without an end marker the text is returned untouched, so no replacement happens.
        If EndTag = 0 Then
            MessageBox.Show("Invalid Substitue string defined - no end tag (ENDSUBSTITUTE>)")
            Return ReportText
        End If

        ' Uses the same count arithmetic as StripSOAPInfo, so the extracted block includes both
        ' the opening marker and the end marker.
        SearchString = ReportText.Substring(Pos - 1, EndTag + EndMarker.Length - Pos)
        ' The full block, markers included, is kept so the later Replace can find it verbatim.
        ActualTextToDelete = SearchString
        ' Replace removes every occurrence of each marker, not just the outer pair.
        SearchString = SearchString.Replace(Marker, "")
        SearchString = SearchString.Replace(EndMarker, "")
        SubsRef = SearchString.Split(Delimiter)
        For i = 0 To SubsRef.Length - 1
            Substitute = ""
            ReplacementKey = SubsRef(i).Trim()
            ' A decimal string such as "2.5" passes IsNumeric, and CInt then rounds it to even,
            ' giving 2.
            If IsNumeric(ReplacementKey) Then
                ' VisitId here is the class-level member, because this method has no visit
                ' parameter.
                Substitute = GetRandomCustomText(VisitId, CInt(ReplacementKey))
            End If
            SubstituteText &= Substitute
        Next
        ' String.Replace substitutes every identical copy of the block anywhere in the report, not
        ' only the one at Pos.
        ReportText = ReportText.Replace(ActualTextToDelete, SubstituteText)
        Return ReportText
    End Function


    ''' <summary>
    ''' Fills HashTbl in three passes. First, every binding in the listed exam tables is seeded with
    ''' an empty value. Next, the visit's changes overwrite those entries with new values. Finally,
    ''' for each body region with a changed rom field, the region's rom type column is stored.
    ''' HashTbl is only mutated, never reassigned.
    ''' </summary>
    Private Sub LoadChangedItemsForSOAP(ByRef HashTbl As Hashtable, ByVal visitId As Integer)
        Dim q As String = "select bind, bind_table, bind_column from report_bind where bind_table not in ('report_admin','employee','notes') "
        q &= " and bind_table in ('phys_exam_diagnostic_requests','phys_exam_ortho_ii','phy_exam_vital_men_post','phy_exam_neuro','phy_exam_ortho','phys_exam_foot','phy_exam_rom','phys_exam_systems_review','phys_exam_dynamic_combos','phys_exam_add_notes') "

        Dim cmdRB As New SqlCommand(q, gDBConnection5)
        Dim drrb As SqlDataReader = cmdRB.ExecuteReader
        Dim ItemIndex As String
        While drrb.Read
            ' From the first field get a table column identifier
            ItemIndex = sNullToEmpty(drrb(0))
            ' Keys are the bind text with the first two and last two characters dropped. For
            ' "[[tbl.col]]" (11 characters), Substring(2, 7) gives "tbl.col". Binds shorter than
            ' four characters make Substring throw.
            ItemIndex = ItemIndex.Substring(2, ItemIndex.Length - 4)
            ' The check avoids Hashtable.Add throwing on a duplicate key when two bindings reduce
            ' to the same key.
            If Not HashTbl.ContainsKey(ItemIndex) Then
                HashTbl.Add(ItemIndex, "")
            End If
        End While
        drrb.Close()

        ' Joins the visit's recorded changes to the bindings on table and column name, so only
        ' bound columns come back.
        q = "select bind, new_value, old_value from visit_changes a, report_bind b where visit_id = " & visitId.ToString
        q &= " and a.table_name = b.bind_table and a.column_name = b.bind_column"
        cmdRB = New SqlCommand(q, gDBConnection5)
        Dim drChanges As SqlDataReader = cmdRB.ExecuteReader
        Dim OriginalTxt As String
        Dim NewText As String
        Dim ROMCervical As Boolean = False
        Dim ROMLumbar As Boolean = False
        Dim ROMElbow As Boolean = False
        Dim ROMWrist As Boolean = False
        Dim ROMHip As Boolean = False
        Dim ROMKnee As Boolean = False
        Dim ROMAnkle As Boolean = False
        Dim ROMDorsal As Boolean = False
        Dim ROMShoulder As Boolean = False

        While drChanges.Read
            ' From the first field get a table column identifier
            OriginalTxt = sNullToEmpty(drChanges(2))
            NewText = sNullToEmpty(drChanges(1))
            ItemIndex = sNullToEmpty(drChanges(0))
            ItemIndex = ItemIndex.Substring(2, ItemIndex.Length - 4)
            ' Only changes whose new value differs from the old one update the table, so an
            ' unchanged value keeps its seeded empty string.
            If Not (OriginalTxt = NewText) Then
                If Not HashTbl.ContainsKey(ItemIndex) Then
                    ' A key not seeded by the first query is still added here, and later rows for
                    ' the same key overwrite earlier ones.
                    HashTbl.Add(ItemIndex, NewText)
                Else
                    HashTbl.Item(ItemIndex) = NewText
                End If
                ' These are substring tests, so any key containing a region name anywhere sets
                ' that region's flag.
                If Not ItemIndex.IndexOf("rom_cervical") = -1 Then ROMCervical = True
                If Not ItemIndex.IndexOf("rom_lumbar") = -1 Then ROMLumbar = True
                If Not ItemIndex.IndexOf("rom_dorsal") = -1 Then ROMDorsal = True
                If Not ItemIndex.IndexOf("rom_shoulder") = -1 Then ROMShoulder = True
                If Not ItemIndex.IndexOf("rom_elbow") = -1 Then ROMElbow = True
                If Not ItemIndex.IndexOf("rom_wrist") = -1 Then ROMWrist = True
                If Not ItemIndex.IndexOf("rom_hip") = -1 Then ROMHip = True
                If Not ItemIndex.IndexOf("rom_knee") = -1 Then ROMKnee = True
                If Not ItemIndex.IndexOf("rom_ankle") = -1 Then ROMAnkle = True
            End If
        End While
        drChanges.Close()

        ' Now retrieve any ROM changes
        If ROMCervical Or ROMDorsal Or ROMLumbar Or ROMShoulder Or ROMElbow Or ROMWrist Or ROMHip Or ROMKnee Or ROMAnkle Then
            q = "select cervical_rom_type, lumbar_rom_type, dorsal_rom_type, shoulder_rom_type, elbow_rom_type, wrist_rom_type, hip_rom_type, knee_rom_type, foot_rom_type "
            q &= " from phy_exam_rom where visit_id = " & visitId.ToString
            cmdRB = New SqlCommand(q, gDBConnection5)
            Dim drROM As SqlDataReader = cmdRB.ExecuteReader

            ' Only the first row for the visit is used, and nothing is added if the visit has no
            ' row.
            If drROM.Read Then
                If ROMCervical Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.cervical_rom_type") Then
                        HashTbl.Add("phy_exam_rom.cervical_rom_type", sNullToEmpty(drROM("cervical_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.cervical_rom_type") = sNullToEmpty(drROM("cervical_rom_type"))
                    End If
                End If
                If ROMLumbar Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.lumbar_rom_type") Then
                        HashTbl.Add("phy_exam_rom.lumbar_rom_type", sNullToEmpty(drROM("lumbar_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.lumbar_rom_type") = sNullToEmpty(drROM("lumbar_rom_type"))
                    End If
                End If
                If ROMDorsal Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.dorsal_rom_type") Then
                        HashTbl.Add("phy_exam_rom.dorsal_rom_type", sNullToEmpty(drROM("dorsal_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.dorsal_rom_type") = sNullToEmpty(drROM("dorsal_rom_type"))
                    End If
                End If
                If ROMShoulder Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.shoulder_rom_type") Then
                        HashTbl.Add("phy_exam_rom.shoulder_rom_type", sNullToEmpty(drROM("shoulder_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.shoulder_rom_type") = sNullToEmpty(drROM("shoulder_rom_type"))
                    End If
                End If
                If ROMElbow Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.elbow_rom_type") Then
                        HashTbl.Add("phy_exam_rom.elbow_rom_type", sNullToEmpty(drROM("elbow_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.elbow_rom_type") = sNullToEmpty(drROM("elbow_rom_type"))
                    End If
                End If
                If ROMWrist Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.wrist_rom_type") Then
                        HashTbl.Add("phy_exam_rom.wrist_rom_type", sNullToEmpty(drROM("wrist_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.wrist_rom_type") = sNullToEmpty(drROM("wrist_rom_type"))
                    End If
                End If
                If ROMHip Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.hip_rom_type") Then
                        HashTbl.Add("phy_exam_rom.hip_rom_type", sNullToEmpty(drROM("hip_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.hip_rom_type") = sNullToEmpty(drROM("hip_rom_type"))
                    End If
                End If
                If ROMKnee Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.knee_rom_type") Then
                        HashTbl.Add("phy_exam_rom.knee_rom_type", sNullToEmpty(drROM("knee_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.knee_rom_type") = sNullToEmpty(drROM("knee_rom_type"))
                    End If
                End If
                ' The ankle flag maps to the foot_rom_type column and key, not to an ankle-named
                ' one.
                If ROMAnkle Then
                    If Not HashTbl.ContainsKey("phy_exam_rom.foot_rom_type") Then
                        HashTbl.Add("phy_exam_rom.foot_rom_type", sNullToEmpty(drROM("foot_rom_type")))
                    Else
                        HashTbl.Item("phy_exam_rom.foot_rom_type") = sNullToEmpty(drROM("foot_rom_type"))
                    End If
                End If
            End If
            drROM.Close()

        End If

    End Sub

    ''' <summary>
    ''' Builds the review-of-systems text for a visit. Opening text, a "within normal limits"
    ''' sentence, the per-system selections from GetROSSelected and closing text are joined in that
    ''' order by " \par\par ". Any part that is empty is left out, and an empty string is returned
    ''' when every part is empty.
    ''' </summary>
    Private Function GetReviewOfSystems(ByVal visitId As Integer) As String
        Dim PrintInstructions As String = ""
        Dim ROSOpeningText As String = ""
        Dim ROSClosingText As String = ""
        Dim rosList As String = ""
        Dim tmpROS As String = ""
        Dim tmp2 As String = ""
        Dim examList As String = ""

        Dim ROSConstitutional As String = ""
        Dim ROSEyes As String = ""
        Dim ROSENT As String = ""
        Dim ROSCardiovascular As String = ""
        Dim ROSRespiratory As String = ""
        Dim ROSGastrointestinal As String = ""
        Dim ROSGenitourinary As String = ""
        Dim ROSMusculoskeletal As String = ""
        Dim ROSIntegumentary As String = ""
        Dim ROSNeurological As String = ""
        Dim ROSPsychiatric As String = ""
        Dim ROSEndocrine As String = ""
        Dim ROSHematologic As String = ""
        Dim ROSAllergic As String = ""
        Dim PrintStart As String = ""
        Dim PrintEnd As String = ""

        ' When the global bold option is on, each system label is wrapped in bold tags; otherwise
        ' PrintStart and PrintEnd stay empty and add nothing.
        If gPrintReviewAndExaminationsInBold Then
            PrintStart = "<b>"
            PrintEnd = "</b>"
        End If

        Dim sql As String = "select print_instructions, ros_opening, ros_closing, constitutional_ok,eyes_ok,ent_ok,cardiovascular_ok,respiratory_ok,gastrointestinal_ok,genitourinary_ok,musculoskeletal_ok,integumentary_ok,neurological_ok,psychiatric_ok,endocrine_ok,hematologic_ok,Allergic_ok " &
"  from med_exam_ros_general where visit_id = " & visitId.ToString
        Dim cmdGetROS As New SqlCommand(sql, gDBConnection5)
        Dim drROS As SqlDataReader = cmdGetROS.ExecuteReader
        ' With no general row for the visit, every field stays empty, so only the opening-free
        ' selections from GetROSSelected can appear.
        If drROS.Read Then
            PrintInstructions = sNullToEmpty(drROS("print_instructions"))

            ROSOpeningText = sNullToEmpty(drROS("ros_opening"))
            ROSClosingText = sNullToEmpty(drROS("ros_closing"))

            ROSConstitutional = sNullToEmpty(drROS("constitutional_ok"))
            ROSEyes = sNullToEmpty(drROS("eyes_ok"))
            ROSENT = sNullToEmpty(drROS("ent_ok"))
            ROSCardiovascular = sNullToEmpty(drROS("cardiovascular_ok"))
            ROSRespiratory = sNullToEmpty(drROS("respiratory_ok"))
            ROSGastrointestinal = sNullToEmpty(drROS("gastrointestinal_ok"))
            ROSGenitourinary = sNullToEmpty(drROS("genitourinary_ok"))
            ROSMusculoskeletal = sNullToEmpty(drROS("musculoskeletal_ok"))
            ROSIntegumentary = sNullToEmpty(drROS("integumentary_ok"))
            ROSNeurological = sNullToEmpty(drROS("neurological_ok"))
            ROSPsychiatric = sNullToEmpty(drROS("psychiatric_ok"))
            ROSEndocrine = sNullToEmpty(drROS("endocrine_ok"))
            ROSHematologic = sNullToEmpty(drROS("hematologic_ok"))
            ROSAllergic = sNullToEmpty(drROS("Allergic_ok"))

        End If
        drROS.Close()

        ' System numbers 1 to 14 are queried in a fixed order, which sets the line order of the
        ' exam list.
        tmpROS = GetROSSelected(visitId, 1)
        If Not tmpROS = "" Then
            ' A CRLF is added only before the second and later entries, so the list has no leading
            ' or trailing break.
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Constitutional: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 2)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Eyes: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 3)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "ENT: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 4)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Cardiovascular: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 5)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Respiratory: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 6)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Gastrointestinal: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 7)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Genitourinary: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 8)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Musculoskeletal: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 9)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Integumentary: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 10)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Neurological: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 11)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Psychiatric: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 12)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Endocrine: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 13)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Hematologic/lymphatic: " & PrintEnd & tmpROS
        End If

        tmpROS = GetROSSelected(visitId, 14)
        If Not tmpROS = "" Then
            If Not examList = "" Then examList &= vbCrLf
            examList &= PrintStart & "Allergic/immunologic: " & PrintEnd & tmpROS
        End If

        If Not ROSOpeningText = "" Then
            rosList = ROSOpeningText
        End If

        tmp2 = ""
        ' Each non-empty value is lowercased and followed by ", ", in the same fixed system order
        ' as the exam list.
        If Not ROSConstitutional = "" Then tmp2 &= ROSConstitutional.ToLower & ", "
        If Not ROSEyes = "" Then tmp2 &= ROSEyes.ToLower & ", "
        If Not ROSENT = "" Then tmp2 &= ROSENT.ToLower & ", "
        If Not ROSCardiovascular = "" Then tmp2 &= ROSCardiovascular.ToLower & ", "
        If Not ROSRespiratory = "" Then tmp2 &= ROSRespiratory.ToLower & ", "
        If Not ROSGastrointestinal = "" Then tmp2 &= ROSGastrointestinal.ToLower & ", "
        If Not ROSGenitourinary = "" Then tmp2 &= ROSGenitourinary.ToLower & ", "
        If Not ROSMusculoskeletal = "" Then tmp2 &= ROSMusculoskeletal.ToLower & ", "
        If Not ROSIntegumentary = "" Then tmp2 &= ROSIntegumentary.ToLower & ", "
        If Not ROSNeurological = "" Then tmp2 &= ROSNeurological.ToLower & ", "
        If Not ROSPsychiatric = "" Then tmp2 &= ROSPsychiatric.ToLower & ", "
        If Not ROSEndocrine = "" Then tmp2 &= ROSEndocrine.ToLower & ", "
        If Not ROSHematologic = "" Then tmp2 &= ROSHematologic.ToLower & ", "
        If Not ROSAllergic = "" Then tmp2 &= ROSAllergic.ToLower & ", "

        If Not tmp2 = "" Then
            ' Drops the final ", ". For example, "eyes, ent, " becomes "eyes, ent" before being
            ' wrapped in the sentence.
            tmp2 = tmp2.Substring(0, tmp2.Length - 2)
            tmp2 = "The following systems were reviewed with the patient and found to be within normal limits: " & tmp2 & "."
            ' A part is appended with the " \par\par " paragraph separator only when something
            ' already precedes it, so the result never starts with a separator.
            If rosList = "" Then
                rosList = tmp2
            Else
                rosList &= " \par\par " & tmp2
            End If
        End If

        If Not examList = "" Then
            If rosList = "" Then
                rosList = examList
            Else
                rosList &= " \par\par " & examList
            End If
        End If

        If Not ROSClosingText = "" Then
            If rosList = "" Then
                rosList = ROSClosingText
            Else
                rosList &= " \par\par " & ROSClosingText
            End If
        End If

        ' The result is empty when there is no opening text, no normal systems, no selections and
        ' no closing text.
        Return rosList
    End Function

End Class
