' Builds pieces of report text for the partial generateReport class: a query for a visit's
' additional exam notes, sentence fragments for treatments, physician, chiropractor, surgery and
' sleep/weight history, and the complaints section of a report template. The fragment builders
' only concatenate strings. Treatment text may carry RTF bold codes, depending on the class fields
' bBoldTitlePlan and _rptId. ProcessComplaints walks the PatientComplaints list, sets the
' PatientComplaint field for each entry, and swaps a complaints placeholder in the template for
' the combined text.
Imports System.Data.SqlClient
Imports melralin.solutions.reportengine.helper

Partial Public Class generateReport

#Region "Member variables"
#End Region

    ''' <summary>
    ''' Maps a section keyword to a numeric screen_id and appends it to a query on
    ''' phys_exam_additional_notes for one visit. For example, ("romknee", 42) gives "... where
    ''' visit_id = 42 and screen_id = 12". Any keyword not listed falls through to screen_id 0.
    ''' </summary>
    Private Function GetAdditionalNotesSql(ByVal column As String, ByVal visitId As Integer) As String
        Dim sql As String

        sql = "select note from phys_exam_additional_notes where visit_id = " & visitId.ToString & " and screen_id = "
        If column = "hygiene" Then
            sql = sql & "1"
        ElseIf column = "communication" Then
            sql = sql & "2"
        ElseIf column = "sitting" Then
            sql = sql & "3"
        ElseIf column = "standing" Then
            sql = sql & "4"
        ElseIf column = "lifting" Then
            sql = sql & "39"
        ElseIf column = "ambulation" Then
            sql = sql & "40"
        ElseIf column = "travel" Then
            sql = sql & "41"
        ElseIf column = "hand" Then
            sql = sql & "42"
        ElseIf column = "sexual" Then
            sql = sql & "43"
        ElseIf column = "sleep" Then
            sql = sql & "44"
        ElseIf column = "social" Then
            sql = sql & "45"
        ElseIf column = "medication" Then
            sql = sql & "46"
        ElseIf column = "painintent" Then
            sql = sql & "47"
        ElseIf column = "painfreq" Then
            sql = sql & "48"
        ElseIf column = "vital" Then
            sql = sql & "7"
        ElseIf column = "mensuration" Then
            sql = sql & "8"
        ElseIf column = "posture" Then
            sql = sql & "9"
        ElseIf column = "romlumbar" Then
            sql = sql & "10"
        ElseIf column = "romdorsal" Then
            sql = sql & "36"
        ElseIf column = "romcervical" Then
            sql = sql & "11"
        ElseIf column = "romknee" Then
            sql = sql & "12"
        ElseIf column = "romelbow" Then
            sql = sql & "13"
        ElseIf column = "romhip" Then
            sql = sql & "14"
        ElseIf column = "romshoulder" Then
            sql = sql & "15"
        ElseIf column = "romankle" Then
            sql = sql & "16"
        ElseIf column = "romwrist" Then
            sql = sql & "17"
        ElseIf column = "neuroreflex" Then
            sql = sql & "18"
        ElseIf column = "neurocranial" Then
            sql = sql & "19"
        ElseIf column = "neurodermatomes" Then
            sql = sql & "20"
        ElseIf column = "neurocerebellar" Then
            sql = sql & "22"
        ElseIf column = "orthohead" Then
            sql = sql & "23"
        ElseIf column = "orthocervical" Then
            sql = sql & "24"
        ElseIf column = "orthoshoulder" Then
            sql = sql & "25"
        ElseIf column = "orthoelbow" Then
            sql = sql & "26"
        ElseIf column = "orthowrist" Then
            sql = sql & "27"
        ElseIf column = "orthothoracic" Then
            sql = sql & "28"
        ElseIf column = "orthothoracicmain" Then
            sql = sql & "29"
        ElseIf column = "lumbartest" Then
            sql = sql & "30"
        ElseIf column = "sacroilliac" Then
            sql = sql & "31"
        ElseIf column = "knee" Then
            sql = sql & "32"
        ElseIf column = "foot" Then
            sql = sql & "49"
        ElseIf column = "uemuscletest" Then
            sql = sql & "33"
        ElseIf column = "lemuscletest" Then
            sql = sql & "34"
        ElseIf column = "cervicalspine" Then
            sql = sql & "35"
        ElseIf column = "pulses" Then
            sql = sql & "38"
        ElseIf column = "diagnosis" Then
            sql = sql & "94"
        ElseIf column = "plan" Then
            sql = sql & "73"
        ElseIf column = "charges" Then
            sql = sql & "90"
        ElseIf column = "reviewsystems" Then
            sql = sql & "51"
        Else
            sql = sql & "0"
        End If

        Return sql
    End Function

    ''' <summary>
    ''' Joins a treatment name with its count, frequency, minutes and duration into one phrase. For
    ''' example, ("Massage", "2", "week", "15", "4", "week") gives "Massage 2x per week for 15
    ''' minutes/duration of 4 weeks". Each empty argument simply drops its clause.
    ''' </summary>
    Private Function FormatSelectedTreatment(ByVal Treatment As String, ByVal Count As String, ByVal Freq As String, _
                                        ByVal Time As String, ByVal Duration As String, ByVal DurationSpan As String) As String
        Dim sFrequencySpan As String = ""
        Dim result As String = Treatment

        ' For report ids 15 through 18, when bold plan titles are on, the treatment name is
        ' wrapped in the RTF bold on/off codes \b and \b0.
        If bBoldTitlePlan And (_rptId = 15 Or _rptId = 16 Or _rptId = 17 Or _rptId = 18) Then
            result = "\b " & result & "\b0 "
        End If

        ' A frequency in the form "Every~<span>" yields the span after the six-character prefix.
        ' For example, "Every~day" gives "day". Any other frequency leaves the span empty.
        If Freq.IndexOf("~") <> -1 Then
            If Freq.Substring(0, 6) = "Every~" Then
                sFrequencySpan = Freq.Substring(6, Freq.Length - 6)
            End If
        End If


        ' The "Nx" count is written only for plain frequencies. With a span, the count moves into
        ' the "once every" wording below.
        If Count <> "" AndAlso sFrequencySpan = "" Then
            result &= " " & Count & "x"
        End If
        If Freq <> "" Then
            ' With Count "3" and span "day", this appends " once every 3 days". Without a count it
            ' appends " every day".
            If sFrequencySpan <> "" And Count <> "" Then
                result &= " once every " & Count & " " & sFrequencySpan & "s"
            ElseIf sFrequencySpan <> "" Then
                result &= " every " & sFrequencySpan
            Else
                ' These two frequencies already read as phrases, so they are appended without the
                ' "per" prefix.
                If Freq = "on a PRN basis" Or Freq = "as needed" Then
                    result &= " " & Freq
                Else
                    result &= " per " & Freq
                End If

            End If
        End If
        If Time <> "" Then
            result &= " for " & Time & " minutes"
        End If
        ' Both the duration and its unit must be present. A duration of exactly "1" keeps the unit
        ' singular, and any other value appends "s".
        If Duration <> "" And DurationSpan <> "" Then
            If Duration = "1" Then
                result &= "/duration of 1 " & DurationSpan
            Else
                result &= "/duration of " & Duration & " " & DurationSpan & "s"
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Produces "&lt;name&gt; and they are located at &lt;address&gt;." when both are given, or
    ''' "&lt;name&gt;." with a name only. If the name is empty, the result is just ".". The
    ''' last-visit and date arguments do not affect the output.
    ''' </summary>
    Public Function MakeSenFamDocInfo(ByVal dName As String, ByVal dAddress As String, ByVal dLVD As String, ByVal dLED As String) As String
        Dim result As String

        If dName <> "" And dAddress <> "" Then
            result &= dName & " and they are located at " & dAddress
        Else
            If dName <> "" Then
                result &= dName
            End If
        End If

        result &= "."

        Return result
    End Function

    ''' <summary>
    ''' Same pattern as MakeSenFamDocInfo, with "who is located at" joining the name and address. An
    ''' empty name yields ".".
    ''' </summary>
    Private Function MakeSenFamChiroInfo(ByVal cName As String, ByVal cAddress As String, ByVal cLVD As String, ByVal cLED As String) As String
        Dim result As String

        If cName <> "" And cAddress <> "" Then
            result &= cName & " who is located at " & cAddress
        Else
            If cName <> "" Then
                result &= cName
            End If
        End If

        result &= "."

        Return result
    End Function

    ''' <summary>
    ''' The comparisons with Nothing treat empty strings as absent, because VB string comparison
    ''' equates Nothing with "". Depending on which values are given, the reason and date are
    ''' combined, or one is used alone. The sentence always ends with ".".
    ''' </summary>
    Private Function MakeSenFamSurgInfo(ByVal SurgDOS As String, ByVal SurgRFS As String) As String
        Dim result As String

        If SurgRFS <> Nothing And SurgDOS <> Nothing Then
            result &= SurgRFS & " and it took place on " & SurgDOS
        Else
            If SurgRFS <> Nothing Then
                result &= SurgRFS
            ElseIf SurgDOS <> Nothing Then
                result &= "Date the surgery took place was  " & SurgDOS
            End If
        End If

        result &= "."

        Return result
    End Function

    ''' <summary>
    ''' Chooses among seven phrasings, one for each combination of non-empty sleep-loss, weight-loss
    ''' and weight-gain values. Each phrasing starts with a verb so it can follow the patient's
    ''' name. When all three are empty, result is never assigned and the function returns Nothing.
    ''' </summary>
    Private Function MakeSenGainAndLoss(ByVal LostSleep As String, ByVal LostWeight As String, ByVal GainWeight As String) As String
        Dim result As String

        If LostSleep <> Nothing Then
            If LostWeight <> Nothing Then
                If GainWeight <> Nothing Then
                    result &= "is losing " & LostSleep & " hr/s of sleep per night, lost " & LostWeight & " lbs and gained " & GainWeight & " lbs"
                Else
                    result &= "is losing " & LostSleep & " hr/s of sleep per night and lost " & LostWeight & " lbs"
                End If
            Else
                If GainWeight <> Nothing Then
                    result &= "is losing " & LostSleep & " hr/s of sleep per night and gained " & GainWeight & " lbs"
                Else
                    result &= "is losing " & LostSleep & " hr/s of sleep per night"
                End If
            End If
        Else
            If LostWeight <> Nothing Then
                If GainWeight <> Nothing Then
                    result &= "has lost " & LostWeight & " lbs and gained " & GainWeight & " lbs"
                Else
                    result &= "has lost " & LostWeight & " lbs"
                End If
            Else
                If GainWeight <> Nothing Then
                    result &= "has gained " & GainWeight & " lbs"
                Else
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' In SOAP mode this builds a bulleted block per complaint, headed by the first ICD code found.
    ''' In exam mode it joins the custom texts line by line. The result replaces the matching
    ''' placeholder in reportText.
    ''' </summary>
    Private Function ProcessComplaints(ByVal reportText As String, ByVal bSOAP As Boolean) As String
        Dim result As String
        Dim sSelectClause As String
        Dim startMarkerIndex, endMarkerIndex As Integer
        Dim customText As String
        Dim complaintIcdCode As String
        Dim complaintId As String
        Dim fieldSelectClause As String
        Dim currentFieldClause As String

        complaintIcdCode = ""

        Dim textAdded As ArrayList
        sSelectClause = ""
        ' Each "?" in these placeholders is later swapped for the complaint index. For example,
        ' complaints?.severity becomes complaints0.severity for the first complaint. This ties
        ' each field to its entry in the list.
        fieldSelectClause = "<%complaints?.quality1%>" & "<%complaints?.quality_comments%>" & "<%complaints?.timing1%>" & "<%complaints?.timing_comments%>" & "<%complaints?.radiating1%>" & "<%complaints?.radiating_comments%>" & "<%complaints?.pallative1%>" & "<%complaints?.provocative1%>" & "<%complaints?.pallative_comments%>" & "<%complaints?.provocative_comments%>" & "<%complaints?.sideeffects1%>" & "<%complaints?.side_effects_comments%>" & "<%complaints?.severity%>" & "<%complaints?.frequency%>"


        Dim i As Integer

        textAdded = New ArrayList



        ' With no complaints the template is returned unchanged, so its placeholder stays in
        ' place.
        If PatientComplaints.Count = 0 Then
            Return reportText
        End If


        Do While i < PatientComplaints.Count
            ' One flag is kept per complaint index. AddComplaintsToHashTable receives the list
            ' alongside the index.
            textAdded.Add(False)


            'loop all complaints and get text
            'If bSOAP or   patient is not new or condition is no longer active 
            'add to select toadd all complaints for a particular complaint type
            'System type etc..

            PatientComplaint = PatientComplaints(i)
            ' In SOAP mode, complaints marked as a new condition ("Y") are not added to the
            ' hashtable. In exam mode every complaint is added.
            If bSOAP = False _
                Or (bSOAP = True And PatientComplaint.NewCondition <> "Y") Then

                AddComplaintsToHashTable(PatientComplaint, i, "complaints", textAdded)
            End If

            If bSOAP Then
                customText = GetRandomCustomText(PatientComplaint.ComplaintId, _SOAPComplaintsLabelId)
            Else
                customText = GetRandomCustomText(PatientComplaint.ComplaintId, _ExamComplaintsLabelId)
            End If
            ' The index replaces "?" in the custom text, so its field placeholders point at this
            ' complaint.
            customText = customText.Replace("?", i.ToString)

            'get the icd code 
            'needed for soap notes
            If bSOAP Then
                startMarkerIndex = InStr(customText, "<%StartMarker%>")
                endMarkerIndex = InStr(customText, "<%EndMarker%>")
                If startMarkerIndex > 0 And endMarkerIndex > 0 Then
                    If complaintIcdCode = "" Then
                        ' InStr is 1-based. The code starts 14 past the start-marker position, at
                        ' the first character after "<%StartMarker%>", and runs up to the end
                        ' marker. For example, "<%StartMarker%>ABC<%EndMarker%>..." gives start 1
                        ' and end 19, so Substring(15, 3) = "ABC". Only the first complaint that
                        ' carries a code sets it.
                        complaintIcdCode = customText.Substring(startMarkerIndex + 14, endMarkerIndex - startMarkerIndex - 15)
                    End If
                    ' Drops everything through the end marker plus the four characters that follow
                    ' it, so the markers and the code do not appear in the complaint text.
                    customText = customText.Remove(0, endMarkerIndex + 16)
                End If
                currentFieldClause = fieldSelectClause
                currentFieldClause = currentFieldClause.Replace("?", i.ToString)
                ' complaintId gathers the index-specific field placeholders of every complaint for
                ' the block's Exists test at the end.
                complaintId &= currentFieldClause
            End If
            'End of ICD code block

            'Format the complaint text and add it to the result

            If bSOAP Then

                ' Each complaint entry starts with its own Exists test over its fields, then the
                ' complaint's placeholder. The "?" replacement on the next line makes both
                ' index-specific.
                sSelectClause = "<Exists>" & fieldSelectClause & "</Exists><%complaints?.complaint PC%> -</S>"
                sSelectClause = sSelectClause.Replace("?", i.ToString)
                ' Both later branches append the same bulleted text, so every complaint after the
                ' first adds another "\par * " entry.
                If result = "" Then
                    result = "<S>\par * " & sSelectClause & customText
                ElseIf textAdded(i - 1) = True Then

                    result = result & "<S>\par * " & sSelectClause & customText
                Else
                    result = result & "<S>\par * " & sSelectClause & customText
                End If
            Else
                If result = "" Then
                    result = customText
                ElseIf bBlankLineComplaints Then
                    result = result & "\par " & vbCrLf & customText
                Else
                    result = result & vbCrLf & customText
                End If


            End If

            i = i + 1
        Loop

        If bSOAP Then

            ' The SOAP placeholder becomes an outer Exists block over every complaint's fields,
            ' followed by the ICD code and then the per-complaint entries.
            reportText = Replace(reportText, "<S><%SOAPcomplaints%></S>", "<S><Exists>" & complaintId & "</Exists>" & complaintIcdCode & "</S>" & result)
        Else
            reportText = Replace(reportText, "<S><%complaints%></S>", result)
        End If

        Return reportText
    End Function

End Class
