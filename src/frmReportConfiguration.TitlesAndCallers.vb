' Supports the report configuration form: it checks visit reasons before a run, builds the RTF
' title and exam date, renders the patient's post-treatment signature, logs note runs, cuts the
' marked body out of custom template files, and lets callers set options and run the report
' without user input. Report titles pass through a shared cache: LoadReportTitles seeds
' _ReportTitles and asks the user for custom titles, then GetReportTitle, called from
' BuildTitleAndDate, returns the cached or default name. LoadReportTitles therefore has to run
' before the title is built for a custom choice to appear. Template text between <%StartMarker%>
' and <%EndMarker%> is either kept as CustomTemplate or replaced by a [%ReportBody%] placeholder.
Option Explicit On
Imports Melralin.SchedulerShared
Imports Melralin.Solutions.SwDBHelper
Imports Melralin.Solutions.Rtf
Imports Melralin.Solutions.Globals
Imports Melralin.Solutions.SwWindowControls
Imports Melralin.Solutions.SecurityAdmin
Imports Melralin.Solutions.SpellChecker
Imports Melralin.Solutions.SwConfigurations
Imports C1.C1Report

Imports System.Windows.Forms.ColumnHeader


Imports System.IO
Imports Microsoft.Win32


Partial Public Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

#Region "Declarations"

    Private WithEvents Reports As System.Windows.Forms.ColumnHeader

#End Region

