' Builds letter-style RTF reports and handles the report form's list and button events. Each
' letter builder takes an RTF template through the ByRef string and replaces its [%Name%]
' placeholders with text read from SQL queries. LetterOfIntentReport fills the template once for
' the selected case. ReferralReport, WelcomeReport and GeneralMarketingReport cut out the block
' between [%SectionStart%] and [%SectionEnd%], fill one copy per row, and put the copies back in
' as one block. HeaderInfo is overwritten row by row and formatted into text straight after, so
' its values must be set before each Format call.
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.swdbhelper.dbHelper
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.reportengine.MDI_Parent
Imports melraLin.Solutions.swWindowControls
Imports melraLin.Solutions.swfrmStandard
Imports C1.Win.C1Chart

Partial Public Class frmReportConfiguration
    Inherits swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Filter combos that EnableDisableSelectionCriteria turns on and off for the selected report;
    ''' cmbOffice is also filled on demand and shown only for some reports.
    ''' </summary>
    Friend WithEvents cmbOffice As swComboBox
    Friend WithEvents cmbProvider As swComboBox
    Friend WithEvents cmbType As swComboBox
    Friend WithEvents cmbExternalType As swComboBox

#Region "Generated Reports"
    ''' <summary>
    ''' Passes the current patient's id only when the form was opened from the patient summary, and
    ''' 0 otherwise; the current patient name is passed in both cases.
    ''' </summary>
    Private Sub pbView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbView.Click
        Dim PatId As Integer
        If _Origin = ReportDisplayOrigin.PatientSummary Then
            PatId = gnCurrentPatientId
        Else
            PatId = 0
        End If
        Dim frm2 As New ViewGeneratedReports(PatId, gnCurrentPatientName)
        CenterMdiWindow(frm2)
        frm2.Show()
    End Sub
#End Region

