' Builds the RTF that the report configuration form adds to reports: daily-living sections, X-ray
' summaries, letters, graph images and the patient and provider signature blocks. The graphing,
' X-ray and letter child forms raise events, and the handlers here turn each event's data into RTF
' and pass it to CreateReport. LoadSignatures reads provider signatures into _ProviderSignatures,
' and FindSignature looks them up by provider id, also setting CurrentProviderImage and
' CurrentProviderName as a side effect. PrintSignature appends patient signatures first and
' provider signatures after them, so the report text follows that order.
Imports System.Drawing.Printing
Imports System.Data.SqlTypes
Imports System.IO
Imports System.Collections.Generic
Imports System.Drawing.Imaging
Imports melralin.solutions.globals
Imports melralin.solutions.swdbhelper

Imports OfficeActivities
Imports Melralin.SchedulerShared.Scheduling
Imports Melralin.Solutions.swDocConverter

Partial Public Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Holds one entry per provider row read by LoadSignatures. FindSignature scans it in insertion
    ''' order, and the first entry with a matching id wins.
    ''' </summary>
    Private _ProviderSignatures As ArrayList ' contains structSignatures
    ''' <summary>
    ''' Holds the letter data from the last GenLetter event. It is set before CreateReport runs for
    ''' that letter.
    ''' </summary>
    Private _LetterData As swglobals.structLetters
    ''' <summary>
    ''' Created on first use by GetPatientSignature and kept hidden. It is reused afterwards to
    ''' render stored signature strings into bitmaps.
    ''' </summary>
    Private AxSigPlus1 As AxSIGPLUSLib.AxSigPlus
    ''' <summary>
    ''' Set from CaseType at the same index as the selected case in cmbCase.
    ''' </summary>
    Private CurrentCaseType As String
    ''' <summary>
    ''' Holds the image of the provider most recently matched by FindSignature. A lookup that finds
    ''' no match leaves the previous value in place.
    ''' </summary>
    Private CurrentProviderImage As Image
    Private CurrentProviderName As String

    ''' <summary>
    ''' Returns a bordered three-cell RTF table row with the bold description, then Visit1string and
    ''' Visit2string, followed by an empty bordered row. BindTable and BindColumn are accepted but
    ''' not used in the text.
    ''' </summary>
    Private Function FormatRtfTableHeader(ByVal BindDescription As String, ByVal BindTable As String, ByVal BindColumn As String) As String
        Dim RtfText As String
        Dim RtfHeaderInfo() As String

        ' Writing "N/A" back into the shared visit strings changes them for every later caller,
        ' not just for this row.
        If Visit1string = "" Then Visit1string = "N/A"
        If Visit2string = "" Then Visit2string = "N/A"

        RtfText = "   \trowd \trbrdrt\brdrs\brdrw10 \trbrdrl\brdrs\brdrw10 \trbrdrb\brdrs\brdrw10 \trbrdrr\brdrs\brdrw10 \trbrdrh\brdrs\brdrw10 \trbrdrv\brdrs\brdrw10 \trftsWidth3\trwWidth9540\trftsWidthB3\trftsWidthA3 \trautofit1   \intbl   \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx1  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx2  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx3"
        RtfText = RtfText & "{ \b " & BindDescription.Trim & " \cell " & Visit1string & " \cell " & Visit2string & "\cell \b0 }"
        RtfText = RtfText & " {\trowd \trbrdrt\brdrs\brdrw10 \trbrdrl\brdrs\brdrw10 \trbrdrb\brdrs\brdrw10 \trbrdrr\brdrs\brdrw10 \trbrdrh\brdrs\brdrw10 \trbrdrv\brdrs\brdrw10 \trftsWidth3\trwWidth9540\trftsWidthB3\trftsWidthA3 \trautofit1   \intbl  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx1  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx2  \clbrdrt\brdrs\brdrw10 \clbrdrl\brdrs\brdrw10 \clbrdrb\brdrs\brdrw10 \clbrdrr\brdrs\brdrw10 \clcbpat17 \cellx3   \row }"

        Return RtfText
    End Function

    ''' <summary>
    ''' Opens the graphing form centred in the MDI parent. The form's PrintGraph event feeds its
    ''' image back into a report.
    ''' </summary>
    Private Sub PatientGraphing()
        Dim newForm As frmPatientGraphing

        newForm = New frmPatientGraphing
        swglobals.CenterMdiWindow(newForm)
        AddHandler newForm.PrintGraph, AddressOf PrintGraph
        newForm.Show()
    End Sub

    Private Sub PrintGraph(ByVal img As System.Drawing.Image)
        Dim strImage As String

        ' Converts the graph image to an embedded RTF picture. The same string is passed as both
        ' report bodies to CreateReport.
        strImage = Rtf.Helpers.GetRtfImage(img)
        CreateReport(False, strImage, strImage, False, "", "")
    End Sub

    ''' <summary>
    ''' Fills a daily-living template in place. First the practice header placeholder is replaced,
    ''' then each pair of numbered title and text placeholders is replaced from the query rows.
    ''' </summary>
    Public Sub DailyLiving(ByVal RptId As Integer, ByRef RtfFinalReport As String, ByVal FromDate As DateTime, ByVal ToDate As DateTime, ByVal HeaderInfo As ReportHeaderInfo, ByVal Options As ReportOptions)
        Dim ctr As Integer = 1
        Dim StopNow As Boolean = False
        Dim rsDL As SqlClient.SqlDataReader
        Dim sqlText As String
        Dim strParagraph As String
        Dim strPractice As String = HeaderInfo.FormatPracticeInfo(Options, False)

        RtfFinalReport = RtfFinalReport.Replace("[%PracticeInfo%]", strPractice)

        ' Rows are limited to one workflow category and one language and sorted by sequence_no.
        ' That sort order decides which row fills DL1, DL2 and so on.
        sqlText = "select name, statement_1, statement_2, statement_3, statement_4, statement_5, statement_6 from daily_living_text a, workflow_items b, wf_categories_items c " & _
                  " where a.screen_id = b.screen_id and b.wf_item_id = c.wf_item_id and c.wf_category_id = 2 and b.language_id=1 and a.language_id=b.language_id " & _
                  " order by c.sequence_no"

        rsDL = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)

        ' ctr starts at 1, so the first row fills [%DL1_Title%] and [%DL1_Text%]. Placeholders
        ' whose number exceeds the row count stay in the text unchanged.
        Do While rsDL.Read
            strParagraph = FormatDailyLivingSection(swglobals.sNullToEmpty(rsDL("statement_1")), swglobals.sNullToEmpty(rsDL("statement_2")), swglobals.sNullToEmpty(rsDL("statement_3")), swglobals.sNullToEmpty(rsDL("statement_4")), swglobals.sNullToEmpty(rsDL("statement_5")), swglobals.sNullToEmpty(rsDL("statement_6")))
            RtfFinalReport = RtfFinalReport.Replace("[%DL" & ctr.ToString & "_Title%]", swglobals.sNullToEmpty(rsDL("name")))
            RtfFinalReport = RtfFinalReport.Replace("[%DL" & ctr.ToString & "_Text%]", strParagraph)

            ctr += 1
        Loop
        rsDL.Close()
    End Sub

    ''' <summary>
    ''' Joins the non-empty statements, each prefixed with a "[__] " box and followed by a double
    ''' paragraph break.
    ''' </summary>
    Public Function FormatDailyLivingSection(ByVal statement_1 As String, ByVal statement_2 As String, ByVal statement_3 As String, ByVal statement_4 As String, ByVal statement_5 As String, ByVal statement_6 As String) As String
        Dim strParagraph As String

        If statement_1 <> "" Then strParagraph += "[__] " & statement_1 & " \par\par "
        If statement_2 <> "" Then strParagraph += "[__] " & statement_2 & " \par\par "
        If statement_3 <> "" Then strParagraph += "[__] " & statement_3 & " \par\par "
        If statement_4 <> "" Then strParagraph += "[__] " & statement_4 & " \par\par "
        If statement_5 <> "" Then strParagraph += "[__] " & statement_5 & " \par\par "
        If statement_6 <> "" Then strParagraph += "[__] " & statement_6 & " \par\par "

        ' Trims 9 of the 10 characters of the final " \par\par " marker. For example, "[__] Walk
        ' \par\par " becomes "[__] Walk " and keeps the space before the marker.
        strParagraph = strParagraph.Substring(0, strParagraph.Length - 9)

        FormatDailyLivingSection = strParagraph
    End Function

    Private Sub cmbCase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCase.SelectedIndexChanged
        loadCombo()

        ' The combo must hold more than one item and show text. _CaseProviderId and CaseType are
        ' indexed in parallel with the combo items.
        If cmbCase.Items.Count > 1 And cmbCase.Text <> "" Then
            ' clear cached signatures and find this case's provider
            _CurrentCaseSignature = FindSignature(CType(_CaseProviderId(cmbCase.SelectedIndex), Integer))
            CurrentCaseType = CaseType(cmbCase.SelectedIndex)
        End If
    End Sub

    Private Sub pbCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCopy.Click

    End Sub

    ''' <summary>
    ''' Opens the X-ray selection form. Its GenXRayReport event returns a comma-separated list of
    ''' visit ids to GenXrayReport.
    ''' </summary>
    Private Sub CreateXrayReport()
        Dim newForm As frmXrayReport

        newForm = New frmXrayReport
        swglobals.CenterMdiWindow(newForm)
        AddHandler newForm.GenXRayReport, AddressOf GenXrayReport
        newForm.Show()
    End Sub

    ''' <summary>
    ''' Keeps only the parts that parse as integers, so only integer text reaches the SQL in-list.
    ''' For example, " 12, x,7 " becomes "12,7". Nothing or no valid ids give "".
    ''' </summary>
    Private Function ToVisitIdList(ByVal VisitIds As String) As String
        Dim ids As New List(Of String)
        If VisitIds Is Nothing Then Return ""
        For Each part As String In VisitIds.Split(","c)
            Dim id As Integer
            If Integer.TryParse(part.Trim, id) Then ids.Add(id.ToString)
        Next
        Return String.Join(",", ids)
    End Function

    Private Sub GenXrayReport(ByVal VisitIds As String)
        Dim idList As String = ToVisitIdList(VisitIds)
        ' An empty id list would make the in () clause invalid, so the report is skipped.
        If idList = "" Then Exit Sub

        ' Visits are sorted by date with the global sort suffix, then by visit_id, so visits on
        ' the same date keep a stable order.
        Dim sqlText = "select visit_date, visit_id, xray_desc " & _
                      " from visits where visit_id in ( " & idList & ") order by visit_date " & swglobals.gSOAPOrderBy & ", visit_id "

        Dim xRayReport As String = ""
        Dim xrayText As String = ""

        Dim rsReport As SqlClient.SqlDataReader = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)

        Do While rsReport.Read
            xrayText = "\b XRays were taken on: " & CDate(rsReport("visit_date")).ToLongDateString & "\b0 "
            ' The first visit starts the text with no leading break. Later visits are joined with
            ' double paragraph breaks. Two visits give "heading1 \par\par desc1 \par\par heading2
            ' \par\par desc2".
            If xRayReport = "" Then
                xRayReport = xrayText & "\par\par\ " & swglobals.sNullToEmpty(rsReport("xray_desc"))
            Else
                xRayReport = xRayReport & " \par\par\ " & xrayText & "\par\par\ " & swglobals.sNullToEmpty(rsReport("xray_desc"))
            End If
        Loop

        rsReport.Close()
        ' Line breaks stored in the descriptions become RTF paragraph marks, so they survive in
        ' the report.
        xRayReport = xRayReport.Replace(vbCrLf, "\par ")
        CreateReport(False, xRayReport, xRayReport, False, "", "")
    End Sub

    ''' <summary>
    ''' Opens the letters form. Its GenLetter event passes the finished letter to GenerateLetter.
    ''' </summary>
    Private Sub CreateLetter()
        Dim newForm As Letters
        newForm = New Letters
        swglobals.CenterMdiWindow(newForm)
        AddHandler newForm.GenLetter, AddressOf GenerateLetter
        newForm.Show()
    End Sub

    Private Sub GenerateLetter(ByVal LetterData As swglobals.structLetters)
        ' The letter data is stored before CreateReport is called, so the field already holds this
        ' letter while the report is built.
        _LetterData = LetterData
        CreateReport(False, LetterData.LetterText, "", False, "", "")

    End Sub

    ''' <summary>
    ''' Reads every provider and adds one signature entry per row. A signature file path is
    ''' preferred over the stored image blob, and rows with neither get only their signature text.
    ''' </summary>
    Private Sub LoadSignatures()
        Dim strFile As String
        Dim strText As String = ""
        Dim sqlText As String = "select provider_id, signature_image, signature_file, signature_text, first_name, last_name from providers "
        Dim rsSig As SqlClient.SqlDataReader
        Dim sig As structSignatures

        Try
            rsSig = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)
            Do While rsSig.Read
                ' sig is one structure reused for every row. Clearing these fields stops a
                ' provider with no signature from getting the previous row's RTF, text or image.
                sig.ProviderSignature = ""
                sig.ProviderSignatureText = ""
                sig.ProviderImage = Nothing
                sig.ProviderId = swglobals.intNullToEmpty(rsSig(0))
                sig.ProviderSignatureText = swglobals.sNullToEmpty(rsSig(3))
                ' The name is built as "first last". When the first name is empty, no leading
                ' space is added, so "" plus "Lee" gives "Lee".
                strText = swglobals.sNullToEmpty(rsSig(4))
                If strText <> "" Then strText &= " "
                strText &= swglobals.sNullToEmpty(rsSig(5))
                sig.ProviderName = strText
                strFile = swglobals.sNullToEmpty(rsSig(2))
                If strFile <> "" Then
                    If File.Exists(strFile) Then
                        Try
                            Dim img As Image = Image.FromFile(strFile)
                            ' Copying into a new Bitmap gives the entry its own image object,
                            ' separate from the one loaded from the file.
                            Dim img2 As Image = New Bitmap(img, img.Width, img.Height)

                            sig.ProviderImage = img2
                            ' The RTF picture is followed by a paragraph break and the provider's
                            ' name.
                            sig.ProviderSignature = Rtf.Helpers.GetRtfImage(img2) & " \par     " & strText

                        Catch ex As Exception
                            MessageBox.Show("Error opening signature file")
                            MessageBox.Show(ex.ToString)
                        End Try
                    End If
                Else
                    If Not rsSig.IsDBNull(1) Then
                        Dim ByteArray As Byte()
                        Dim MemStream As MemoryStream
                        Dim fsImage As Image

                        ByteArray = CType(rsSig(1), Byte())

                        MemStream = New MemoryStream(ByteArray)

                        ' Image.FromStream needs its stream to stay open for the image's lifetime.
                        ' Copying into a new Bitmap first lets the stream be closed safely on the
                        ' next line.
                        fsImage = New Bitmap(Image.FromStream(MemStream))
                        MemStream.Close()

                        sig.ProviderImage = fsImage

                        sig.ProviderSignature = Rtf.Helpers.GetRtfImage(fsImage) & " \par     " & strText
                    End If
                End If
                ' Rows whose image failed to load are still added, with only their signature text.
                _ProviderSignatures.Add(sig)
            Loop

        Catch ex As Exception
            MessageBox.Show("Error obtaining signature")
            MessageBox.Show(ex.ToString)
        Finally
            If rsSig IsNot Nothing Then rsSig.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Returns the signature for the first entry matching ProviderId. The image RTF and the
    ''' signature text are joined by a double break, and either one may be absent. For example, text
    ''' only gives just the text.
    ''' </summary>
    Private Function FindSignature(ByVal ProviderId As Integer) As String
        Dim Sig As structSignatures
        Dim strSig As String = ""

        For i As Integer = 0 To _ProviderSignatures.Count - 1
            Sig = _ProviderSignatures(i)
            If Sig.ProviderId = ProviderId Then
                ' In Visual Basic, comparing a string to Nothing treats Nothing and "" as equal,
                ' so both checks pass only for non-empty text.
                If Sig.ProviderSignature <> Nothing Then
                    If Sig.ProviderSignature <> "" Then
                        strSig = Sig.ProviderSignature
                    End If
                End If
                If Sig.ProviderSignatureText <> Nothing Then
                    If Sig.ProviderSignatureText <> "" Then
                        If strSig = "" Then
                            strSig &= Sig.ProviderSignatureText
                        Else
                            strSig &= " \par\par " & Sig.ProviderSignatureText
                        End If
                    End If
                End If
                ' These are updated only when a match is found. When nothing matches, the previous
                ' provider's image and name remain and "" is returned.
                CurrentProviderImage = Sig.ProviderImage
                CurrentProviderName = Sig.ProviderName
                Return strSig
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Appends signatures to ReportText. First come the patient sign-in and post-procedure
    ''' signatures, when a pad or on-screen capture is enabled. Then come the primary and second
    ''' treating providers' signatures. A &lt;SignedDate&gt; placeholder inside a signature is
    ''' replaced with a date.
    ''' </summary>
    Private Sub PrintSignature(ByVal RptType As String, ByRef ReportText As String, ByVal VisitId As Integer, _
                               ByVal VisitDate As String, ByVal SignedDate As String, ByRef HeaderInfo As ReportHeaderInfo)

        Dim sqlText As String
        Dim rsSignature As SqlClient.SqlDataReader
        Dim RtfSignature As String
        Dim SignDate As String
        Dim iSignatureId As Integer = -1
        Dim iTreater2SignatureId As Integer = -1
        Dim RtfSignature2 As String = ""
        Dim RtfSignatureDate As String = ""
        Dim Treater2SignDate As Date

        If swglobals.gSignaturePadAvailable Or swglobals.gCaptureSignatureOnScreen Then
            Dim strPatientSignature As String = "", strPostSignature As String = ""
            Dim strCombined As String

            ' Each patient signature prints only when its setting equals this report type or
            ' "Both".
            If PrintPatientSignature = RptType Or PrintPatientSignature = "Both" Then
                GetPatientSignature(ReportText, VisitId, strPatientSignature, HeaderInfo)
            End If
            If PrintPostProcedureSignature = RptType Or PrintPostProcedureSignature = "Both" Then
                If PrintPostProcedureSignature <> "" Then
                    GetPatientPostSignature(ReportText, VisitId, strPostSignature, HeaderInfo)
                End If
            End If
            ' In horizontal mode, the signatures come back through the out parameters instead of
            ' being written into ReportText. With two signatures they form two side-by-side titled
            ' cells, and with one they form a single titled cell.
            If PrintPatientSignaturesHorz Then
                If strPatientSignature <> "" And strPostSignature <> "" Then
                    strCombined = "{\rtf1\ansi\deff0\trowd\cellx4000\cellx8000\intbl " & PatientKioskSigTitle & " \cell" & "\intbl " & PatientPostSigTitle & " \cell\row" & _
                                    "\trowd\cellx4000\cellx8000\intbl " & strPatientSignature & "\cell" & "\intbl " & strPostSignature & "\cell\row} "
                ElseIf strPatientSignature <> "" Or strPostSignature <> "" Then
                    Dim strSig As String
                    Dim strTitle As String
                    If strPatientSignature <> "" Then
                        strSig = strPatientSignature
                        strTitle = PatientKioskSigTitle
                    Else
                        strSig = strPostSignature
                        strTitle = PatientPostSigTitle
                    End If

                    strCombined = "{\rtf1\ansi\deff0\trowd\cellx4000\intbl " & strTitle & " \cell\row" & _
                "\trowd\cellx4000\intbl " & strSig & "\cell\row} "
                End If
                If strCombined <> "" Then
                    ReportText &= "\par\par " & strCombined
                End If
            End If
        End If


        sqlText = "select treating_provider_id, treating_provider2_id, treating_provider2_sign_date" & _
                      " from phys_exam_daily_treatments" & _
                      " where visit_id = " & VisitId.ToString
        ' For a miscellaneous note, VisitId holds a note id. A second provider id of 0 and a null
        ' date mean no second signature is added.
        If _noteType = 2 Then
            sqlText = "select note_provider_id, 0, null from patient_misc_notes where note_id = " & VisitId.ToString
        End If

        rsSignature = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)

        If rsSignature.Read Then
            iSignatureId = swglobals.intNullToEmpty(rsSignature(0))
            iTreater2SignatureId = swglobals.intNullToEmpty(rsSignature(1))
            If Not rsSignature.IsDBNull(2) Then
                Treater2SignDate = swglobals.dtNullToEmpty(rsSignature(2))
                RtfSignatureDate = Treater2SignDate.ToShortDateString
            End If
        End If

        rsSignature.Close()

        ' The signed date wins over the visit date for the primary signature. The second provider
        ' always uses its own stored sign date, which stays "" when that date is null.
        If SignedDate <> "" Then
            SignDate = SignedDate
        Else
            SignDate = VisitDate
        End If

        If RptType = "Letter" Or swglobals.gPrintSignature = RptType Or swglobals.gPrintSignature = "Both" Then
            If RptType = "Letter" Then
                ' When no signature print setting is set, a letter loads the provider list (once)
                ' to pick the case provider's signature, and keeps it for the treating provider's
                ' signature below.
                If swglobals.gPrintSignature = Nothing Then
                    If Not _bLoadedSignatures Then LoadSignatures()
                    _bLoadedSignatures = True
                    _CurrentCaseSignature = FindSignature(CType(_CaseProviderId(cmbCase.SelectedIndex), Integer))
                End If
            End If

            ' Signatures go into the body unless a custom template is used, except for narratives,
            ' which always get them in the body.
            If PrintUsingCustomTemplate = False Or RptType = "Narratives" Then


                ' A treating provider id of 0 or less, or no row at all, falls back to the
                ' signature of the case's provider.
                If iSignatureId > 0 Then
                    RtfSignature = FindSignature(iSignatureId)

                    If RtfSignature.IndexOf("<SignedDate>") > -1 Then
                        RtfSignature = RtfSignature.Replace("<SignedDate>", SignDate)
                    End If

                    ReportText &= "\par \par " & RtfSignature
                Else
                    RtfSignature = _CurrentCaseSignature
                    If RtfSignature.IndexOf("<SignedDate>") > -1 Then
                        RtfSignature = RtfSignature.Replace("<SignedDate>", SignDate)
                    End If

                    ReportText &= "\par \par " & RtfSignature

                End If
                If iTreater2SignatureId > 0 Then
                    RtfSignature2 = FindSignature(iTreater2SignatureId)
                    If RtfSignature2.IndexOf("<SignedDate>") > -1 Then
                        RtfSignature2 = RtfSignature2.Replace("<SignedDate>", RtfSignatureDate)
                    End If

                    ReportText &= "\par \par " & RtfSignature2
                End If

            Else
                'select signature behind the scenes for the header only

                If iSignatureId > 0 Then
                    RtfSignature = FindSignature(iSignatureId)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the case list so it includes or excludes inactive cases according to the box.
    ''' </summary>
    Private Sub cbIncludeInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeInactive.CheckedChanged
        loadCaseCombo()
    End Sub

    ''' <summary>
    ''' Follows the visit to its case and then the case's insurance record, limited to the current
    ''' patient. It returns "" when no row matches.
    ''' </summary>
    Private Function GetInsCoName(ByVal VisitId As Integer) As String
        Dim rsData As SqlClient.SqlDataReader
        Dim strName As String = ""
        Dim sqlText As String = "select name from visits a, cases b, insurance c where a.visit_id = " & VisitId.ToString & " and a.patient_id = " & swglobals.gnCurrentPatientId.ToString & " and a.case_id = b.case_id and a.patient_id = b.patient_id and b.insurance_id = c.insurance_id "

        rsData = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)
        If rsData.Read Then
            strName = swglobals.sNullToEmpty(rsData(0))
        End If
        rsData.Close()

        Return strName
    End Function

    ''' <summary>
    ''' Builds "title first last" for the case's referral, which is stored as a patient row, so
    ''' "Dr", "Ann", "Lee" gives "Dr Ann Lee". Empty parts leave extra spaces, and no row gives "".
    ''' </summary>
    Private Function GetReferralName(ByVal VisitId As Integer) As String
        Dim rsData As SqlClient.SqlDataReader
        Dim strName As String = ""
        Dim sqlText As String = "select c.first_name, c.last_name, c.title from visits a, cases b, patient c where a.visit_id = " & VisitId.ToString & " and a.patient_id = b.patient_id and a.case_id = b.case_id and b.referral_id = c.patient_id"

        rsData = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)
        If rsData.Read Then
            strName = swglobals.sNullToEmpty(rsData(2)) & " " & swglobals.sNullToEmpty(rsData(0)) & " " & swglobals.sNullToEmpty(rsData(1))
        End If
        rsData.Close()

        Return strName
    End Function

    ''' <summary>
    ''' Finds the sign-in signature for the visit. It tries visit_biometrics by visit id first, then
    ''' a kiosk visit matching the same patient, case and date. The signature is placed in
    ''' HeaderInfo, and either in the body or in the patientKioskSig out parameter.
    ''' </summary>
    Private Sub GetPatientSignature(ByRef ReportText As String, ByVal VisitId As Integer, _
                                ByRef patientKioskSig As String, ByRef HeaderInfo As ReportHeaderInfo)
        Dim sqlText As String = ""
        Dim rsSig As SqlClient.SqlDataReader
        Dim gotfirstsql As Boolean
        Dim gotimage As Boolean
        Dim RtfSignature As String
        Dim fsImage As Image = Nothing
        Dim MemStream As MemoryStream = Nothing
        Dim ByteArray As Byte()
        Dim dt As Date
        Dim strSigString As String = ""

        sqlText = "select signature_text, create_dt, signature_image from visit_biometrics where visit_id = " & VisitId.ToString
        rsSig = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)


        If rsSig.Read Then
            gotfirstsql = True
            strSigString = swglobals.sNullToEmpty(rsSig(0))
            dt = swglobals.dtNullToEmpty(rsSig(1))

            ' The stream is left open because Image.FromStream, called later, needs it for the
            ' image's lifetime.
            If Not rsSig.IsDBNull(2) Then
                gotimage = True
                ByteArray = CType(rsSig.GetValue(2), Byte())
                MemStream = New MemoryStream(ByteArray)
            End If
        End If

        rsSig.Close()


        If Not gotfirstsql Then
            sqlText = "select c.signature_text, c.create_dt, c.signature_image "
            sqlText &= " from visits a, k_visits b, visit_biometrics c "
            sqlText &= " where a.visit_id = " & VisitId.ToString
            sqlText &= " and a.patient_id = b.patient_id and a.case_id = b.case_id "
            sqlText &= " and a.visit_date = b.visit_date and b.visit_id = c.kvisit_id "
            rsSig = dbHelper.ExecuteReader(swglobals.gDBConnection1, CommandType.Text, sqlText)
            If rsSig.Read Then
                gotfirstsql = True
                strSigString = swglobals.sNullToEmpty(rsSig(0))
                dt = swglobals.dtNullToEmpty(rsSig(1))

                If Not rsSig.IsDBNull(2) Then
                    gotimage = True
                    ByteArray = CType(rsSig.GetValue(2), Byte())
                    MemStream = New MemoryStream(ByteArray)
                End If
            End If
            rsSig.Close()
        End If

        'SigPlus is no longer shown on the report configuration form and is simply used 
        'to convert the signature string into an image.
        If strSigString <> "" Then
            If AxSigPlus1 Is Nothing Then

                'Create the SigPlus object.
                AxSigPlus1 = New AxSIGPLUSLib.AxSigPlus

                AxSigPlus1.Visible = False

                Controls.Add(Me.AxSigPlus1)

                ' The control needs its initialization cycle and must be part of the form before
                ' InitSigPlus can be called.
                CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).EndInit()

                ' hide control from the user (SigPlus exception says it must be visible)
                AxSigPlus1.Visible = False

                ' can be invisible only cannot be put on a background thread
                AxSigPlus1.InitSigPlus()
                AxSigPlus1.TabletInvisible = True
            End If

            AxSigPlus1.SigCompressionMode = 1
            AxSigPlus1.SigString = strSigString
            AxSigPlus1.ImageFileFormat = 0
            ' Renders the signature into a 167 by 50 pixel bitmap drawn with a 3-pixel pen.
            AxSigPlus1.ImageXSize = 167
            AxSigPlus1.ImageYSize = 50
            AxSigPlus1.ImagePenWidth = 3
            AxSigPlus1.SetAntiAliasParameters(1, 600, 700)
            AxSigPlus1.JustifyX = 5
            AxSigPlus1.JustifyY = 5
            AxSigPlus1.JustifyMode = 5
            ' The bitmap is written to the control's buffer, read out as bytes and then released.
            ' Reading must happen before BitMapBufferClose.
            AxSigPlus1.BitMapBufferWrite()

            Dim size As Long = AxSigPlus1.BitMapBufferSize
            Dim bytes(CType(size, Integer)) As Byte
            bytes = AxSigPlus1.GetBitmapBufferBytes
            AxSigPlus1.BitMapBufferClose()
            MemStream = New MemoryStream(bytes)

            fsImage = Image.FromStream(MemStream)

        ElseIf gotimage Then
            fsImage = Image.FromStream(MemStream)
        End If

        If fsImage IsNot Nothing Then
            'Need to convert the rich text signature to an rtf string that can be put into a PdfCell
            RtfSignature = Rtf.Helpers.GetRtfImage(fsImage)

            ' The header receives the signature even when a custom template keeps it out of the
            ' body.
            HeaderInfo.SignInSignature = RtfSignature
            HeaderInfo.SignInTime = dt
            HeaderInfo.SignInImage = fsImage

            If PrintUsingCustomTemplate = False Then
                If PrintPatientSignaturesHorz Then
                    If RtfSignature <> "" Then
                        ' The time is attached to the signature for the side-by-side table that
                        ' PrintSignature builds.
                        patientKioskSig = RtfSignature & " \n " & dt.ToString
                    End If
                Else
                    If RtfSignature <> "" Then
                        ReportText &= "\par\par " & PatientKioskSigTitle & "\par" & RtfSignature & " \par " & dt.ToString
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the form's values whenever the version option changes.
    ''' </summary>
    Private Sub cbIncludeVersion1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeVersion1.CheckedChanged
        loadValues()
    End Sub

End Class