#Region " Functions "

    ''' <summary>
    ''' Warns and returns False when any visit type with an id above zero has no type, or is an Exam
    ''' with no stage. If the count query returns no row, cnt stays -1 and the check passes.
    ''' </summary>
    Private Function ValidVisitReasons() As Boolean

        Dim stmt As String
        Dim rdr As SqlClient.SqlDataReader
        Dim cnt As Integer = -1

        stmt = "select count(*) from visit_type where visit_type_id > 0 "
        stmt = stmt & " and ((visit_type is null or visit_type = '') "
        stmt = stmt & " or (visit_type = 'Exam' and (visit_stage is null or visit_stage = '')))"
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If rdr.Read Then
            cnt = intNullToEmpty(rdr(0))
        End If
        rdr.Close()

        If cnt > 0 Then
            MessageBox.Show("This report cannot be run.  You must configure ALL Visit Reasons to indicate the type of visit.  If Visit is a type of exam then you must indicate if it's an Inital, Exam or Final Exam.")
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Prepends an RTF title block (centred, bold, underlined) and, for exams, the examination date
    ''' to the report body; nothing is added when _noteType is 2. The report_master id for the title
    ''' comes from the visit: SOAP gives 14 for report 21 and 12 otherwise, while other visit types
    ''' give 15, 16 or 17 for initial, re-examination or any other stage. Example: a non-SOAP visit
    ''' with stage "Re-Examination" reads rpt_name for id 16.
    ''' </summary>
    Private Sub BuildTitleAndDate(ByRef RtfReportBody As String, ByRef HeaderInfo As ReportHeaderInfo)
        Dim stmt As String
        Dim rdr As SqlClient.SqlDataReader
        Dim titleId As String = "12"
        Dim rptName As String = ""
        Dim ComplaintTitle As String = ""
        Dim RtfReport As String = ""

        If _noteType <> 2 Then
            If _VisitType = "SOAP" Then
                If _rptId = 21 Then
                    titleId = "14"
                Else
                    titleId = "12"
                End If
            Else
                If _VisitStage = "Initial Examination" Then
                    titleId = "15"
                ElseIf _VisitStage = "Re-Examination" Then
                    titleId = "16"
                Else
                    titleId = "17"
                End If
            End If
            stmt = "select rpt_name from report_master where rpt_id = " & titleId
            rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
            If rdr.Read Then
                rptName = sNullToEmpty(rdr(0))
            End If
            rdr.Close()
            ' An empty or missing rpt_name leaves out the title line, but the exam date is still
            ' added. GetReportTitle may replace the name with a cached custom title.
            If rptName <> "" Then
                RtfReport = " \pard\qc\b\ul " & GetReportTitle(titleId, rptName) & " \b0\ulnone\par \pard\par "
            End If
            If _VisitType = "Exam" Then
                RtfReport = RtfReport & "Examination Date: " & HeaderInfo.VisitDate & "\par "
            End If
            RtfReportBody = RtfReport & RtfReportBody
        End If

    End Sub
    ''' <summary>
    ''' Reads the visit's post-treatment signature and makes an image from it. A stored signature
    ''' string, rendered through the SigPlus control, takes precedence over the stored image bytes.
    ''' The result is always written to HeaderInfo. ReportText or PatientPostSig changes only when
    ''' no custom template is used: horizontal layout fills PatientPostSig, and vertical layout
    ''' appends a titled block to ReportText. With no row, or with both columns empty, nothing
    ''' changes.
    ''' </summary>
    Private Sub GetPatientPostSignature(ByRef ReportText As String, ByVal VisitId As Integer, ByRef PatientPostSig As String, ByRef HeaderInfo As ReportHeaderInfo)
        Dim rdr As SqlClient.SqlDataReader
        Dim stmt As String
        Dim SigString As String = ""
        Dim SignatureImage As System.Drawing.Image
        Dim PatientSigRtfImage As String
        Dim PostSigDt As DateTime
        Dim bIsBinary As Boolean
        Dim bmpHandle As IO.MemoryStream

        stmt = "select post_treatment_signature, update_dt, post_signature_image from visit_biometrics where visit_id = " + VisitId.ToString
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If rdr.Read Then
            SigString = sNullToEmpty(rdr.Item(0))
            PostSigDt = dtNullToEmpty(rdr.Item(1))
            If Not rdr.IsDBNull(2) Then
                Dim imgBytes() As Byte
                bIsBinary = True
                imgBytes = CType(rdr.GetValue(2), Byte())
                bmpHandle = New IO.MemoryStream(imgBytes)
            End If
        End If
        rdr.Close()

        Dim buffer() As Byte
        Dim nLen As Long

        If SigString <> "" Then
            ' The control is created once, hidden, and added to the form so later calls reuse it;
            ' here it only renders stored signature data.
            If AxSigPlus1 Is Nothing Then
                AxSigPlus1 = New AxSIGPLUSLib.AxSigPlus
                AxSigPlus1.Visible = False
                Me.Controls.Add(AxSigPlus1)
                CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).EndInit()
                AxSigPlus1.Visible = False
                AxSigPlus1.InitSigPlus()
                AxSigPlus1.TabletInvisible = True
            End If
            ' Renders the signature string into a 167 by 50 bitmap with a 3 pixel pen. The bitmap
            ' bytes are copied out and the control's buffer is closed before the Image is built
            ' from them.
            AxSigPlus1.SigCompressionMode = 1
            AxSigPlus1.SigString = SigString
            AxSigPlus1.ImageFileFormat = 0
            AxSigPlus1.ImageXSize = 167
            AxSigPlus1.ImageYSize = 50
            AxSigPlus1.ImagePenWidth = 3
            AxSigPlus1.SetAntiAliasParameters(1, 600, 700)
            AxSigPlus1.JustifyX = 5
            AxSigPlus1.JustifyY = 5
            AxSigPlus1.JustifyMode = 5
            AxSigPlus1.BitMapBufferWrite()
            nLen = AxSigPlus1.BitMapBufferSize()
            ReDim buffer(CType(nLen, Integer))
            buffer = CType(AxSigPlus1.GetBitmapBufferBytes(), Byte())
            AxSigPlus1.BitMapBufferClose()

            bmpHandle = New IO.MemoryStream(buffer)
            SignatureImage = Image.FromStream(bmpHandle)
        Else
            ' The bytes from post_signature_image are used only when the signature string is
            ' empty.
            If bIsBinary Then
                SignatureImage = System.Drawing.Image.FromStream(bmpHandle)
            End If
        End If

        If SignatureImage IsNot Nothing Then
            PatientSigRtfImage = Melralin.Solutions.Rtf.Helpers.GetRtfImage(SignatureImage)
            HeaderInfo.SignOutSignature = PatientSigRtfImage
            HeaderInfo.SignOutTime = PostSigDt
            HeaderInfo.SignOutImage = SignatureImage
            If Not PrintUsingCustomTemplate Then
                If PrintPatientSignaturesHorz Then
                    If PatientSigRtfImage <> "" Then
                        ' In horizontal layout the image and timestamp go back through
                        ' PatientPostSig for the caller to place, and ReportText is left
                        ' untouched.
                        PatientPostSig = PatientSigRtfImage & " \n " & PostSigDt.ToString
                    End If
                Else
                    If PatientSigRtfImage <> "" Then
                        ReportText = ReportText & "\par\par " & PatientPostSigTitle & "\par " & PatientSigRtfImage & " \par " & PostSigDt.ToString
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Logs one patient_note_run row for the current patient, but only for reports 5-8, 12-18,
    ''' 20-23, 30 and 99. And binds tighter than Or, so the condition reads as those ranges. The
    ''' provider lookup and the insert run as one batch. The insert is skipped silently unless the
    ''' current employee is linked to a provider flagged as note signer. The run date comes from
    ''' dbo.offsetdate with gTimeOffset.
    ''' </summary>
    Private Sub RecordNoteRun()
        Dim cmdString As String
        Dim rdr As SqlClient.SqlDataReader

        If _rptId >= 5 And _rptId <= 8 Or _rptId >= 12 And _rptId <= 18 Or _rptId >= 20 And _rptId <= 23 Or _rptId = 30 Or _rptId = 99 Then
            cmdString = "declare @nProviderId int "
            cmdString = cmdString & " select @nProviderId = employees.provider_id from employees, providers where employee_id = " & _
                gnEmployeeId.ToString & " and employees.provider_id = providers.provider_id and note_signer = 'Y'"
            cmdString = cmdString & " if @nProviderId is not null and @nProviderId > 0 "
            cmdString = cmdString & "   insert into patient_note_run (patient_id, provider_id, run_dt) values (" & gnCurrentPatientId.ToString & ", @nProviderId, dbo.offsetdate(" & gTimeOffset.ToString & "))"
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, cmdString)
        End If

    End Sub
    ''' <summary>
    ''' Loads the selected report's template text into CustomTemplate. With several items selected,
    ''' the last one decides rpt_id. When report_master has a row for that id, its rpt_file replaces
    ''' the file name from the list's fourth column. Only the text between the markers is kept,
    ''' wrapped as a centred RTF paragraph with a closing brace.
    ''' </summary>
    Private Sub GetCustomTemplateFromFile()
        Dim CustomTemplateFile As String
        Dim rpt_id As String
        Dim rdr As SqlClient.SqlDataReader
        Dim stmt As String
        Dim li As System.Windows.Forms.ListViewItem
        Dim oReader As IO.StreamReader
        Dim FileContents As String
        Dim sTmp As String = ""
        Dim nStart As Integer
        Dim nEnd As Integer

        For Each li In lvReportsDisplay.SelectedItems
            rpt_id = li.SubItems(1).Text
            CustomTemplateFile = gApplicationExeDirectory & "Reports\" & li.SubItems(3).Text
        Next
        stmt = "select rpt_file from report_master where rpt_id = " & rpt_id
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If rdr.Read Then
            CustomTemplateFile = gApplicationExeDirectory & "Reports\" & sNullToEmpty(rdr.Item("rpt_file"))
        End If
        rdr.Close()

        ' A missing file leaves FileContents as Nothing. InStr then returns 0, so CustomTemplate
        ' gets an empty body instead of an error.
        If System.IO.File.Exists(CustomTemplateFile) Then
            oReader = New IO.StreamReader(CustomTemplateFile, System.Text.Encoding.ASCII, False, 10000)
            FileContents = oReader.ReadToEnd
            oReader.Close()
        End If

        nStart = InStr(FileContents, "<%StartMarker%>")
        nEnd = InStr(FileContents, "<%EndMarker%>")
        ' The start marker is 15 characters, so its content would begin at 0-based index nStart +
        ' 14; starting at nStart + 15 also drops the one character right after it. Example:
        ' markers at 1-based 1 and 21 give Substring(16, 4), which covers indices 16 to 19 and
        ' ends just before the end marker. The end marker must come after the start marker, or the
        ' length goes negative and Substring throws.
        If nStart > 0 And nEnd > 0 Then
            sTmp = FileContents.Substring(nStart + 15, nEnd - nStart - 16)
        End If

        CustomTemplate = "\pard\qc " & sTmp & "}"

    End Sub
    ''' <summary>
    ''' Returns the template text with everything from the start marker through the end marker
    ''' replaced by [%ReportBody%]. The text comes back unchanged when either marker is absent. The
    ''' removal count covers both markers: the 13-character end marker ends at 0-based nEnd + 11, so
    ''' the count is nEnd - nStart + 13. Example: nStart 1 and nEnd 21 remove indices 0 to 32.
    ''' </summary>
    Private Function RemoveCustomTemplateFromFile(ByVal CustomTemplateFile As String) As String
        Dim nStart As Integer
        Dim nEnd As Integer
        Dim NewFile As String

        NewFile = CustomTemplateFile

        nStart = InStr(NewFile, "<%StartMarker%>")
        nEnd = InStr(NewFile, "<%EndMarker%>")
        If nStart > 0 And nEnd > 0 Then
            NewFile = NewFile.Remove(nStart - 1, nEnd - nStart + 13)
        End If
        If nStart > 0 And nEnd > 0 Then
            ' nStart still holds the position found before the Remove. Because InStr is 1-based,
            ' the placeholder goes in at index nStart - 1, where the removed block began.
            NewFile = NewFile.Insert(nStart - 1, "[%ReportBody%]")
        End If

        Return NewFile
    End Function