#Region "Report Explorer"
    ''' <summary>
    ''' Reads the report name from sub-item 4 and the id from sub-item 1 of the list row; with
    ''' several rows selected, the last one wins.
    ''' </summary>
    Private Sub btnExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExplorer.Click
        Dim objItem As ListViewItem
        For Each objItem In lvReportsDisplay.SelectedItems
            _rptName = objItem.SubItems(4).Text
            _rptId = objItem.SubItems(1).Text
        Next

        ' With no row selected the loop assigns nothing, so the fields keep whatever they held
        ' before this click.
        If IsNothing(_rptName) Or IsNothing(_rptId) Then
            MessageBox(Me.Handle, "Pls select the report name...!!", Me.Text, vbInformation)
            lvReportsDisplay.Focus.ToString()
        Else
            Dim frm2 As New frmReportExplorer(_rptId, _rptName)
            CenterMdiWindow(frm2)
            frm2.Show()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Joins report parts with an RTF paragraph break and a CRLF. An empty or Nothing section just
    ''' takes the part, so no break is added before the first part. For example, section "A" and
    ''' part "B" give "A\par " followed by CRLF and "B".
    ''' </summary>
    Public Sub BuildSection(ByVal part As String, ByRef section As String)
        If section = Nothing Or section = "" Then
            section = part
        Else
            section = section & "\par " & vbCrLf & part
        End If
    End Sub

    ''' <summary>
    ''' Fills the letter template for the current patient and the case chosen in cmbCase, whose
    ''' index is mapped to a case id through _CaseId. Only the first matching row is used. If there
    ''' is none, RtfFinalReport comes back as an empty string.
    ''' </summary>
    Public Sub LetterOfIntentReport(ByVal RptId As Integer, ByRef RtfFinalReport As String, ByVal FromDate As Date, _
        ByVal ToDate As Date, ByVal HeaderInfo As ReportHeaderInfo, ByVal Options As ReportOptions)

        'generate Letter of Intent report
        Dim casedes As String
        Dim bMoreData As Boolean = False
        Dim firsttreatmentdate As Date
        Dim PracticeInfo As String = HeaderInfo.FormatPracticeInfo(Options, False)
        Dim PatientInfo As String
        Dim PatientTitleFullName As String

        ' get case information
        Dim sSql As String = "select a.case_id, a.insur_name, a.insur_claim_no, a.insur_policy_no, a.accident_dt, " & _
            "b.name, b.address1, b.address2, b.city, b.state, b.zip, " & _
            "c.title ptitle, c.last_name plast_name, c.first_name pfirst_name " & _
            "from cases a, insurance b, patient c " & _
            "where a.patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & _
            _CaseId.Item(cmbCase.SelectedIndex).ToString & " and a.insurance_id = b.insurance_id and a.patient_id = c.patient_id "

        ' The Finally block closes whichever reader drCases points to at that moment, which covers
        ' both the case query and the later visit query.
        Dim drCases As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Try
        If drCases.Read Then
            bMoreData = True
            ' The insurer's name and address go into HeaderInfo's patient fields, so
            ' FormatPatientInfo renders the insurer block that replaces [%InsuranceInfo%].
            HeaderInfo.PatientName = sNullToEmpty(drCases.Item("name"))
            HeaderInfo.PatientAddress = sNullToEmpty(drCases.Item("address1"))
            ' Uses the RTF " \par " so that a second address line starts a new paragraph in the
            ' output.
            If sNullToEmpty(drCases.Item("address2")) <> "" Then HeaderInfo.PatientAddress &= " \par " & drCases.Item("address2")
            HeaderInfo.PatientCityStateZip = sNullToEmpty(drCases.Item("city")) & ", " & sNullToEmpty(drCases.Item("state")) & " " & sNullToEmpty(drCases.Item("zip"))

            PatientInfo = HeaderInfo.FormatPatientInfo(Options, False)
            ' Every part is joined with a space even when it is empty, so a missing title leaves a
            ' leading space.
            PatientTitleFullName = sNullToEmpty(drCases.Item("ptitle")) & " " & sNullToEmpty(drCases.Item("pfirst_name")) & " " & sNullToEmpty(drCases.Item("plast_name"))

            Dim iCaseId As Integer = drCases.Item("case_id")
            Dim insurancename2 As String = sNullToEmpty(drCases.Item("insur_name"))
            Dim policyno2 As String = sNullToEmpty(drCases.Item("insur_policy_no"))
            Dim claimno2 As String = sNullToEmpty(drCases.Item("insur_claim_no"))
            Dim dAccidentDate2 As Date = dtNullToEmpty(drCases.Item("accident_dt"))
            ' Starts with the patient line. Each later line is added only when its value is
            ' present, and each begins with \par and a tab after its label.
            casedes = "Patient:" & vbTab & PatientTitleFullName
            If insurancename2 <> Nothing And insurancename2 <> "" Then casedes &= " \par Insured:" & vbTab & insurancename2    'insurance info
            If dAccidentDate2 <> Nothing Then casedes &= " \par Date of loss:" & vbTab & dAccidentDate2.ToShortDateString  'date of injury
            If claimno2 <> Nothing And claimno2 <> "" Then casedes &= " \par Claim #:" & vbTab & claimno2                   'claim number
            If policyno2 <> Nothing And policyno2 <> "" Then casedes &= " \par Policy #:" & vbTab & policyno2               'policy number
            ' Closes the case reader before the next query runs on the same gDBConnection1.
            drCases.Close()

            sSql = "select min(visit_date) visit_date from visits " & _
                    "where case_id = " & iCaseId.ToString()
            drCases = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
            drCases.Read()
            ' A case with no visits still returns one row, but its value is NULL, which becomes
            ' the default Date and leaves the first treatment date blank.
            firsttreatmentdate = dtNullToEmpty(drCases.Item("visit_date"))

            'do the replacements
            RtfFinalReport = RtfFinalReport.Replace("[%PracticeInfo%]", PracticeInfo)
            RtfFinalReport = RtfFinalReport.Replace("[%InsuranceInfo%]", PatientInfo)
            RtfFinalReport = RtfFinalReport.Replace("[%CaseInfo%]", casedes)
            ' The Nothing test matches the default Date that a case with no visits produces, so
            ' the placeholder becomes blank instead of showing that default.
            RtfFinalReport = RtfFinalReport.Replace("[%FirstTreatmentDate%]", IIf(firsttreatmentdate = Nothing, "", firsttreatmentdate.ToString("MMMM dd, yyyy")))
            RtfFinalReport = RtfFinalReport.Replace("[%DoctorName%]", HeaderInfo.DoctorName)
            ' Uses the full month name, a two-digit day and a four-digit year.
            RtfFinalReport = RtfFinalReport.Replace("[%TodayDate%]", Today.ToString("MMMM dd, yyyy"))
        End If
        Finally
        drCases.Close()
        End Try


        'if there is no data
        If Not bMoreData Then
            ' An empty result tells the caller that there was nothing to print.
            RtfFinalReport = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes one referral letter per case created within the form's date pickers. The letter goes
    ''' to the referring person, who is joined from the patient table through referral_id, and names
    ''' the referred patient.
    ''' </summary>
    Public Sub ReferralReport(ByVal RptId As Integer, ByRef RtfFinalReport As String, ByVal FromDate As Date, _
        ByVal ToDate As Date, ByVal HeaderInfo As ReportHeaderInfo, ByVal Options As ReportOptions)
        Dim intersection As String = ""
        Dim sectiontext As String
        Dim sectioncontent As String
        Dim bMoreData As Boolean = False
        Dim contentStartIndex As Integer
        Dim contentEndIndex As Integer
        Dim PracticeInfo As String
        Dim ReferralInfo As String
        Dim PatientTitleFullName As String

        ' ToString("u") begins with yyyy-MM-dd, so the first 10 characters give a date-only bound
        ' for the between filter.
        Dim sSql As String = "select b.title rtitle, b.first_name rfirst_name, b.last_name rlast_name, " & _
            "b.address_1 raddress1, b.address_2 raddress2, b.city rcity, b.state rstate, b.zip rzip, " & _
            "c.title ptitle, c.last_name plast_name, c.first_name pfirst_name " & _
            "from cases a, patient b, patient c " & _
            "where a.create_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & _
            dtpToDate.Value.ToString("u").Substring(0, 10) & "' and a.referral_id = b.patient_id and " & _
            "a.patient_id = c.patient_id "

        Dim drCases As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Do While drCases.Read()
            ' bMoreData doubles as a first-row flag. The template is cut only once, and only if at
            ' least one row exists, so a query with no rows leaves the template intact until it is
            ' cleared at the end.
            If Not bMoreData Then
                'get section indexes
                contentStartIndex = InStr(RtfFinalReport, "[%SectionStart%]")
                contentEndIndex = InStr(RtfFinalReport, "[%SectionEnd%]")
                ' InStr is 1-based, hence the minus 1. The length covers both markers and one more
                ' character, since the end marker is 14 characters long. For example, start at 11
                ' and end at 51 give Substring(10, 55), which spans positions 10 to 64; the end
                ' marker occupies 50 to 63.
                sectioncontent = RtfFinalReport.Substring(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)
                sectioncontent = sectioncontent.Replace("[%SectionStart%]", " ")
                ' The markers become spaces so they do not appear in each copy.
                sectioncontent = sectioncontent.Replace("[%SectionEnd%]", " ")

                'remove the section template
                RtfFinalReport = RtfFinalReport.Remove(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)

                'generate the section header strings (run only once)
                PracticeInfo = HeaderInfo.FormatPracticeInfo(Options, False)
                ' The practice header is formatted once, because it is the same for every letter.
                bMoreData = True
            End If

            'strip the section string before insert
            sectiontext = sectioncontent

            ' The referrer's name and address are loaded into HeaderInfo's patient fields, so
            ' FormatPatientInfo produces the addressee block.
            HeaderInfo.PatientName = sNullToEmpty(drCases.Item("rfirst_name")) & " " & sNullToEmpty(drCases.Item("rlast_name"))
            HeaderInfo.PatientAddress = sNullToEmpty(drCases.Item("raddress1"))
            If sNullToEmpty(drCases.Item("raddress2")) <> "" Then HeaderInfo.PatientAddress &= " \par " & drCases.Item("raddress2")
            HeaderInfo.PatientCityStateZip = sNullToEmpty(drCases.Item("rcity")) & ", " & sNullToEmpty(drCases.Item("rstate")) & " " & sNullToEmpty(drCases.Item("rzip"))

            ReferralInfo = HeaderInfo.FormatPatientInfo(Options, False)
            PatientTitleFullName = sNullToEmpty(drCases.Item("ptitle")) & " " & sNullToEmpty(drCases.Item("pfirst_name")) & " " & sNullToEmpty(drCases.Item("plast_name"))

            'do the replacements
            sectiontext = sectiontext.Replace("[%PracticeInfo%]", PracticeInfo)
            sectiontext = sectiontext.Replace("[%ReferralInfo%]", ReferralInfo)
            sectiontext = sectiontext.Replace("[%ReferrerTitleLastName%]", drCases.Item("rtitle") & " " & drCases.Item("rlast_name"))
            ' Trim removes the leading space left by an empty title. For example, " John Smith"
            ' becomes "John Smith".
            sectiontext = sectiontext.Replace("[%PatientTitleFullName%]", PatientTitleFullName.Trim)
            sectiontext = sectiontext.Replace("[%DoctorName%]", HeaderInfo.DoctorName)
            sectiontext = sectiontext.Replace("[%TodayDate%]", Today.ToString("MMMM dd, yyyy"))


            ' The first letter opens with "}{ " and each later one is joined with " \page { ". Two
            ' rows give "}{ S1 \page { S2", so each later letter starts on a new page.
            If intersection = "" Then
                intersection = "}{ " & sectiontext
            Else
                intersection &= " \page { " & sectiontext
            End If

        Loop
        drCases.Close()

        'insert the updated content
        If bMoreData Then
            ' contentStartIndex is the 1-based InStr value used here as a 0-based index, so the
            ' block is inserted one character after the point where the template was removed.
            RtfFinalReport = RtfFinalReport.Insert(contentStartIndex, intersection)
        Else
            RtfFinalReport = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes one welcome letter per patient created within the form's date pickers, in last-name
    ''' order, using the same cut, repeat and insert steps as ReferralReport.
    ''' </summary>
    Public Sub WelcomeReport(ByVal RptId As Integer, ByRef RtfFinalReport As String, ByVal FromDate As Date, _
        ByVal ToDate As Date, ByVal HeaderInfo As ReportHeaderInfo, ByVal Options As ReportOptions)
        Dim intersection As String = ""
        Dim sectiontext As String
        Dim sectioncontent As String
        Dim bMoreData As Boolean = False
        Dim contentStartIndex As Integer
        Dim contentEndIndex As Integer
        Dim PracticeInfo As String
        Dim PatientInfo As String

        Dim sSql As String = "select title, last_name, first_name, " & _
            "address_1, address_2, city, state, zip " & _
            "from patient where create_dt between '" & dtpFromDate.Value.ToString("u").Substring(0, 10) & "' and '" & _
            dtpToDate.Value.ToString("u").Substring(0, 10) & "'  " & _
            "order by last_name"

        Dim drPatients As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Do While drPatients.Read()
            If Not bMoreData Then
                'get section indexes
                contentStartIndex = InStr(RtfFinalReport, "[%SectionStart%]")
                contentEndIndex = InStr(RtfFinalReport, "[%SectionEnd%]")
                sectioncontent = RtfFinalReport.Substring(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)
                sectioncontent = sectioncontent.Replace("[%SectionStart%]", " ")
                sectioncontent = sectioncontent.Replace("[%SectionEnd%]", " ")

                'remove the section template
                RtfFinalReport = RtfFinalReport.Remove(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)

                'get Practice information
                sSql = "select name, address1, address2, city, state, zip from offices " & _
                    "where office_id = 1 "

                ' The practice details come from office 1 over gDBConnection2, because
                ' gDBConnection1 still holds the open patient reader. A SqlConnection cannot run a
                ' second command while a reader is open on it.
                Dim drOffices As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, sSql)
                If drOffices.Read() Then
                    HeaderInfo.PracticeName = sNullToEmpty(drOffices.Item("name"))
                    HeaderInfo.PracticeAddress = sNullToEmpty(drOffices.Item("address1"))
                    ' Here the second address line is joined with vbCrLf, not \par.
                    If sNullToEmpty(drOffices.Item("address2")) <> "" Then HeaderInfo.PracticeAddress &= vbCrLf & drOffices.Item("address2")
                    HeaderInfo.PracticeCityStateZip = sNullToEmpty(drOffices.Item("city")) & ", " & sNullToEmpty(drOffices.Item("state")) & " " & sNullToEmpty(drOffices.Item("zip"))
                End If
                drOffices.Close()

                'generate the section header strings (run only once)
                PracticeInfo = HeaderInfo.FormatPracticeInfo(Options, False)
                bMoreData = True
            End If

            'strip the section string before insert
            sectiontext = sectioncontent

            'load the PatientInfo
            HeaderInfo.PatientName = sNullToEmpty(drPatients.Item("first_name")) & " " & sNullToEmpty(drPatients.Item("last_name"))
            HeaderInfo.PatientAddress = sNullToEmpty(drPatients.Item("address_1"))
            If sNullToEmpty(drPatients.Item("address_2")) <> "" Then HeaderInfo.PatientAddress &= vbCrLf & drPatients.Item("address_2")
            HeaderInfo.PatientCityStateZip = sNullToEmpty(drPatients.Item("city")) & ", " & sNullToEmpty(drPatients.Item("state")) & " " & sNullToEmpty(drPatients.Item("zip"))

            PatientInfo = HeaderInfo.FormatPatientInfo(Options, False)

            'do the replacements
            sectiontext = sectiontext.Replace("[%PracticeInfo%]", PracticeInfo)
            sectiontext = sectiontext.Replace("[%PatientInfo%]", PatientInfo)
            sectiontext = sectiontext.Replace("[%PatientFirstName%]", drPatients.Item("first_name"))
            ' PracticeName is the office 1 name only if the office row was found; otherwise it is
            ' whatever HeaderInfo already held.
            sectiontext = sectiontext.Replace("[%PracticeName%]", HeaderInfo.PracticeName)
            sectiontext = sectiontext.Replace("[%DoctorName%]", HeaderInfo.DoctorName)
            sectiontext = sectiontext.Replace("[%TodayDate%]", Today.ToString("MMMM dd, yyyy"))


            If intersection = "" Then
                intersection = "}{ " & sectiontext
            Else
                intersection &= " \page { " & sectiontext
            End If

        Loop
        drPatients.Close()

        'insert the updated content
        If bMoreData Then
            RtfFinalReport = RtfFinalReport.Insert(contentStartIndex, intersection)
        Else
            RtfFinalReport = ""
        End If
    End Sub


    ''' <summary>
    ''' Works like WelcomeReport but covers every patient, with no date filter. The practice header
    ''' comes from HeaderInfo as passed in, with no office lookup.
    ''' </summary>
    Public Sub GeneralMarketingReport(ByVal RptId As Integer, ByRef RtfFinalReport As String, ByVal FromDate As Date, _
        ByVal ToDate As Date, ByVal HeaderInfo As ReportHeaderInfo, ByVal Options As ReportOptions)
        Dim intersection As String = ""
        Dim sectiontext As String
        Dim sectioncontent As String
        Dim bMoreData As Boolean = False
        Dim contentStartIndex As Integer
        Dim contentEndIndex As Integer
        Dim PracticeInfo As String
        Dim PatientInfo As String

        Dim sSql As String = "select title, last_name, first_name, " & _
            "address_1, address_2, city, state, zip " & _
            "from patient  " & _
            "order by last_name"

        Dim drPatients As SqlClient.SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Do While drPatients.Read()
            ' As in the other section reports, the template is cut and the practice header is
            ' built only on the first row.
            If Not bMoreData Then
                'get section indexes
                contentStartIndex = InStr(RtfFinalReport, "[%SectionStart%]")
                contentEndIndex = InStr(RtfFinalReport, "[%SectionEnd%]")
                sectioncontent = RtfFinalReport.Substring(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)
                sectioncontent = sectioncontent.Replace("[%SectionStart%]", " ")
                sectioncontent = sectioncontent.Replace("[%SectionEnd%]", " ")

                'remove the section template
                RtfFinalReport = RtfFinalReport.Remove(contentStartIndex - 1, contentEndIndex - contentStartIndex + 15)

                'generate the section header strings (run only once)
                PracticeInfo = HeaderInfo.FormatPracticeInfo(Options, False)
                bMoreData = True
            End If

            'strip the section string before insert
            sectiontext = sectioncontent

            HeaderInfo.PatientName = sNullToEmpty(drPatients.Item("first_name")) & " " & sNullToEmpty(drPatients.Item("last_name"))
            HeaderInfo.PatientAddress = sNullToEmpty(drPatients.Item("address_1"))
            If sNullToEmpty(drPatients.Item("address_2")) <> "" Then HeaderInfo.PatientAddress &= vbCrLf & drPatients.Item("address_2")
            HeaderInfo.PatientCityStateZip = sNullToEmpty(drPatients.Item("city")) & ", " & sNullToEmpty(drPatients.Item("state")) & " " & sNullToEmpty(drPatients.Item("zip"))

            PatientInfo = HeaderInfo.FormatPatientInfo(Options, False)


            'do the replacements
            sectiontext = sectiontext.Replace("[%PracticeInfo%]", PracticeInfo)
            sectiontext = sectiontext.Replace("[%PatientInfo%]", PatientInfo)
            sectiontext = sectiontext.Replace("[%PatientFirstName%]", drPatients.Item("first_name"))
            sectiontext = sectiontext.Replace("[%PracticeName%]", HeaderInfo.PracticeName)
            sectiontext = sectiontext.Replace("[%DoctorName%]", HeaderInfo.DoctorName)
            sectiontext = sectiontext.Replace("[%TodayDate%]", Today.ToString("MMMM dd, yyyy"))


            ' The same "}{ " and " \page { " joining as in ReferralReport, so each patient's
            ' letter after the first starts on a new page.
            If intersection = "" Then
                intersection = "}{ " & sectiontext
            Else
                intersection &= " \page { " & sectiontext
            End If

        Loop
        drPatients.Close()

        'insert the updated content
        If bMoreData Then
            RtfFinalReport = RtfFinalReport.Insert(contentStartIndex, intersection)
        Else
            RtfFinalReport = ""
        End If
    End Sub


    ''' <summary>
    ''' The report id comes from sub-item 1 of the last selected row. With nothing selected it stays
    ''' 0, which falls into the non-billing branch and disables the date range.
    ''' </summary>
    Private Sub lvReportsDisplay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvReportsDisplay.SelectedIndexChanged
        Dim Id As Integer = 0
        Dim objItem As ListViewItem
        For Each objItem In lvReportsDisplay.SelectedItems
            Id = objItem.SubItems(1).Text
        Next
        EnableDisableSelectionCriteria(Id)
    End Sub


    ''' <summary>
    ''' Ids below 100 or above 200 take the first branch, and 100 to 200 take the billing branch.
    ''' Each branch first disables all four combos, then turns some back on. The office rule at the
    ''' end runs last and overrides both branches.
    ''' </summary>
    Private Sub EnableDisableSelectionCriteria(ByVal RptId As Integer)
        ' if not billing report
        If RptId < 100 Or RptId > 200 Then
            cmbOffice.Enabled = False
            cmbProvider.Enabled = False
            cmbType.Enabled = False
            cmbExternalType.Enabled = False
            ' For the ids listed here, the date range and all four combos are enabled. For
            ' example, id 21 enables them all, but cmbOffice stays hidden because 21 is outside
            ' 120 to 124.
            If RptId = 99 Or RptId = 20 Or RptId = 8 Or RptId = 12 Or RptId = 13 Or RptId = 14 Or _
                    RptId = 21 Or RptId = 22 Or RptId = 23 Or RptId = 24 Then
                ' enable date range, service, external provider types, and marketing consultant
                rbRange.Enabled = True
                cmbExternalType.Enabled = True
                cmbType.Enabled = True
                cmbOffice.Enabled = True
                cmbProvider.Enabled = True

            Else
                ' disable date range, service, and external comp types
                If rbRange.Checked = True Then rbLastVisit.Checked = True
                rbRange.Enabled = False
                cmbExternalType.Enabled = False
            End If
        Else
            ' is billing report
            cmbOffice.Enabled = False
            cmbProvider.Enabled = False
            cmbType.Enabled = False
            cmbExternalType.Enabled = False
            If RptId = 99 Or RptId = 8 Or RptId = 20 Or RptId = 12 Or RptId = 13 Or _
                    RptId = 14 Then
                ' enable provider type and service
                cmbExternalType.Enabled = True
                cmbType.Enabled = True
            End If

        End If

        ' office filter: the office reports show the office list (combo 6) in the date row
        If RptId >= 120 And RptId <= 124 And cmbOffice.Items.Count = 0 Then cmbOffice.LoadComboBox()
        ' Ids 120 to 124 fill the office list only the first time, while it is empty, then enable
        ' it. For example, id 122 is disabled by the billing branch and then re-enabled here.
        If RptId >= 120 And RptId <= 124 Then cmbOffice.Enabled = True
        ' Any other id hides the office combo and its label.
        cmbOffice.Visible = (RptId >= 120 And RptId <= 124) : lblOffice.Visible = cmbOffice.Visible
    End Sub
End Class
