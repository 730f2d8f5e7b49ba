' Stand-in for the maker's shared globals library (swglobals): connections, settings and helper
' functions the report engine reads. Written from the callers in src/.

Namespace Melralin.Solutions.Globals

    Public Module swglobals

        ' ---- Connections: 1 is created by the program (SQLClientHelper.getConnected); 2..5 here.
        Public gDBConnection1 As SqlConnection
        Public gDBConnection2 As SqlConnection = NewConnection()
        Public gDBConnection3 As SqlConnection = NewConnection()
        Public gDBConnection4 As SqlConnection = NewConnection()
        Public gDBConnection5 As SqlConnection = NewConnection()

        ' ---- Session values: the host's logged-in session, here patient 1 (Jane Sample) and
        ' employee 1 (demo_user) of db/data.sql.
        Public gTimeOffset As Double = 0
        Public gnCurrentPatientId As Integer = 1
        Public gnCurrentPatientName As String = "Jane Sample"
        Public gnCurrentCaseId As Integer = 0
        Public gnEmployeeId As Integer = 1
        Public gUserName As String = "demo_user"
        Public gApplicationDirectory As String = ExeDirectory()
        Public gApplicationExeDirectory As String = ExeDirectory()
        Public gTempString1 As String = ""
        Public gTempString2 As String = ""

        ' ---- Print and country settings
        Public gPrintSignature As String = ""
        Public gSOAPOrderBy As String = ""
        Public gPlanSortOrder As String = "Key"
        Public gPrintMedications As String = ""
        Public gPrintAllergies As String = ""
        Public gAccidentCollisionLabel As String = "Accident"
        Public gPrintDiagnosisListAsEnum As Boolean
        Public gPrintPlanListAsEnum As Boolean
        Public gPrintTreatmentListAsEnum As Boolean
        Public gPrintReviewAndExaminationsInBold As Boolean
        Public gPrintAdjustmentAsFixation As Boolean
        Public gPrintFixationNotes As Boolean
        Public gHideSOAPOpeningSentance As Boolean
        Public gUseJointDysfunction As Boolean
        Public gEnableCanadianSettings As Boolean
        Public gEnableAustralianSettings As Boolean
        Public gSignaturePadAvailable As Boolean
        Public gCaptureSignatureOnScreen As Boolean
        Public gRunningQuixote As Boolean
        Public gSOAPRangeNoPrintExamDates As Boolean

        Public Const MB_ICONINFORMATION As Integer = &H40

        ' Statements of the 15-item pain disability questionnaire (daily_living_1_to_10.pdq_N_score).
        Public Structure structDailyLivingText
            Public sStatement1 As String
            Public sStatement2 As String
        End Structure
        Public gDailyLivingText1To10() As structDailyLivingText = DailyLivingTexts()

        Public Structure structLetters
            Public Title, FirstName, LastName, Credentials, Address1, Address2, City, State, Zip As String
            Public CenterHeader, NoPrintHeader, NoPrintRecipientAddress, PrintProviderSignature As String
            Public CompanyName, Subject, LetterText, RecipientName, RecipientAddress, RecipientCityStateZip As String
            Public PrintRecipientPhone, PrintRecipientFax, Phone, Fax As String
        End Structure

        Public Structure structPatientCompliants
            Public ComplaintId As Integer
            Public ImageAreaId As Integer
            Public Onset As Date
            Public OnsetAtAccident, OnsetAfterAccident, OnsetComment As String
            Public Print1ComplaintArea, ComplaintOriginalArea, ComplaintArea As String
            Public PainType, PainLevel, Severity, Frequency, NewCondition As String
            Public FeelingToday, AssessmentToday, OverallComments, SpecificsComment As String
            Public QualityComment, QualityList, QualityPrint1, QualityPrint2, QualityPrint3 As String
            Public TimingComment, TimingList, TimingPrint1, TimingPrint2, TimingPrint3 As String
            Public RadiatingComment, RadiatingList, RadiatingPrint1, RadiatingPrint2, RadiatingPrint3 As String
            Public PallativeComment, PallativeList, PallativePrint1, PallativePrint2, PallativePrint3 As String
            Public ProvocativeComment, ProvocativeList, ProvocativePrint1, ProvocativePrint2, ProvocativePrint3 As String
            Public SideEffectsComment, SideEffectsList, SideEffectsPrint1, SideEffectsPrint2, SideEffectsPrint3 As String
        End Structure

        Public Class GlobalEnumerators
            Public Enum enuOrigin
                ReportRun = 1
                SoapNote = 2
            End Enum
        End Class

        Public Enum ReportDisplayOrigin
            PatientSummary = 1
            OfficeSummary = 2
        End Enum

        ' ---- Connection helpers

        ''' <summary>The program's connection string from the exe's config ("ReportEngine").</summary>
        Public Function ConnectionString() As String
            Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("ReportEngine")
            If cs Is Nothing Then Return ""
            Return cs.ConnectionString
        End Function

        Private Function NewConnection() As SqlConnection
            Return New SqlConnection(ConnectionString())
        End Function

        ''' <summary>A fresh open connection, so helpers never disturb readers open on the shared ones.</summary>
        Friend Function OpenConnection() As SqlConnection
            Dim c As SqlConnection = NewConnection()
            c.Open()
            Return c
        End Function

        Private Function ExeDirectory() As String
            Dim d As String = AppDomain.CurrentDomain.BaseDirectory
            If d.EndsWith("\") Then Return d
            Return d.TrimEnd("/"c) & "\"
        End Function

        Private Function DailyLivingTexts() As structDailyLivingText()
            Dim a(14) As structDailyLivingText
            For i As Integer = 0 To 14
                a(i).sStatement1 = "PDQ item " & (i + 1).ToString()
                a(i).sStatement2 = ""
            Next
            Return a
        End Function

        ' ---- Null conversions

        Public Function sNullToEmpty(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString()
        End Function

        Public Function intNullToEmpty(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value) Then Return 0
            Return CInt(value)
        End Function

        Public Function booleanNullToEmpty(ByVal value As Object) As Boolean
            If value Is Nothing OrElse IsDBNull(value) Then Return False
            If TypeOf value Is Boolean Then Return CBool(value)
            If IsNumeric(value) Then Return CDbl(value) <> 0
            Select Case value.ToString().Trim().ToUpperInvariant()
                Case "Y", "YES", "T", "TRUE" : Return True
            End Select
            Return False
        End Function

        Public Function dtNullToEmpty(ByVal value As Object) As Date
            If value Is Nothing OrElse IsDBNull(value) OrElse Not IsDate(value) Then Return Date.MinValue
            Return CDate(value)
        End Function

        Public Function FixQuotesForSql(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace("'", "''")
        End Function

        ' ---- Age

        ''' <summary>Age in whole years at asOf; asOf before 1800 (e.g. #1/1/1700#) means today.</summary>
        Public Function CalcAge(ByVal birthDate As Date, ByVal asOf As Date) As String
            If asOf.Year < 1800 Then asOf = Date.Today
            If birthDate = Date.MinValue OrElse birthDate > asOf Then Return ""
            Dim years As Integer = asOf.Year - birthDate.Year
            If asOf.Month < birthDate.Month OrElse (asOf.Month = birthDate.Month AndAlso asOf.Day < birthDate.Day) Then years -= 1
            Return years.ToString()
        End Function

        Public Function CalcAge(ByVal birthDate As String, ByVal asOf As Date) As String
            If birthDate Is Nothing OrElse Not IsDate(birthDate) Then Return ""
            Return CalcAge(CDate(birthDate), asOf)
        End Function

        ' ---- Keys and audit

        ''' <summary>Next key of a table: max(column) + 1 (1 for an empty table).</summary>
        Public Function GetKey(ByVal tableName As String, ByVal columnName As String) As Integer
            Using c As SqlConnection = OpenConnection()
                Using cmd As New SqlCommand("select max(" & columnName & ") from " & tableName, c)
                    Return intNullToEmpty(cmd.ExecuteScalar()) + 1
                End Using
            End Using
        End Function

        ''' <summary>Writes one row to audit_log (key1/key2 are the case and visit ids callers pass).</summary>
        Public Sub AuditInsert(ByVal screenId As Integer, ByVal patientId As Integer, ByVal keyId1 As Integer, ByVal keyId2 As Integer,
                               ByVal description As String, ByVal oldValue As String, ByVal tableName As String,
                               ByVal action As String, ByVal auditType As String)
            Try
                Using c As SqlConnection = OpenConnection()
                    Dim sql As String = "insert into audit_log (screen_id, patient_id, key_id1, key_id2, description, old_value, table_name, action, audit_type, user_name, audit_dt) " &
                                        "values (@screen, @patient, @key1, @key2, @desc, @old, @table, @action, @type, @user, @dt)"
                    Using cmd As New SqlCommand(sql, c)
                        cmd.Parameters.AddWithValue("@screen", screenId)
                        cmd.Parameters.AddWithValue("@patient", patientId)
                        cmd.Parameters.AddWithValue("@key1", keyId1)
                        cmd.Parameters.AddWithValue("@key2", keyId2)
                        cmd.Parameters.AddWithValue("@desc", If(description, ""))
                        cmd.Parameters.AddWithValue("@old", If(oldValue, ""))
                        cmd.Parameters.AddWithValue("@table", If(tableName, ""))
                        cmd.Parameters.AddWithValue("@action", If(action, ""))
                        cmd.Parameters.AddWithValue("@type", If(auditType, ""))
                        cmd.Parameters.AddWithValue("@user", If(gUserName, ""))
                        cmd.Parameters.AddWithValue("@dt", Now.AddHours(gTimeOffset))
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                Debug.WriteLine("AuditInsert failed: " & ex.Message)
            End Try
        End Sub

        ' ---- Windows

        ''' <summary>Makes the form a child of the open MDI window and centres it in its client area.</summary>
        Public Sub CenterMdiWindow(ByVal child As Form)
            Dim parent As Form = Nothing
            For Each f As Form In Application.OpenForms
                If f.IsMdiContainer AndAlso f IsNot child Then parent = f : Exit For
            Next
            If parent Is Nothing Then
                child.StartPosition = FormStartPosition.CenterScreen
                Return
            End If
            child.MdiParent = parent
            Dim area As Size = parent.ClientSize
            For Each ctl As Control In parent.Controls
                If TypeOf ctl Is MdiClient Then area = ctl.ClientSize
            Next
            child.StartPosition = FormStartPosition.Manual
            child.Location = New Point(Math.Max(0, (area.Width - child.Width) \ 2), Math.Max(0, (area.Height - child.Height) \ 2))
        End Sub

        Public Sub GlobalErrorHandler(ByVal ex As Exception)
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ' ---- Clinical lists

        Private Function Text(ByVal row As DataRow, ByVal column As String) As String
            If Not row.Table.Columns.Contains(column) Then Return ""
            Return sNullToEmpty(row(column)).Trim()
        End Function

        ''' <summary>
        ''' The complaints of a visit: patient_complaints (with image_areas.description as the area) and
        ''' their patient_complaints_detail options grouped by image_option_types.option_type.
        ''' </summary>
        Public Function PatientComplaintsPopulate(ByVal visitId As Integer) As ArrayList
            Dim result As New ArrayList
            Dim complaints As New DataTable, details As New DataTable
            Using c As SqlConnection = OpenConnection()
                Dim da As New SqlDataAdapter("select a.*, b.description as area_description from patient_complaints a left join image_areas b on a.image_area_id = b.image_area_id where a.visit_id = @v order by a.complaint_id", c)
                da.SelectCommand.Parameters.AddWithValue("@v", visitId)
                da.Fill(complaints)
                da = New SqlDataAdapter("select c.complaint_id, d.option_type, d.description from patient_complaints a, patient_complaints_detail c, image_option_types d where a.visit_id = @v and a.complaint_id = c.complaint_id and c.option_type_id = d.option_type_id order by c.complaint_id, d.description", c)
                da.SelectCommand.Parameters.AddWithValue("@v", visitId)
                da.Fill(details)
            End Using
            For Each r As DataRow In complaints.Rows
                Dim p As New structPatientCompliants
                p.ComplaintId = intNullToEmpty(r("complaint_id"))
                p.ImageAreaId = If(complaints.Columns.Contains("image_area_id"), intNullToEmpty(r("image_area_id")), -1)
                p.Onset = If(complaints.Columns.Contains("onset_dt"), dtNullToEmpty(r("onset_dt")), Date.MinValue)
                p.OnsetAtAccident = Text(r, "onset_at_accident")
                p.OnsetAfterAccident = Text(r, "onset_after_accident")
                p.OnsetComment = Text(r, "onset_comment")
                p.ComplaintOriginalArea = Text(r, "area_description")
                p.ComplaintArea = p.ComplaintOriginalArea
                Dim location As String = Text(r, "location")
                p.Print1ComplaintArea = If(location = "", p.ComplaintOriginalArea, location & " " & p.ComplaintOriginalArea)
                p.PainType = Text(r, "pain_type")
                p.PainLevel = Text(r, "pain_level")
                p.Severity = Text(r, "severity")
                p.Frequency = Text(r, "frequency")
                p.NewCondition = Text(r, "new_condition")
                p.FeelingToday = Text(r, "feeling_today")
                p.AssessmentToday = Text(r, "assessment_today")
                p.OverallComments = Text(r, "overall_comments")
                p.SpecificsComment = Text(r, "specifics_comment")
                p.QualityComment = Text(r, "quality_comment")
                p.TimingComment = Text(r, "timing_comment")
                p.RadiatingComment = Text(r, "radiating_comment")
                p.PallativeComment = Text(r, "pallative_comment")
                p.ProvocativeComment = Text(r, "provocative_comment")
                p.SideEffectsComment = Text(r, "side_effects_comment")
                Dim lists As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each d As DataRow In details.Rows
                    If intNullToEmpty(d("complaint_id")) <> p.ComplaintId Then Continue For
                    Dim key As String = Text(d, "option_type").Replace(" ", "")
                    Dim item As String = Text(d, "description").ToLower()
                    lists(key) = If(lists.ContainsKey(key), lists(key) & ", " & item, item)
                Next
                Dim L = Function(k As String) If(lists.ContainsKey(k), lists(k), "")
                p.QualityList = L("Quality") : p.QualityPrint1 = p.QualityList : p.QualityPrint2 = "" : p.QualityPrint3 = ""
                p.TimingList = L("Timing") : p.TimingPrint1 = p.TimingList : p.TimingPrint2 = "" : p.TimingPrint3 = ""
                p.RadiatingList = L("Radiating") : p.RadiatingPrint1 = p.RadiatingList : p.RadiatingPrint2 = "" : p.RadiatingPrint3 = ""
                p.PallativeList = L("Pallative") : p.PallativePrint1 = p.PallativeList : p.PallativePrint2 = "" : p.PallativePrint3 = ""
                p.ProvocativeList = L("Provocative") : p.ProvocativePrint1 = p.ProvocativeList : p.ProvocativePrint2 = "" : p.ProvocativePrint3 = ""
                p.SideEffectsList = L("SideEffects") : p.SideEffectsPrint1 = p.SideEffectsList : p.SideEffectsPrint2 = "" : p.SideEffectsPrint3 = ""
                result.Add(p)
            Next
            Return result
        End Function

        ''' <summary>The patient's medications (patient_medications) as a comma list, when printing them is on.</summary>
        Public Function GetMedications(ByVal patientId As Integer, ByVal visitId As Integer, ByVal rptType As String) As String
            If gPrintMedications <> "Y" Then Return ""
            Return JoinList("select medication from patient_medications where patient_id = @p order by medication", patientId)
        End Function

        ''' <summary>The patient's allergies (patient_allergies) as a comma list, when printing them is on.</summary>
        Public Function GetAllergies(ByVal patientId As Integer, ByVal visitId As Integer, ByVal rptType As String) As String
            If gPrintAllergies <> "Y" Then Return ""
            Return JoinList("select allergy from patient_allergies where patient_id = @p order by allergy", patientId)
        End Function

        Private Function JoinList(ByVal sql As String, ByVal patientId As Integer) As String
            Dim items As New List(Of String)
            Try
                Using c As SqlConnection = OpenConnection()
                    Using cmd As New SqlCommand(sql, c)
                        cmd.Parameters.AddWithValue("@p", patientId)
                        Using r As SqlDataReader = cmd.ExecuteReader()
                            While r.Read()
                                If Not r.IsDBNull(0) AndAlso r.GetValue(0).ToString().Trim() <> "" Then items.Add(r.GetValue(0).ToString().Trim())
                            End While
                        End Using
                    End Using
                End Using
            Catch ex As SqlException
                Debug.WriteLine("List read failed: " & ex.Message)
            End Try
            Return String.Join(", ", items)
        End Function

    End Module

End Namespace
