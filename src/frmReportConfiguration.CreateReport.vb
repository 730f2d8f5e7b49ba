' Builds one report for the row picked in the report list, then either hands its RTF text back
' through ReportOutput or writes it to an .rtf file and opens it. The selected row sets the report
' fields (_rptName, _rptId, _rptCode) and the template path. The report engine's getReport then
' fills a header-info object and a body buffer, and the template comes from TemplateOverride or
' from the file on disk. For ids under 100 the method builds practice and patient header blocks
' with BuildSection, fills the [%...%] placeholders, joins any extra text and signature, and
' merges the body into the template. Ids of 100 and above go to report-specific routines instead.
' The connection opened by get2Connection is closed by close2Connection in the Finally block.
Imports Melralin.SchedulerSharedApp
Imports Melralin.Solutions.Rtf
Imports System.IO
Imports melralin.solutions.globals

Imports Melralin.Solutions.swDocConverter

Partial Public Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard


    ''' <summary>
    ''' ReturnReport True makes the result come back in ReportOutput instead of going to disk. If
    ''' GetHeaderAlso is also False, only the report body is returned, with no template or header.
    ''' TemplateOverride supplies the template text in place of the file, and FooterNameOverride
    ''' replaces the patient name in the footer placeholder. For letters (id 40) the incoming
    ''' ReportOutput seeds the body buffer.
    ''' </summary>
    Private Sub CreateReport(ByVal ReturnReport As Boolean, ByRef ReportOutput As String, ByVal AdditionalReportText As String, ByVal GetHeaderAlso As Boolean, Optional ByVal TemplateOverride As String = "", Optional ByVal FooterNameOverride As String = "")

        ' This engine produces the header data and the body text through getReport.
        Dim generateReporting As New Melralin.Solutions.reportengine.generateReport
        Dim missing1 As Object = False
        Dim missing2 As Object = True
        Dim missing3 As Object = System.Reflection.Missing.Value
        ' Starts False and is set only on the local-file path. A No answer to the overwrite prompt
        ' leaves it False, which stops the write near the end.
        Dim bOverwrite As Boolean
        Dim rptName As String
        Dim templatename As String
        Dim rptFolder As String
        Dim rptFilename As String
        Dim rptHeaderInfo As New ReportHeaderInfo
        Dim ReportOptions As New ReportOptions
        Dim strHeaderPatient As String
        Dim strHeaderPractice As String
        Dim strInsCoName As String = ""
        Dim strPlanNumSep As String = ""
        Dim strReferredBy As String = ""
        Dim dtReportDateStart As Date
        Dim dtReportDateEnd As Date
        Dim srFileToRead As System.IO.StreamReader
        ' Body buffer that getReport appends to. Its final text becomes rptData.
        Dim oReportOutput As New System.Text.StringBuilder
        Dim lvSelected As ListView.SelectedListViewItemCollection
        Try


            ' Paired with close2Connection in Finally. Because Finally runs on every Exit Sub
            ' inside the Try, the connection is closed on each early return as well.
            get2Connection()

            Dim item As ListViewItem

            lvSelected = Me.lvReportsDisplay.SelectedItems

            ' Each selected row overwrites the same fields, so with several rows selected the last
            ' one wins. Columns used: 1 id, 2 code, 3 template file name, 4 title, 5 folder.
            For Each item In lvSelected
                _rptName = item.SubItems(4).Text
                _rptId = CInt(item.SubItems(1).Text)
                _rptCode = item.SubItems(2).Text
                rptFolder = item.SubItems(5).Text
                rptName = swglobals.gApplicationExeDirectory & "Reports\" & item.SubItems(3).Text
                ' From a soap note, ids 21 to 24 use the shared multi-patient template instead of
                ' the row's own file. Because the folder check comes after this, a non-empty
                ' folder column still replaces it.
                If _Origin = GlobalEnumerators.enuOrigin.SoapNote And (_rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24) Then
                    rptName = swglobals.gApplicationExeDirectory & "Reports\PrintAllMultiPatient.rtf"
                End If
                If item.SubItems(5).Text <> "" Then
                    ' A folder column of "C:\Rpt" with file "A.rtf" gives "C:\Rpt\A.rtf". The
                    ' application's Reports directory is then not used.
                    rptName = item.SubItems(5).Text & "\" & item.SubItems(3).Text
                End If
                templatename = "StandardTemplateReport"

            Next

            ' Stops with a prompt when no report identity is set, and returns focus to the report
            ' list.
            If IsNothing(_rptName) Or IsNothing(_rptId) Then
                MessageBox(Me.Handle, "Please select a report to run.", Me.Text, vbInformation)
                lvReportsDisplay.Focus.ToString()

                Exit Sub
            End If

            ' The list title is replaced by whatever GetReportTitle derives from the id, the
            ' current title and the template path.
            _rptName = GetReportTitle(_rptId, _rptName, rptName)

            'Selecrt report options


            ReportOptions.LoadReportOptions()

            ' Ids 120 to 124 need an office. The office combo's SelectedValue is stored in
            ' _visitId, so the engine gets the office id in its visit-id argument.
            If _rptId >= 120 And _rptId <= 124 Then 'Daily living report
                If cmbOffice.Text = "" Then
                    MessageBox(Me.Handle, "Please select an office for this report to run.", Me.Text, vbInformation)
                    Exit Sub
                Else
                    _visitId = CInt(cmbOffice.SelectedValue.ToString)
                End If
            End If

            'If letters get patient information filled in
            If _rptId = 40 Then
                ' Letter content passed in by the caller comes first in the buffer. The recipient
                ' fields are copied into the header info before getReport runs.
                oReportOutput.Append(ReportOutput)
                rptHeaderInfo.RecipientFirstName = _LetterData.FirstName
                rptHeaderInfo.RecipientLastName = _LetterData.LastName
                rptHeaderInfo.RecipientTitle = _LetterData.Title
                rptHeaderInfo.RecipientName = _LetterData.RecipientName
            End If

            ' The custom-template flag is passed to the engine through the header info, and
            ' _VisitId2 is passed as the prior visit.
            rptHeaderInfo.PrintUsingCustomTemplate = PrintUsingCustomTemplate
            generateReporting.PriorVisitId = _VisitId2
            ' getReport fills rptHeaderInfo and oReportOutput. A False result skips everything
            ' below and shows the failure message.
            If generateReporting.getReport(_rptId, _rptName, swglobals.gnCurrentPatientId, _visitId, rptHeaderInfo, oReportOutput, ReportOptions, _noteType, _VisitType, _VisitStage) = True Then


                Dim rptData As String = oReportOutput.ToString
                ' Body-only return: no template, header, footer or signature is applied. Ids 21 to
                ' 24 still get their title and date.
                If ReturnReport = True And GetHeaderAlso = False Then
                    If _rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24 Then
                        BuildTitleAndDate(rptData, rptHeaderInfo)
                    End If
                    ReportOutput = rptData
                    Exit Sub
                End If
                Dim rptTemplate As String
                Dim rptTemplatePath As String
                'get report template.
                If _rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24 Then
                    ' Same title-and-date step as the body-only path, so ids 21 to 24 look the
                    ' same either way.
                    BuildTitleAndDate(rptData, rptHeaderInfo)
                End If

                ' Three template cases. With an override when writing to disk, the override
                ' becomes the inner template and the report file is read into rptTemplatePath as
                ' an outer wrapper. With an override when returning, only the override is used.
                ' With no override, the report file itself is the template.
                If TemplateOverride <> "" And ReturnReport = False Then
                    rptTemplate = TemplateOverride
                    If System.IO.File.Exists(rptName) Then

                        ' Read as ASCII with byte-order-mark detection off and a 10000-character
                        ' buffer. The wrapper's [%ReportBody%] later receives the filled inner
                        ' template.
                        srFileToRead = New System.IO.StreamReader(rptName, System.Text.Encoding.ASCII, False, 10000)
                        rptTemplatePath = srFileToRead.ReadToEnd
                        srFileToRead.Close()
                    End If

                ElseIf TemplateOverride <> "" Then
                    rptTemplate = TemplateOverride
                ElseIf System.IO.File.Exists(rptName) Then
                    ' If the file does not exist and there is no override, rptTemplate is never
                    ' assigned on this path.
                    srFileToRead = New System.IO.StreamReader(rptName, System.Text.Encoding.ASCII, False, 10000)
                    rptTemplate = srFileToRead.ReadToEnd
                    srFileToRead.Close()
                End If


                ' Stem of the output file name. It is later placed under the application's output
                ' folder with an .rtf extension.
                Dim rptfilenamerecord As String

                If _rptId < 100 And _Origin = GlobalEnumerators.enuOrigin.ReportRun Then

                    ' Patient 57, visit 9 and code NAR give "57_9_NAR_" followed by the current
                    ' time as yyyy_MM_dd_hh_mm_ss_tt. The hours are 12-hour with an AM/PM marker,
                    ' so runs a second apart get distinct names.
                    rptfilenamerecord = swglobals.gnCurrentPatientId & "_" & _visitId & "_" & _rptCode & "_" & Format(Now, "yyyy_MM_dd_hh_mm_ss_tt")
                    If rbLastVisit.Checked = True Then
                        ' "Last visit" uses the first entry of _VisitDateTable, or today when the
                        ' table is empty.
                        If _VisitDateTable.Count > 0 Then
                            rptfilenamerecord = rptfilenamerecord & "_DATES_" & Format(_VisitDateTable.Item(0), "yyyy_MM_dd")
                        Else
                            rptfilenamerecord = rptfilenamerecord & "_DATES_" & Format(Now, "yyyy_MM_dd")
                        End If
                    ElseIf rbOtherVisit.Checked = True Then

                        ' Takes the combo text before the first hyphen, trimmed, as the visit
                        ' date. Text without a hyphen gives Substring a length of -1, which throws
                        ' and is handled by the Catch.
                        rptfilenamerecord = rptfilenamerecord & "_DATES_" & Format(CDate(cmbDates.Text.Substring(0, InStr(cmbDates.Text, "-") - 1).Trim), "yyyy_MM_dd")

                    ElseIf rbRange.Checked = True Then
                        ' A date range adds both ends, as _DATES_from_TO_to.
                        rptfilenamerecord = rptfilenamerecord & "_DATES_" & _
Format(CDate(dtpFromDate.Text), "yyyy_MM_dd") & "_TO_" & Format(CDate(dtpToDate.Text), "yyyy_MM_dd")

                    End If

                ElseIf _rptId < 100 And _Origin = GlobalEnumerators.enuOrigin.SoapNote Then

                    ' From a soap note, patient and visit are written as 0_0 and the date range
                    ' always comes from the two date pickers.
                    rptfilenamerecord = "0_0_" & _rptCode & "_" & Format(Now, "yyyy_MM_dd_hh_mm_ss_tt") & "_DATES_" & _
                    Format(CDate(dtpFromDate.Text), "yyyy_MM_dd") & "_TO_" & Format(CDate(dtpToDate.Text), "yyyy_MM_dd")
                Else

                    ' Ids of 100 and above get only the code and the time stamp.
                    rptfilenamerecord = "0_0_" & _rptCode & "_" & Format(Now, "yyyy_MM_dd_hh_mm_ss_tt")

                End If

                If _bGlobalExport Then
                    ' Export writes to the caller-set path and name with an "_rpt.rtf" suffix,
                    ' with no overwrite prompt.
                    rptFilename = _GlobalExportFilePath & _GlobalExportFileName & "_rpt.rtf"
                Else
                    rptFilename = swglobals.gApplicationDirectory & "output\" & rptfilenamerecord & ".rtf"

                    Dim test As Object
                    test = rptFilename
                    If System.IO.File.Exists(rptFilename) Then
                        Dim ReportConfirm As Integer
                        ' Yes deletes the existing file before the new one is written. No leaves
                        ' bOverwrite False.
                        ReportConfirm = MsgBox("The file already exists, Do you want to overwrite.....!!", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Confirm")
                        Debug.WriteLine("Confirm : " & ReportConfirm)

                        If ReportConfirm = vbYes Then
                            System.IO.File.Delete(rptFilename)
                            bOverwrite = True
                        ElseIf ReportConfirm = vbNo Then
                            bOverwrite = False
                        End If
                    Else
                        ' No existing file, so writing may proceed.
                        bOverwrite = True
                    End If
                End If


                'Buth the header stuff here.
                If _rptId < 100 Then
                    ' Practice header lines are added in a fixed order: name, address,
                    ' city/state/zip, phone, fax, doctor. Each needs its option flag and a
                    ' non-empty value, and each is collected into strHeaderPractice through
                    ' BuildSection.
                    If ReportOptions.PrintAddress = True Then

                        If rptHeaderInfo.PracticeName <> Nothing And rptHeaderInfo.PracticeName <> "" Then
                            BuildSection(rptHeaderInfo.PracticeName, strHeaderPractice)

                        End If
                        If rptHeaderInfo.PracticeAddress <> Nothing And rptHeaderInfo.PracticeAddress <> "" Then
                            BuildSection(rptHeaderInfo.PracticeAddress, strHeaderPractice)

                        End If
                        If rptHeaderInfo.PracticeCityStateZip <> Nothing And rptHeaderInfo.PracticeCityStateZip <> "" Then
                            BuildSection(rptHeaderInfo.PracticeCityStateZip, strHeaderPractice)

                        End If
                    End If 'if reportOptioin printaddress)

                    If ReportOptions.PrintPhoneAlign = True Then
                        If rptHeaderInfo.PracticePhone <> Nothing And rptHeaderInfo.PracticePhone <> "" Then
                            BuildSection(rptHeaderInfo.PracticePhone, strHeaderPractice)
                        End If
                    End If 'reportOptions.printphone align

                    If ReportOptions.PrintFaxAlign = True Then

                        If rptHeaderInfo.PracticeFax <> Nothing And rptHeaderInfo.PracticeFax <> "" Then
                            BuildSection("Fax: " & rptHeaderInfo.PracticeFax, strHeaderPractice)
                        End If
                    End If

                    If ReportOptions.PrintDoctName = True Then
                        If rptHeaderInfo.DoctorName <> Nothing And rptHeaderInfo.DoctorName <> "" Then
                            ' A non-empty ProviderHeader replaces the "Doctor:" label before the
                            ' doctor name.
                            If rptHeaderInfo.ProviderHeader <> Nothing And rptHeaderInfo.ProviderHeader <> "" Then
                                BuildSection(vbCrLf & rptHeaderInfo.ProviderHeader & " " & rptHeaderInfo.DoctorName, strHeaderPractice)
                            Else
                                BuildSection(vbCrLf & "Doctor: " & rptHeaderInfo.DoctorName, strHeaderPractice)
                            End If

                        End If

                    End If 'report options.printdocname
                    'builds the information out for the practise info.

                    'For letters.

                    If _rptId = 40 Then
                        ' The letter block is built from today's short date, company, recipient
                        ' with optional credentials, address, city line and an "RE:" subject. The
                        ' RTF \pard and \par codes are passed inside the text.
                        BuildSection(" \pard " & Now.ToShortDateString() & " \par ", strHeaderPatient)
                        If _LetterData.CompanyName <> Nothing And _LetterData.CompanyName <> "" Then
                            BuildSection(_LetterData.CompanyName, strHeaderPatient)
                        End If
                        If _LetterData.RecipientName <> Nothing And _LetterData.RecipientName <> "" Then
                            If _LetterData.Credentials <> Nothing And _LetterData.Credentials <> "" Then
                                BuildSection(_LetterData.RecipientName & ", " & _LetterData.Credentials, strHeaderPatient)
                            Else
                                BuildSection(_LetterData.RecipientName, strHeaderPatient)
                            End If
                        End If
                        If _LetterData.RecipientAddress <> Nothing And _LetterData.RecipientAddress <> "" Then
                            BuildSection(_LetterData.RecipientAddress, strHeaderPatient)
                        End If
                        If _LetterData.RecipientCityStateZip <> Nothing And _LetterData.RecipientCityStateZip <> "" Then
                            BuildSection(_LetterData.RecipientCityStateZip, strHeaderPatient)
                        End If

                        If _LetterData.Subject <> Nothing And _LetterData.Subject <> "" Then
                            BuildSection(" \par RE: " & _LetterData.Subject, strHeaderPatient)
                        End If

                    Else
                        ' Patient block for non-letters. The address lines appear only when
                        ' PrintPatientAddress is on.
                        If rptHeaderInfo.PatientName <> Nothing And rptHeaderInfo.PatientName <> "" Then
                            BuildSection(rptHeaderInfo.PatientName, strHeaderPatient)
                        End If

                        If ReportOptions.PrintPatientAddress = True Then
                            If rptHeaderInfo.PatientAddress <> Nothing And rptHeaderInfo.PatientAddress <> "" Then
                                BuildSection(rptHeaderInfo.PatientAddress, strHeaderPatient)
                            End If
                            If rptHeaderInfo.PatientCityStateZip <> Nothing And rptHeaderInfo.PatientCityStateZip <> "" Then
                                BuildSection(rptHeaderInfo.PatientCityStateZip, strHeaderPatient)
                            End If
                        End If
                        If rptHeaderInfo.PatientDOB <> Nothing And rptHeaderInfo.PatientDOB <> "" Then
                            BuildSection("Date of Birth: " & rptHeaderInfo.PatientDOB, strHeaderPatient)
                        End If


                        If (rptHeaderInfo.PatientSSN <> Nothing And rptHeaderInfo.PatientSSN <> "") Or _
                            (rptHeaderInfo.PatientAccidentDt <> Nothing And rptHeaderInfo.PatientAccidentDt <> "") Then
                            ' Adds an empty section as a spacer before the SSN or injury-date
                            ' lines, but only when at least one of them will print.
                            BuildSection("", strHeaderPatient)
                        End If

                        If rptHeaderInfo.PatientSSN <> Nothing And rptHeaderInfo.PatientSSN <> "" Then
                            BuildSection("SSN: " & rptHeaderInfo.PatientSSN, strHeaderPatient)
                        End If
                        If rptHeaderInfo.PatientAccidentDt <> Nothing And rptHeaderInfo.PatientAccidentDt <> "" Then
                            BuildSection("Date of Injury: " & rptHeaderInfo.PatientAccidentDt, strHeaderPatient)
                        End If
                        If rptHeaderInfo.DoctorFileNo <> Nothing And rptHeaderInfo.DoctorFileNo <> "" And ReportOptions.PrintExternalRefernce Then
                            BuildSection(vbCrLf & "File #: " & rptHeaderInfo.DoctorFileNo, strHeaderPatient)
                        End If
                        If rptHeaderInfo.InsuranceClaimNo <> Nothing And rptHeaderInfo.InsuranceClaimNo <> "" Then
                            ' The "\par " separator goes before whichever line comes first. If an
                            ' insurance company name is printed, it takes the break and the claim
                            ' line follows with none. Otherwise the claim line takes the break.
                            strPlanNumSep = "\par "
                            If PrintInsuranceCoName = "Y" Then
                                strInsCoName = GetInsCoName(_visitId)
                                If strInsCoName <> "" Then
                                    BuildSection(vbCrLf & strPlanNumSep & strInsCoName, strHeaderPatient)
                                    strPlanNumSep = ""
                                End If
                            End If

                            BuildSection(vbCrLf & strPlanNumSep & "Claim #: " & rptHeaderInfo.InsuranceClaimNo, strHeaderPatient)
                        End If
                        If rptHeaderInfo.PatientEmployer <> Nothing And rptHeaderInfo.PatientEmployer <> "" Then
                            If rptHeaderInfo.PrintEmployer = "Y" Then
                                BuildSection(vbCrLf & "Employer: " & rptHeaderInfo.PatientEmployer, strHeaderPatient)
                            End If

                        End If
                        If rptHeaderInfo.PrintReferredBy = "Y" Then
                            ' The referral name is looked up by _visitId. An empty result prints
                            ' nothing.
                            strReferredBy = GetReferralName(_visitId)
                            If strReferredBy <> "" Then
                                BuildSection("Referred By: " & strReferredBy, strHeaderPatient)
                            End If
                        End If
                        ' Only these report ids add an examination-date line after a paragraph
                        ' break.
                        If _rptId = 5 Or _rptId = 6 Or _rptId = 7 Or _rptId = 30 Or _rptId = 31 Or _rptId = 15 Or _rptId = 16 Or _rptId = 17 Or _rptId = 18 Or _rptId = 19 Or _rptId = 27 Or _rptId = 28 Then
                            If rptHeaderInfo.VisitDate <> Nothing And rptHeaderInfo.VisitDate <> "" Then
                                BuildSection(vbCrLf & "\par Examination Date: " & rptHeaderInfo.VisitDate, strHeaderPatient)
                            End If
                        End If
                    End If 'if letter or not letter

                    ' Footer placeholders. With both footer text and print-name on,
                    ' [%Confidential%] gets the text and [%FPatientName%] gets the override or the
                    ' patient name. With text only, the name is blanked. With print-name only, the
                    ' patient name goes into [%Confidential%]. The outer wrapper template is
                    ' updated only in the first case.
                    If ReportOptions.FooterText <> "" And ReportOptions.FooterPrintName = True Then
                        rptTemplate = rptTemplate.Replace("[%Confidential%]", ReportOptions.FooterText)
                        If rptTemplatePath <> Nothing Then
                            rptTemplatePath = rptTemplatePath.Replace("[%Confidential%]", ReportOptions.FooterText)
                        End If


                        If FooterNameOverride <> "" Then
                            rptTemplate = rptTemplate.Replace("[%FPatientName%]", FooterNameOverride)
                            If rptTemplatePath <> Nothing Then
                                rptTemplatePath = rptTemplatePath.Replace("[%FPatientName%]", FooterNameOverride)
                            End If
                        Else
                            rptTemplate = rptTemplate.Replace("[%FPatientName%]", rptHeaderInfo.PatientName)
                        End If

                    ElseIf ReportOptions.FooterText <> "" Then
                        rptTemplate = rptTemplate.Replace("[%Confidential%]", ReportOptions.FooterText)
                        rptTemplate = rptTemplate.Replace("[%FPatientName%]", "")
                    ElseIf ReportOptions.FooterPrintName = True Then
                        rptTemplate = rptTemplate.Replace("[%Confidential%]", rptHeaderInfo.PatientName)
                        rptTemplate = rptTemplate.Replace("[%FPatientName%]", "")
                    End If

                    ' Claim number and the visit, birth, injury and capitalised-name placeholders
                    ' are filled for every report under 100, letters included.
                    rptTemplate = rptTemplate.Replace("[%ClaimNo%]", rptHeaderInfo.InsuranceClaimNo)
                    ' _InsuranceName is indexed by the combo position, so it must stay in the same
                    ' order as the cmbCase items. The blank last entry (all cases) has none.
                    If cmbCase.SelectedIndex <> -1 And cmbCase.Text <> "" Then
                        rptTemplate = rptTemplate.Replace("[%InsName%]", _InsuranceName(cmbCase.SelectedIndex))
                    End If

                    rptTemplate = rptTemplate.Replace("[%VisitDt%]", rptHeaderInfo.VisitDate)
                    rptTemplate = rptTemplate.Replace("[%DateOfBirth%]", rptHeaderInfo.PatientDOB)
                    rptTemplate = rptTemplate.Replace("[%PatientNameCAPS%]", rptHeaderInfo.PatientNameCAPS)
                    rptTemplate = rptTemplate.Replace("[%DateOfInjury%]", rptHeaderInfo.PatientAccidentDt)

                    ' For letters, the practice header is formatted when CenterHeader is "Y",
                    ' removed when NoPrintHeader is "Y", and inserted raw otherwise.
                    ' NoPrintRecipientAddress blanks the recipient block.
                    If _rptId = 40 Then
                        If _LetterData.CenterHeader = "Y" Then
                            rptTemplate = rptTemplate.Replace("[%PracticeInfo%]", ReportOptions.FormatPracticeHeader(strHeaderPractice))
                        ElseIf _LetterData.NoPrintHeader = "Y" Then
                            rptTemplate = rptTemplate.Replace("[%PracticeInfo%]", "")
                        Else
                            rptTemplate = rptTemplate.Replace("[%PracticeInfo%]", strHeaderPractice)
                        End If

                        If _LetterData.NoPrintRecipientAddress = "Y" Then
                            rptTemplate = rptTemplate.Replace("[%PatientInfo%]", "")
                        Else
                            rptTemplate = rptTemplate.Replace("[%PatientInfo%]", strHeaderPatient)
                        End If
                    Else
                        ' Non-letters always use the ReportOptions formatting for both header
                        ' blocks and the title heading.
                        rptTemplate = rptTemplate.Replace("[%PracticeInfo%]", ReportOptions.FormatPracticeHeader(strHeaderPractice))
                        rptTemplate = rptTemplate.Replace("[%PatientInfo%]", ReportOptions.FormatPatientHeader(strHeaderPatient))
                        rptTemplate = rptTemplate.Replace("[%ReportTitle%]", ReportOptions.FormatReportHeading(_rptName))

                    End If

                    ' The dynamic report's body is entirely the caller's AdditionalReportText. The
                    ' engine output is dropped.
                    If _rptId = 25 Then 'dynamic report
                        rptData = AdditionalReportText
                    ElseIf AdditionalReportText <> Nothing Then
                        If _Origin = GlobalEnumerators.enuOrigin.ReportRun Then
                            If _rptId = 8 Or _rptId = 12 Or _rptId = 13 Or (bPrintAllNewPage And (_rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24)) Then
                                ' For ids 8, 12 and 13, or ids 21 to 24 when bPrintAllNewPage is
                                ' set, a page break separates the earlier text from this body.
                                ' Other ids use three paragraph breaks.
                                rptData = AdditionalReportText & "\page " & rptData
                            Else
                                rptData = AdditionalReportText & "\par \par \par " & rptData

                            End If


                            ' Report runs with extra text always add the soap-note signature to
                            ' the body.
                            PrintSignature("Soap Notes", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)

                        Else
                            'We are in the soap notes for a note here.
                            'Lets see if we want to print the signature.
                            If TemplateOverride = "" Then 'just soap notes
                                ' With no override, the extra text and body are joined here and
                                ' the result goes into the template at the common [%ReportBody%]
                                ' step below.
                                If _rptId = 8 Or _rptId = 12 Or _rptId = 13 Then
                                    rptData = AdditionalReportText & "\page " & rptData

                                Else
                                    rptData = AdditionalReportText & "\par \par \par " & rptData
                                End If
                            Else  'Overrides means the custome template is printing. Need to foramt different.
                                'The signature needs to be in the template
                                If _rptId = 8 Or _rptId = 12 Or _rptId = 13 Then
                                    ' The body and signature are placed in the custom template
                                    ' here. Then the template is prefixed with the caller's text
                                    ' and a footer group holding the patient name and PAGE and
                                    ' SECTIONPAGES fields.
                                    PrintSignature("Soap Notes", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                                    rptTemplate = rptTemplate.Replace("[%ReportBody%]", rptData)


                                    ' The section-break sequence is added only when the caller's
                                    ' text does not already end with it, so it never appears
                                    ' twice.
                                    If AdditionalReportText.EndsWith("\sect \psz1 \pgnrestart ") Then

                                        rptTemplate = AdditionalReportText & "{\footer \pard\plain" & _
                                       " \s16\ql \li0\ri0\widctlpar\tx180\tqc\tx4320\tqr\tx8640\aspalpha" & _
                                       "\aspnum\faauto\adjustright\rin0\lin0\itap0\pararsid5251323 " & _
                                       "\f1\fs24\lang1033\langfe1033\cgrid\langnp1033\langfenp1033 " & _
                                       "{\fs20\insrsid13904712 " & rptHeaderInfo.PatientName & "\par Confidential}" & _
                                       "{\fs20\insrsid13904712\charrsid8878721 \tab Page}{\fs20\insrsid13904712  }" & _
                                       "{\field{\*\fldinst {\fs20\insrsid13904712  PAGE }}{\fldrslt {\fs20" & _
                                       "\lang1024\langfe1024\noproof\insrsid13904712 1}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721  of}{\fs20\insrsid13904712  }{\field{\*\fldinst {\fs20" & _
                                       "\insrsid13904712  SECTIONPAGES }}{\fldrslt {\fs20" & _
                                       "\lang1024\langfe1024\noproof\insrsid13904712 3}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721 \tab }{\field{\*\fldinst {\fs20\insrsid13904712" & _
                                       "\charrsid8878721  DATE \\@ ""M/d/yyyy"" }}{\fldrslt {\fs20\lang1024" & _
                                       "\langfe1024\noproof\insrsid13904712 5/11/2006}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721 \par }} " & rptTemplate
                                    Else

                                        rptTemplate = AdditionalReportText & "\sect \psz1 \pgnrestart {\footer \pard\plain" & _
                                       " \s16\ql \li0\ri0\widctlpar\tx180\tqc\tx4320\tqr\tx8640\aspalpha" & _
                                       "\aspnum\faauto\adjustright\rin0\lin0\itap0\pararsid5251323 " & _
                                       "\f1\fs24\lang1033\langfe1033\cgrid\langnp1033\langfenp1033 " & _
                                       "{\fs20\insrsid13904712 " & rptHeaderInfo.PatientName & "\par Confidential}" & _
                                       "{\fs20\insrsid13904712\charrsid8878721 \tab Page}{\fs20\insrsid13904712  }" & _
                                       "{\field{\*\fldinst {\fs20\insrsid13904712  PAGE }}{\fldrslt {\fs20" & _
                                       "\lang1024\langfe1024\noproof\insrsid13904712 1}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721  of}{\fs20\insrsid13904712  }{\field{\*\fldinst {\fs20" & _
                                       "\insrsid13904712  SECTIONPAGES }}{\fldrslt {\fs20" & _
                                       "\lang1024\langfe1024\noproof\insrsid13904712 3}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721 \tab }{\field{\*\fldinst {\fs20\insrsid13904712" & _
                                       "\charrsid8878721  DATE \\@ ""M/d/yyyy"" }}{\fldrslt {\fs20\lang1024" & _
                                       "\langfe1024\noproof\insrsid13904712 5/11/2006}}}{\fs20\insrsid13904712" & _
                                       "\charrsid8878721 \par }} " & rptTemplate
                                    End If

                                Else

                                    ' Other ids put the body into the custom template, then prefix
                                    ' it with the caller's text and three paragraph breaks, with
                                    ' no footer group.
                                    PrintSignature("Soap Notes", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                                    rptTemplate = rptTemplate.Replace("[%ReportBody%]", rptData)

                                    rptTemplate = AdditionalReportText & "\par \par \par " & rptTemplate
                                End If
                            End If
                            PrintSignature("Soap Notes", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                        End If

                    Else
                        ' With no extra text, narrative-style reports get the closing text. They
                        ' are signed through PrintSignature when the global setting is
                        ' "Narratives" or "Both"; otherwise they get a blank signature line and
                        ' the doctor's name.
                        If _rptId <> 99 And _rptId <> 25 And _rptId <> 8 And _rptId <> 12 And _rptId <> 13 And _rptId <> 40 Then

                            'See if we have the closing info.
                            If swglobals.gPrintSignature = "Narratives" Or swglobals.gPrintSignature = "Both" Then
                                rptData = rptData & "\par \par " & ReportOptions.ClosingText
                                PrintSignature("Narratives", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                            Else
                                rptData = rptData & "\par \par " & ReportOptions.ClosingText & _
                                            "\par \par \par \par \par _____________________________________"
                                If rptHeaderInfo.DoctorName <> Nothing And rptHeaderInfo.DoctorName <> "" Then

                                    rptData = rptData & "\par     " & rptHeaderInfo.DoctorName
                                End If
                            End If

                        ElseIf (_rptId = 99 Or _rptId = 25 Or _rptId = 8 Or _rptId = 12 Or _rptId = 13) Then
                            ' Soap-note style and dynamic reports always use the soap-note
                            ' signature.
                            PrintSignature("Soap Notes", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                        ElseIf _rptId = 40 And _LetterData.PrintProviderSignature = "Y" Then
                            ' Letters are signed only when their data asks for the provider
                            ' signature.
                            PrintSignature("Letter", rptData, _visitId, rptHeaderInfo.VisitDate, rptHeaderInfo.SignedDate, rptHeaderInfo)
                        End If

                    End If

                    'COSTUM TEMPLATE
                    If PrintUsingCustomTemplate Then
                        ' Office placeholders in a custom template are filled from the practice
                        ' fields of the header info.
                        rptTemplate = rptTemplate.Replace("[%OfficeName%]", rptHeaderInfo.PracticeName)
                        rptTemplate = rptTemplate.Replace("[%OfficeAddress%]", rptHeaderInfo.PracticeAddress)
                        rptTemplate = rptTemplate.Replace("[%OfficeCityStateZip%]", rptHeaderInfo.PracticeCityStateZip)
                        rptTemplate = rptTemplate.Replace("[%OfficePhone%]", rptHeaderInfo.PracticePhone)
                        rptTemplate = rptTemplate.Replace("[%OfficeFax%]", rptHeaderInfo.PracticeFax)

                        Dim m As System.Drawing.Bitmap

                        If Not rptHeaderInfo.SignInImage Is Nothing Then
                            ' The sign-in image is scaled to half size before being turned into
                            ' RTF picture text, so 400x200 becomes 200x100. With no image, any
                            ' SignInSignature already in the header info is used.
                            m = New Bitmap(rptHeaderInfo.SignInImage, CInt(rptHeaderInfo.SignInImage.Width * 0.5), CInt(rptHeaderInfo.SignInImage.Height * 0.5))
                            rptHeaderInfo.SignInSignature = Helpers.GetRtfImage(m)
                        End If

                        rptTemplate = rptTemplate.Replace("[%SignInSignature%]", rptHeaderInfo.SignInSignature)
                        ' Times print as hour:minutes with AM/PM, for example 2:05 PM.
                        rptTemplate = rptTemplate.Replace("[%SignInTime%]", rptHeaderInfo.SignInTime.ToString("h:mm tt"))

                        If Not rptHeaderInfo.SignOutImage Is Nothing Then
                            ' The sign-out image is scaled to 60 percent and the provider image at
                            ' 506 to 40 percent before conversion.
                            m = New Bitmap(rptHeaderInfo.SignOutImage, CInt(rptHeaderInfo.SignOutImage.Width * 0.6), CInt(rptHeaderInfo.SignOutImage.Height * 0.6))
                            rptHeaderInfo.SignOutSignature = Helpers.GetRtfImage(m)
                        End If
                        rptTemplate = rptTemplate.Replace("[%SignOutSignature%]", rptHeaderInfo.SignOutSignature)
                        rptTemplate = rptTemplate.Replace("[%SignOutTime%]", rptHeaderInfo.SignOutTime.ToString("h:mm tt"))

                        rptTemplate = rptTemplate.Replace("[%CaseType%]", CurrentCaseType)
                        rptTemplate = rptTemplate.Replace("[%PatientId%]", rptHeaderInfo.PatientIdCustom)

                        If Not CurrentProviderImage Is Nothing Then
                            m = New Bitmap(CurrentProviderImage, CInt(CurrentProviderImage.Width * 0.4), CInt(CurrentProviderImage.Height * 0.4))
                            rptHeaderInfo.ProviderSignature = Helpers.GetRtfImage(m)
                        End If

                        rptTemplate = rptTemplate.Replace("[%ProviderSignature%]", rptHeaderInfo.ProviderSignature)
                        rptTemplate = rptTemplate.Replace("[%ProviderName%]", CurrentProviderName)

                        ' The start and end markers are removed so they do not appear in the
                        ' output.
                        rptTemplate = rptTemplate.Replace("<%StartMarker%>", "")
                        rptTemplate = rptTemplate.Replace("<%EndMarker%>", "")

                    End If



                    ' Common body insertion. Branches that already filled [%ReportBody%] leave no
                    ' placeholder here, so this replace changes nothing for them.
                    rptTemplate = rptTemplate.Replace("[%ReportBody%]", rptData)

                    ' Returns the filled template without the outer wrapper and without writing a
                    ' file.
                    If ReturnReport = True Then
                        ReportOutput = rptTemplate
                        Exit Sub

                    End If

                    ' Only the override-while-writing path loads a wrapper. The filled template
                    ' goes into the wrapper's own [%ReportBody%], after the custom-template
                    ' section has been removed from the wrapper when that mode is on.
                    If rptTemplatePath <> "" Then
                        If PrintUsingCustomTemplate Then
                            rptTemplatePath = RemoveCustomTemplateFromFile(rptTemplatePath)
                        End If
                        rptTemplatePath = rptTemplatePath.Replace("[%ReportBody%]", rptTemplate)
                        rptTemplate = rptTemplatePath
                    End If

                Else                 'end buildling header content
                    ' Ids of 100 and above skip the header and placeholder work. Each gets its own
                    ' routine with the template, start and end dates, header info and options. Ids
                    ' with empty branches keep the template unchanged.
                    If _rptId = 100 Then
                        ReferralReport(_rptId, rptTemplate, dtReportDateStart, dtReportDateEnd, rptHeaderInfo, ReportOptions)
                    ElseIf _rptId = 110 Then
                        WelcomeReport(_rptId, rptTemplate, dtReportDateStart, dtReportDateEnd, rptHeaderInfo, ReportOptions)
                    ElseIf _rptId = 120 Then
                        DailyLiving(_rptId, rptTemplate, dtReportDateStart, dtReportDateEnd, rptHeaderInfo, ReportOptions)
                    ElseIf _rptId >= 121 And _rptId <= 124 Then 'chronic pain, low back pain..., 
                        ' Ids 121 to 124 only put the office combo text into [%PracticeInfo%].
                        rptTemplate = rptTemplate.Replace("[%PracticeInfo%]", cmbOffice.Text)
                    ElseIf _rptId = 130 Then
                    ElseIf _rptId = 140 Then
                    ElseIf _rptId = 150 Then
                    ElseIf _rptId = 160 Then
                    ElseIf _rptId = 165 Then
                        GeneralMarketingReport(_rptId, rptTemplate, dtReportDateStart, dtReportDateEnd, rptHeaderInfo, ReportOptions)
                    ElseIf _rptId = 170 Then
                    ElseIf _rptId = 180 Then
                    ElseIf _rptId = 190 Then
                    ElseIf _rptId = 200 Then
                        LetterOfIntentReport(_rptId, rptTemplate, dtReportDateStart, dtReportDateEnd, rptHeaderInfo, ReportOptions)
                    End If


                    ' An empty template means the routine found nothing. Id 200 names the missing
                    ' insurance company as the likely cause.
                    If rptTemplate = "" Then
                        If _rptId = 200 Then
                            System.Windows.Forms.MessageBox.Show("The report did not generate any data.  Please check that the case has an insurance company assigned to it.")
                        Else
                            System.Windows.Forms.MessageBox.Show("The report did not generate any data.  Please check your search criteria.")
                        End If

                        Exit Sub
                    End If
                    If ReturnReport = True Then
                        ReportOutput = rptTemplate
                        Exit Sub
                    End If
                End If
                ' No to the overwrite prompt keeps the existing file, and nothing is written.
                If Not bOverwrite And Not _bGlobalExport Then Exit Sub
                ' Reached when the file is new, the user chose to overwrite, or this is an export.
                Debug.WriteLine("Start Write to disk: " & Now.ToLongTimeString())
                'Save the file to disk.
                'writing file information to the directory.
                Dim fsOutput As New StreamWriter(rptFilename, False, System.Text.Encoding.Default)
                ' The writer was opened with append False, so any file of that name is replaced.
                ' Text is written in the system's default encoding.
                fsOutput.Write(rptTemplate)
                fsOutput.Close()
                Debug.WriteLine("End Write to disk: " & Now.ToLongTimeString())
                ' Only local reports are opened after writing. Exports are just written.
                If _bGlobalExport = False Then
                    mainClass = New main_class
                    mainClass.OpenGeneratedReport(rptFilename)
                    mainClass = Nothing

                End If

                ' Only runs from the report screen are recorded.
                If _Origin = GlobalEnumerators.enuOrigin.ReportRun Then
                    RecordNoteRun()
                End If

            Else
                ' Shown when getReport returns False.
                MessageBox(Me.Handle, "Could not open the file .....!!", Me.Text, vbInformation)

            End If
        Catch ex As Exception
            ' Any exception ends the run after showing its full text, and Finally still closes the
            ' connection.
            Debug.WriteLine("Export exception " & ex.ToString)
            MessageBox(Me.Handle, ex.ToString, Me.Text, vbInformation)

            Exit Sub
        Finally
            ' Runs after every path, including the early Exit Sub returns.
            lvSelected = Nothing
            generateReporting = Nothing
            close2Connection()
        End Try

    End Sub


End Class