#End Region

    ''' <summary>
    ''' Cache of structReportTitle entries matched by RptId, filled by LoadReportTitles and read or
    ''' extended by GetReportTitle. It must be created before either of them runs.
    ''' </summary>
    Private _ReportTitles As ArrayList
    Private Structure structReportTitle
        Dim RptId As Integer
        Dim Title As String
        Dim ReportFile As String
    End Structure
    ''' <summary>
    ''' Set once the user picks a title in the titles dialog. After that, LoadReportTitles asks
    ''' before discarding the cache instead of clearing it silently.
    ''' </summary>
    Private _bReportTitleSelectedBefore As Boolean
    ''' <summary>
    ''' Returns the title to print for rptId. With custom titles disabled, ReportTitle comes back
    ''' untouched. Otherwise the first cached entry for rptId that has a title wins, and any cached
    ''' ReportFile is copied into the ByRef argument. When no entry has a title, the passed title
    ''' and file are written to every entry for rptId, or a new entry is added, so later calls
    ''' return the same title. Comparing with Nothing treats "" as unset too.
    ''' </summary>
    Private Function GetReportTitle(ByVal rptId As Integer, ByVal ReportTitle As String, Optional ByRef ReportFile As String = Nothing) As String
        Dim i As Integer
        Dim bFound As Boolean
        Dim blankTitle As New structReportTitle
        Dim structTitle As structReportTitle
        Dim structTitle2 As structReportTitle

        If Not EnableCustomReportTitles Then
            Return ReportTitle
        End If

        For i = 0 To _ReportTitles.Count - 1
            structTitle = CType(_ReportTitles.Item(i), structReportTitle)
            If structTitle.RptId = rptId Then
                If structTitle.ReportFile <> Nothing Then
                    ReportFile = structTitle.ReportFile
                End If
                If structTitle.Title <> Nothing Then
                    Return structTitle.Title
                End If
            End If
        Next

        ' look for a report title that has been changed for the given rptId
        For i = 0 To _ReportTitles.Count - 1
            structTitle = CType(_ReportTitles.Item(i), structReportTitle)
            If structTitle.RptId = rptId Then
                structTitle.Title = ReportTitle
                If ReportFile <> Nothing Then
                    structTitle.ReportFile = ReportFile
                Else
                    structTitle.ReportFile = ""
                End If
                _ReportTitles.Item(i) = structTitle
                bFound = True
            End If
        Next

        If Not bFound Then
            structTitle2 = New structReportTitle
            structTitle2.RptId = rptId
            structTitle2.Title = ReportTitle
            If ReportFile <> Nothing Then
                structTitle2.ReportFile = ReportFile
            Else
                structTitle2.ReportFile = ""
            End If
            _ReportTitles.Add(structTitle2)
        End If

        Return ReportTitle

    End Function
    ''' <summary>
    ''' Makes sure the cache holds a title for rptId. Reports 21 to 24 also cover title ids 15, 16,
    ''' 17 and 21 to 24, plus 14 for report 21 or 12 for the others, which are the ids
    ''' BuildTitleAndDate picks. The method returns at once when none of those ids has rows in
    ''' report_titles. An existing cache is kept only if the user agrees to reuse an earlier choice.
    ''' Ids with custom titles get an empty entry, and then every untitled entry prompts through
    ''' CheckCustomReportTitles.
    ''' </summary>
    Private Sub LoadReportTitles(ByVal rptId As Integer)
        Dim i As Integer
        Dim bFound As Boolean
        Dim blankTitle As New structReportTitle
        Dim structTitle As structReportTitle
        Dim reportTitle As structReportTitle
        Dim rpts As String
        Dim stmt As String
        Dim rdr As SqlClient.SqlDataReader
        Dim title As String
        Dim reportFile As String

        If ReportTitleLoaded(rptId) Then
            Exit Sub
        End If

        If _ReportTitles.Count > 0 Then
            If _bReportTitleSelectedBefore Then
                If MessageBox.Show("Do you wish to use the already selected Report Titles?", "Validation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    _ReportTitles.Clear()
                End If
            Else
                _ReportTitles.Clear()
            End If
        End If

        If rptId = 21 Or rptId = 22 Or rptId = 23 Or rptId = 24 Then
            rpts = "15,16,17,21,22,23,24"
            If rptId = 21 Then
                rpts = rpts & ",14"
            Else
                rpts = rpts & ",12"
            End If
        Else
            rpts = rptId.ToString
        End If

        stmt = "select rpt_id, count(*) from report_titles where rpt_id in (" & rpts & ") group by rpt_id"
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While rdr.Read
            If intNullToEmpty(rdr(1)) > 0 Then
                reportTitle = New structReportTitle
                reportTitle.RptId = intNullToEmpty(rdr(0))

                ' if the title is not loaded already then load it
                bFound = False
                For i = 0 To _ReportTitles.Count - 1
                    structTitle = CType(_ReportTitles.Item(i), structReportTitle)
                    If structTitle.RptId = reportTitle.RptId Then
                        bFound = True
                    End If
                Next
                If Not bFound Then
                    _ReportTitles.Add(reportTitle)
                End If
            End If
        End While
        rdr.Close()

        For i = 0 To _ReportTitles.Count - 1
            structTitle = CType(_ReportTitles.Item(i), structReportTitle)
            ' An entry still has a Nothing title when the dialog returns no choice, so
            ' GetReportTitle later fills it with the default name.
            If structTitle.Title = Nothing Then
                title = Nothing
                reportFile = Nothing
                CheckCustomReportTitles(structTitle.RptId, title, reportFile)
                structTitle.Title = title
                structTitle.ReportFile = reportFile
                _ReportTitles.Item(i) = structTitle
            End If
        Next

    End Sub
    ''' <summary>
    ''' Shows the report titles dialog only when rptId has custom titles. The global temp strings
    ''' are cleared before the modal dialog and read after it. A non-empty gTempString1 becomes the
    ''' title, and a non-empty gTempString2 becomes a file name under the Reports folder. Empty
    ''' values leave the ByRef arguments as they were.
    ''' </summary>
    Private Sub CheckCustomReportTitles(ByVal rptId As Integer, ByRef rptName As String, ByRef ReportFile As String)
        Dim frm As frmReportTitles
        Dim stmt As String
        Dim i As Integer
        Dim rdr As SqlClient.SqlDataReader
        Dim numTitles As Integer

        ' if user has custom titles then show the Report Titles screen
        stmt = "select count(*) from report_titles where rpt_id = " & rptId.ToString
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If rdr.Read Then
            numTitles = intNullToEmpty(rdr(0))
        End If
        rdr.Close()

        If numTitles > 0 Then
            ' one or more custom titles
            gTempString1 = ""
            gTempString2 = ""

            frm = New frmReportTitles(rptId, 2, _rptName)
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ShowDialog()
            frm.Dispose()

            If gTempString1 <> "" Then
                rptName = gTempString1
                _bReportTitleSelectedBefore = True
            End If
            If gTempString2 <> "" Then
                ReportFile = gApplicationExeDirectory & "Reports\" & gTempString2
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when report_titles has no rows for rptId or its related ids (the same grouping
    ''' as LoadReportTitles), and in that case LoadReportTitles skips all work. Any matching row
    ''' makes it return False. The ungrouped count yields a single row.
    ''' </summary>
    Private Function ReportTitleLoaded(ByVal rptId As Integer) As Boolean
        Dim uniqueTitle As Boolean = True
        Dim i As Integer
        Dim blankTitle As New structReportTitle
        Dim structTitle As structReportTitle
        Dim reportTitle As structReportTitle
        Dim rpts As String
        Dim stmt As String
        Dim rdr As SqlClient.SqlDataReader
        Dim title As String
        Dim reportFile As String

        If rptId = 21 Or rptId = 22 Or rptId = 23 Or rptId = 24 Then
            rpts = "15,16,17,21,22,23,24"
            If rptId = 21 Then
                rpts = rpts & ",14"
            Else
                rpts = rpts & ",12"
            End If
        Else
            rpts = rptId.ToString
        End If

        stmt = "select count(*) from report_titles where rpt_id in (" & rpts & ") "
        rdr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While rdr.Read
            If intNullToEmpty(rdr(0)) > 0 Then
                uniqueTitle = False
            End If
        End While
        rdr.Close()

        Return uniqueTitle

    End Function
    ''' <summary>
    ''' Export target stored by SetExportFilePath; _bGlobalExport records that a path was supplied.
    ''' </summary>
    Private _GlobalExportFilePath As String
    Private _GlobalExportFileName As String
    Private _bGlobalExport As Boolean
    ''' <summary>
    ''' Selects the combo entry at the same position that pnCaseId holds in _CaseId, so the two
    ''' lists must be in the same order. An unknown id leaves the selection unchanged.
    ''' </summary>
    Public Sub SetCase(ByVal pnCaseId As Integer)
        Dim cnt As Integer = 0
        Dim CaseId As Integer

        For Each CaseId In _CaseId
            If CaseId = pnCaseId Then
                cmbCase.SelectedIndex = cnt
                Exit For
            Else
                cnt = cnt + 1
            End If
        Next

    End Sub
    Public Sub SetTimeFrame(ByVal bIsRange As Boolean)
        If bIsRange Then
            rbRange.Checked = True
            rbLastVisit.Checked = False
        Else
            rbLastVisit.Checked = True
            rbRange.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' CDate parses with the current culture and throws on text it cannot read.
    ''' </summary>
    Public Sub SetDateRange(ByVal pFromDt As String, ByVal pToDt As String)
        dtpFromDate.Value = CDate(pFromDt)
        dtpToDate.Value = CDate(pToDt)
    End Sub
    ''' <summary>
    ''' Selects every item whose second column equals rptId and keeps any earlier selections;
    ''' GetCustomTemplateFromFile uses the last selected item. CInt throws if that column is not
    ''' numeric.
    ''' </summary>
    Public Sub SetReportType(ByVal rptId As Integer)
        Dim li As System.Windows.Forms.ListViewItem

        For Each li In lvReportsDisplay.Items
            If CInt(li.SubItems(1).Text) = rptId Then
                li.Selected = True
            End If
        Next

    End Sub
    Public Sub SetExportFilePath(ByVal path As String, ByVal fileName As String)
        _GlobalExportFilePath = path
        _GlobalExportFileName = fileName
        _bGlobalExport = True
    End Sub
    ''' <summary>
    ''' Runs the report with whatever the setters above configured, then closes the form, so the
    ''' form can be driven without user input.
    ''' </summary>
    Public Sub PerformRunClick()
        Run()
        Me.Close()
    End Sub

End Class
