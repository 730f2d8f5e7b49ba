' Fills the shared _hashTable with text keyed by name for a report, built from the patient
' complaint records. BuildBetterSameWorse makes one pass over the class-level PatientComplaints
' list. It groups complaint areas by how the patient felt and how they were assessed today, and
' builds phrases for the pain ratings. For each new condition it calls AddComplaintsToHashTable
' with the tag "newcomplaint" and the loop index, then loads custom text whose "complaints?"
' placeholders are rewritten to point at those keys. GetComplaints works on its own: it queries
' the database for a visit's "Specifics" options and joins them into one phrase.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports melralin.solutions.globals.swglobals

Partial Public Class generateReport


#Region "Member Variables"


#End Region

    'Populating the HashTable with each complaint before the detailed information 
    'is gathered in the next function
    Private Sub AddComplaintsToHashTable(ByVal Complaint As melralin.solutions.globals.swglobals.structPatientCompliants, _
    ByVal Count As Integer, ByVal Tag As String, ByRef SOAPDetails As ArrayList)

        ' An Onset whose Year is 1 is the default, unset Date, so the text falls back to
        ' OnsetAtAccident and then to OnsetAfterAccident, both lowercased. If all three are unset,
        ' onset stays "".
        Dim onset As String
        onset = ""
        If Complaint.Onset.Year <> 1 Then
            onset = "on " & Complaint.Onset.ToShortDateString
        Else
            If Complaint.OnsetAtAccident <> "" Then
                onset = Complaint.OnsetAtAccident.ToLower
            Else
                If Complaint.OnsetAfterAccident <> "" Then
                    onset = Complaint.OnsetAfterAccident.ToLower
                End If
            End If
        End If

        ' Every key has the form Tag & Count & ".field". For example, Tag "newcomplaint" with
        ' Count 2 gives "newcomplaint2.complaint", which is the prefix the rewritten custom text
        ' in BuildBetterSameWorse refers to.
        _hashTable.Add(Tag & Count.ToString & ".complaint", Complaint.Print1ComplaintArea.ToLower)

        ' Negative area ids and the ids 1000, 1001 and 1002 all store the same value "26" in place
        ' of their own id. Every other id is stored as its number.
        If (Complaint.ImageAreaId < 0) Or (Complaint.ImageAreaId = 1000) Or (Complaint.ImageAreaId = 1001) Or (Complaint.ImageAreaId = 1002) Then
            _hashTable.Add(Tag & Count.ToString & ".ImageAreaId", "26") 'Home Site
        Else
            _hashTable.Add(Tag & Count.ToString & ".ImageAreaId", Complaint.ImageAreaId.ToString)
        End If
        _hashTable.Add(Tag & Count.ToString & ".pain_type", Complaint.PainType.ToLower)
        'Allow Bolded Title
        If bBoldTitleComplaints Then
            _hashTable.Add(Tag & Count.ToString & ".title", "\b " & (Count + 1).ToString & ". " & Complaint.Print1ComplaintArea & " \b0 ")
        Else
            _hashTable.Add(Tag & Count.ToString & ".title", (Count + 1).ToString & ". " & Complaint.Print1ComplaintArea)
        End If
        ' Both branches store onset unchanged, so the ".onset" key is always present and holds ""
        ' when no onset source was filled in.
        If onset = "" Then
            _hashTable.Add(Tag & Count.ToString & ".onset", "")
        Else
            _hashTable.Add(Tag & Count.ToString & ".onset", onset)
        End If
        _hashTable.Add(Tag & Count.ToString & ".overall_comments", Complaint.OverallComments)
        _hashTable.Add(Tag & Count.ToString & ".specifics_comments", Complaint.SpecificsComment)
        _hashTable.Add(Tag & Count.ToString & ".xonset_comments", Complaint.OnsetComment)
        _hashTable.Add(Tag & Count.ToString & ".frequency", Complaint.Frequency)
        _hashTable.Add(Tag & Count.ToString & ".quality_comments", Complaint.QualityComment)
        _hashTable.Add(Tag & Count.ToString & ".severity", Complaint.Severity)
        ' Picks the article for the rating: exactly "8" reads "an 8", any other non-empty value
        ' reads like "a 5", and an empty level is stored as "".
        If Complaint.PainLevel = "8" Then
            _hashTable.Add(Tag & Count.ToString & ".pain_level", "an " & Complaint.PainLevel)
        ElseIf Complaint.PainLevel <> "" Then
            _hashTable.Add(Tag & Count.ToString & ".pain_level", "a " & Complaint.PainLevel)
        Else
            _hashTable.Add(Tag & Count.ToString & ".pain_level", Complaint.PainLevel)
        End If

        _hashTable.Add(Tag & Count.ToString & ".timing_comments", Complaint.TimingComment)

        _hashTable.Add(Tag & Count.ToString & ".radiating_comments", Complaint.RadiatingComment)
        _hashTable.Add(Tag & Count.ToString & ".pallative_comments", Complaint.PallativeComment)
        _hashTable.Add(Tag & Count.ToString & ".provocative_comments", Complaint.ProvocativeComment)
        _hashTable.Add(Tag & Count.ToString & ".side_effects_comments", Complaint.SideEffectsComment)

        ' SOAPDetails(Count) must already exist; the caller adds one False entry per complaint
        ' before calling. The entry becomes True as soon as any free-text comment or the frequency
        ' is non-empty.
        If Complaint.QualityComment <> "" Or Complaint.TimingComment <> "" Or _
        Complaint.RadiatingComment <> "" Or Complaint.PallativeComment <> "" Or _
        Complaint.ProvocativeComment <> "" Or _
        Complaint.SideEffectsComment <> "" Or Complaint.Frequency <> "" Then
            SOAPDetails(Count) = True
        End If

        ' Each of the six option groups follows the same pattern. A non-empty list marks
        ' SOAPDetails and stores its three print variants through ReplaceLastCommaWithAnd. An
        ' empty list still stores all three keys as "", so each key exists either way.
        If Complaint.QualityList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".quality1", ReplaceLastCommaWithAnd(Complaint.QualityPrint1))
            _hashTable.Add(Tag & Count.ToString & ".quality2", ReplaceLastCommaWithAnd(Complaint.QualityPrint2))
            _hashTable.Add(Tag & Count.ToString & ".quality3", ReplaceLastCommaWithAnd(Complaint.QualityPrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".quality1", "")
            _hashTable.Add(Tag & Count.ToString & ".quality2", "")
            _hashTable.Add(Tag & Count.ToString & ".quality3", "")
        End If

        ' The timing group is emptied or filled by the same rule as quality.
        If Complaint.TimingList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".timing1", ReplaceLastCommaWithAnd(Complaint.TimingPrint1))
            _hashTable.Add(Tag & Count.ToString & ".timing2", ReplaceLastCommaWithAnd(Complaint.TimingPrint2))
            _hashTable.Add(Tag & Count.ToString & ".timing3", ReplaceLastCommaWithAnd(Complaint.TimingPrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".timing1", "")
            _hashTable.Add(Tag & Count.ToString & ".timing2", "")
            _hashTable.Add(Tag & Count.ToString & ".timing3", "")
        End If

        ' The radiating group uses the same empty-or-filled rule.
        If Complaint.RadiatingList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".radiating1", ReplaceLastCommaWithAnd(Complaint.RadiatingPrint1))
            _hashTable.Add(Tag & Count.ToString & ".radiating2", ReplaceLastCommaWithAnd(Complaint.RadiatingPrint2))
            _hashTable.Add(Tag & Count.ToString & ".radiating3", ReplaceLastCommaWithAnd(Complaint.RadiatingPrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".radiating1", "")
            _hashTable.Add(Tag & Count.ToString & ".radiating2", "")
            _hashTable.Add(Tag & Count.ToString & ".radiating3", "")
        End If

        ' The pallative group uses the same rule; its key spelling must match the template fields
        ' exactly.
        If Complaint.PallativeList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".pallative1", ReplaceLastCommaWithAnd(Complaint.PallativePrint1))
            _hashTable.Add(Tag & Count.ToString & ".pallative2", ReplaceLastCommaWithAnd(Complaint.PallativePrint2))
            _hashTable.Add(Tag & Count.ToString & ".pallative3", ReplaceLastCommaWithAnd(Complaint.PallativePrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".pallative1", "")
            _hashTable.Add(Tag & Count.ToString & ".pallative2", "")
            _hashTable.Add(Tag & Count.ToString & ".pallative3", "")
        End If

        ' The provocative group uses the same rule.
        If Complaint.ProvocativeList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".provocative1", ReplaceLastCommaWithAnd(Complaint.ProvocativePrint1))
            _hashTable.Add(Tag & Count.ToString & ".provocative2", ReplaceLastCommaWithAnd(Complaint.ProvocativePrint2))
            _hashTable.Add(Tag & Count.ToString & ".provocative3", ReplaceLastCommaWithAnd(Complaint.ProvocativePrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".provocative1", "")
            _hashTable.Add(Tag & Count.ToString & ".provocative2", "")
            _hashTable.Add(Tag & Count.ToString & ".provocative3", "")
        End If

        ' The side effects keys are written "sideeffects" without an underscore, unlike
        ' "side_effects_comments" above.
        If Complaint.SideEffectsList <> "" Then
            SOAPDetails(Count) = True
            _hashTable.Add(Tag & Count.ToString & ".sideeffects1", ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint1))
            _hashTable.Add(Tag & Count.ToString & ".sideeffects2", ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint2))
            _hashTable.Add(Tag & Count.ToString & ".sideeffects3", ReplaceLastCommaWithAnd(Complaint.SideEffectsPrint3))
        Else
            _hashTable.Add(Tag & Count.ToString & ".sideeffects1", "")
            _hashTable.Add(Tag & Count.ToString & ".sideeffects2", "")
            _hashTable.Add(Tag & Count.ToString & ".sideeffects3", "")
        End If
    End Sub

    ''' <summary>
    ''' Returns the "Specifics" option descriptions for one visit, joined into a phrase. It returns
    ''' Nothing when no rows match or when the query throws, because the return value is only set
    ''' after the read loop finishes.
    ''' </summary>
    Private Function GetComplaints(ByVal HeaderOption As Integer, ByVal VisitId As Integer) As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader

        Dim sQuery As String
        Dim complaints As String
        Dim Area, Onset As String
        Dim cnt As Integer
        Dim sComplaintCode As String
        Dim aPatientComplaint As melralin.solutions.globals.swglobals.structPatientCompliants


        Dim sPainLevel As String
        ' This local list hides the class-level PatientComplaints that BuildBetterSameWorse reads,
        ' so filling it here does not change that member.
        Dim PatientComplaints As New ArrayList
        PatientComplaints = New ArrayList
        PatientComplaints = PatientComplaintsPopulate(VisitId)
        ' Joins each complaint of the visit to its area, its detail rows and the option type of
        ' each detail, and keeps only rows whose option type is 'Specifics'. The visit id is
        ' passed as a parameter, not concatenated into the text.
        sQuery = "select b.description, location,severity,d.description" + _
        " from patient_complaints a, image_areas b, patient_complaints_detail c, image_option_types d" + _
        " where a.visit_id = @VisitId" + _
        " and a.image_area_id = b.image_area_id" + _
        " and a.complaint_id = c.complaint_id" + _
        " and c.option_type_id = d.option_type_id" + _
        " and d.option_type = 'Specifics'"
        Try
            ' gDBConnection5 must already be open; ExecuteReader fails on a closed connection and
            ' control goes to the Catch.
            cmd = New SqlCommand(sQuery, gDBConnection5)
            cmd.Parameters.AddWithValue("@VisitId", VisitId)
            dr = cmd.ExecuteReader()
            cnt = 0
            Do While dr.Read()
                ' Only the first row sets Area, Onset and sPainLevel. Column 0 is read with
                ' GetString, so a null description there throws. Later rows only add their option
                ' description.
                If cnt = 0 Then
                    Area = dr.GetString(0)
                    Onset = sNullToEmpty(dr.Item(1))
                    sPainLevel = sNullToEmpty(dr.Item(2))
                    complaints = sNullToEmpty(dr.Item(3))
                Else
                    complaints += ", " & sNullToEmpty(dr.Item(3))
                End If
                cnt += 1
            Loop
            ' For example, the rows "sharp", "dull" and "aching" build "sharp, dull, aching". Only
            ' when there are two or more rows is the phrase passed through
            ' ReplaceLastCommaWithAnd; a single row is returned unchanged.
            If cnt > 1 Then complaints = ReplaceLastCommaWithAnd(complaints)
            GetComplaints = complaints
        Catch ex As Exception
            Debug.WriteLine("GetComplaintHeader => Exception ..!!!! " & ex.Message)
        Finally
            ' The reader is closed before the command is disposed. Both are checked for Nothing
            ' because the exception may be raised before either is assigned.
            If dr IsNot Nothing Then dr.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Writes the summary keys for the whole visit in one pass over PatientComplaints and stores
    ''' the printed new-condition sections in PatientNewConditions. FeelingToday and AssessmentToday
    ''' are matched case-sensitively against exactly "Better", "Same" and "Worse"; any other value
    ''' leaves the complaint out of those lists.
    ''' </summary>
    Private Sub BuildBetterSameWorse()

        Dim i As Integer
        Dim aPatientComplaint As melralin.solutions.globals.swglobals.structPatientCompliants

        Dim sPainLevels As String
        Dim sPainTerm As String

        Dim sBetterListTemp As String
        Dim sSameList As String
        Dim sWorseList As String

        sBetterListTemp = ""
        sSameList = ""
        sWorseList = ""

        Dim sAsbetterTemp As String
        Dim sAssame As String
        Dim sAsworse As String

        sAsbetterTemp = ""
        sAssame = ""
        sAsworse = ""


        Dim sNewConditionsTemp As String
        Dim sNewConditions As String
        Dim sNewConditionsSingPlurTemp As String
        Dim sNewConditionPrintSection As String

        sPainLevels = ""
        sNewConditionsTemp = ""
        sNewConditionsSingPlurTemp = ""
        sNewConditions = ""
        sNewConditionPrintSection = ""


        Dim okToAddForSOAP As New ArrayList

        ' Cleared first so text from an earlier call does not remain when this visit has no new
        ' conditions.
        PatientNewConditions = ""

        For i = 0 To PatientComplaints.Count - 1

            PatientComplaint = PatientComplaints.Item(i)
            ' Adds one slot per complaint so that index i exists when AddComplaintsToHashTable
            ' writes SOAPDetails(i).
            okToAddForSOAP.Add(False)

            If PatientComplaint.FeelingToday = "Better" Then
                If sBetterListTemp = "" Then
                    sBetterListTemp = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    sBetterListTemp += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            Else
                If PatientComplaint.FeelingToday = "Same" Then
                    If sSameList = "" Then
                        sSameList = PatientComplaint.ComplaintOriginalArea.ToLower
                    Else
                        sSameList += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                    End If
                Else
                    If PatientComplaint.FeelingToday = "Worse" Then
                        If sWorseList = "" Then
                            sWorseList = PatientComplaint.ComplaintOriginalArea.ToLower
                        Else
                            sWorseList += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                        End If
                    End If
                End If
            End If

            If PatientComplaint.AssessmentToday = "Better" Then
                If sAsbetterTemp = "" Then
                    sAsbetterTemp = PatientComplaint.ComplaintOriginalArea.ToLower
                Else
                    sAsbetterTemp += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                End If
            Else
                If PatientComplaint.AssessmentToday = "Same" Then
                    If sAssame = "" Then
                        sAssame = PatientComplaint.ComplaintOriginalArea.ToLower
                    Else
                        sAssame += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                    End If
                Else
                    If PatientComplaint.AssessmentToday = "Worse" Then
                        If sAsworse = "" Then
                            sAsworse = PatientComplaint.ComplaintOriginalArea.ToLower
                        Else
                            sAsworse += ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                        End If
                    End If
                End If
            End If

            ' New conditions are left out of the pain ratings. For example, neck at "8" and back
            ' at "5" build "neck as an 8, back as a 5".
            If PatientComplaint.PainLevel <> "" And PatientComplaint.NewCondition <> "Y" Then

                If PatientComplaint.PainLevel = "8" Then
                    sPainTerm = "an "
                Else
                    sPainTerm = "a "
                End If

                If sPainLevels = "" Then
                    sPainLevels = PatientComplaint.ComplaintOriginalArea.ToLower & " as " & sPainTerm & PatientComplaint.PainLevel
                Else
                    sPainLevels = sPainLevels & ", " & PatientComplaint.ComplaintOriginalArea.ToLower & " as " & sPainTerm & PatientComplaint.PainLevel
                End If
            End If

            ' The first new condition sets the word "condition" and each further one switches it
            ' to "conditions". The key index is i, the position among all complaints, so a new
            ' condition that is third in the list is keyed "newcomplaint2" and titled "3.".
            If PatientComplaint.NewCondition = "Y" Then
                If sNewConditionsTemp = "" Then
                    sNewConditionsTemp = PatientComplaint.ComplaintOriginalArea.ToLower
                    sNewConditionsSingPlurTemp = "condition"
                Else
                    sNewConditionsTemp = sNewConditionsTemp & ", " & PatientComplaint.ComplaintOriginalArea.ToLower
                    sNewConditionsSingPlurTemp = "conditions"
                End If
                AddComplaintsToHashTable(PatientComplaint, i, "newcomplaint", okToAddForSOAP)
                ' Report ids 99 and 14 have their line feeds removed. All other reports get an RTF
                ' "\par " paragraph break before each section.
                sNewConditionPrintSection = GetRandomCustomText(PatientComplaint.ComplaintId, _ExamComplaintsLabelId)
                If _rptId = 99 Or _rptId = 14 Then
                    sNewConditionPrintSection = Replace(sNewConditionPrintSection, vbLf, "")
                Else
                    sNewConditionPrintSection = "\par " & sNewConditionPrintSection
                End If
                ' The first Replace uses the default binary compare, so it is case-sensitive: only
                ' the literal "complaints?" becomes "newcomplaint<i>". For example,
                ' "complaints?.onset" becomes "newcomplaint2.onset". The second Replace ignores
                ' case and turns any remaining variant, such as "Complaints?", into "newcomplaint"
                ' with no index.
                sNewConditionPrintSection = Replace(sNewConditionPrintSection, "complaints?", "newcomplaint" & i.ToString)
                sNewConditionPrintSection = Replace(sNewConditionPrintSection, "complaints?", "newcomplaint", , , CompareMethod.Text)
                sNewConditions = sNewConditions & sNewConditionPrintSection
            End If

        Next

        ' These three keys are always added, even when empty, and their lists are stored as plain
        ' comma lists without ReplaceLastCommaWithAnd.
        _hashTable.Add("complaints.better", sBetterListTemp)
        _hashTable.Add("complaints.same", sSameList)
        _hashTable.Add("complaints.worse", sWorseList)

        ' The pain, assessment and new-condition keys are added only when their text is non-empty,
        ' so a template that refers to them must allow them to be absent.
        If sPainLevels <> "" Then
            _hashTable.Add("complaints.pain_ratings", ReplaceLastCommaWithAnd(sPainLevels))
        End If

        If sAsbetterTemp <> "" Then
            _hashTable.Add("complaints.assessment_better", ReplaceLastCommaWithAnd(sAsbetterTemp))
        End If

        If sAssame <> "" Then
            _hashTable.Add("complaints.assessment_same", ReplaceLastCommaWithAnd(sAssame))
        End If

        If sAsworse <> "" Then
            _hashTable.Add("complaints.assessment_worse", ReplaceLastCommaWithAnd(sAsworse))
        End If

        ' PatientNewConditions receives the joined sections only when at least one new condition
        ' was found; otherwise it keeps the "" set at the start.
        If sNewConditionsTemp <> "" Then
            _hashTable.Add("complaints.new_conditions", ReplaceLastCommaWithAnd(sNewConditionsTemp))
            _hashTable.Add("complaints.new_condition_sing_plur", ReplaceLastCommaWithAnd(sNewConditionsSingPlurTemp))
            PatientNewConditions = sNewConditions
        End If

    End Sub

End Class
