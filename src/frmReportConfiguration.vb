' Lists the reports a user may configure or run and, for the patient origin, the current patient's
' cases and dated visits and notes, so one can be picked as the report's target. Load reads the
' system_settings flags first, because loadValues uses PrintUsingCustomTemplate to choose each
' row's file. Load then fills the report list and signatures, and for origin 1 fills the case
' combo before the dates combo, since loadCombo filters by the chosen case. Several ArrayLists run
' parallel to the combo items and are read by the combo's selected index. _visitId and _noteType
' hold the chosen visit and are shared by the radio handlers, the dates combo handler and
' loadCombo.
#Region " Imports "
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports Melralin.Solutions.swDocConverter
Imports Melralin.Solutions.swdbhelper
Imports Melralin.Solutions.Globals
Imports Melralin.Solutions.swWindowControls
#End Region

Partial Public Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

#Region " Windows Controls "

    ''' <summary>
    ''' List columns are screen_name as item text, then SubItems 1 rpt_id, 2 rpt_code, 3 file, 4
    ''' rpt_name and 5 rpt_path; the configure handler reads indices 1 and 4.
    ''' </summary>
    Private WithEvents lvReportsDisplay As ListView
    Private WithEvents rbLastVisit, rbOtherVisit As swRadioButton
    Private WithEvents cmbDates As ComboBox

#End Region

    ''' <summary>
    ''' Origin 1 runs reports for the current patient; origin 2 runs them by office.
    ''' </summary>
    Public Sub New(ByVal Origin As Integer)
        MyBase.New()
        InitializeComponent()
        ' Origin is stored before Load runs, because Load and loadValues branch on it; any value
        ' other than 1 takes the office branch.
        _Origin = Origin
        _hashTable = New Hashtable
        ' Every list is created here, so the loaders can call Clear and Add without null checks.
        _VisitDateTable = New ArrayList : _VisitIdTable = New ArrayList : _NoteTypeTable = New ArrayList
        _CaseId = New ArrayList : _CaseProviderId = New ArrayList : _PrintReferredBy = New ArrayList
        _ClaimNo = New ArrayList : _InsuranceName = New ArrayList : CaseType = New ArrayList
        _ProviderSignatures = New ArrayList : _ReportTitles = New ArrayList
    End Sub

#Region " Class Level Variables "
    Private _Origin As Integer
    Private mainClass As main_class
    Private _hashTable As Hashtable
    ''' <summary>
    ''' _visitId/_noteType are the current target; LastVisitId/LastVisitNoteType keep the newest row
    ''' from loadCombo so rbLastVisit can restore it. Note type 1 marks a visit row and 2 a misc
    ''' note row.
    ''' </summary>
    Private _visitId, _noteType, LastVisitId, LastVisitNoteType As Integer
    Private _rptName As String
    Private _rptId As Integer
    ''' <summary>
    ''' _VisitDateTable, _VisitIdTable and _NoteTypeTable share cmbDates' item order, so one
    ''' SelectedIndex addresses all three.
    ''' </summary>
    Private _VisitDateTable As ArrayList
    Private _VisitIdTable As ArrayList
    Private _NoteTypeTable As ArrayList
    ''' <summary>
    ''' _CaseId and _CaseProviderId follow cmbCase's item order; the trailing blank combo item has
    ''' no entry in them.
    ''' </summary>
    Private _CaseId, _CaseProviderId, _PrintReferredBy, _ClaimNo, _InsuranceName As ArrayList
    Private CaseType As ArrayList
    ''' <summary>
    ''' Set after the first LoadSignatures call so signatures load at most once per form instance.
    ''' </summary>
    Private _bLoadedSignatures As Boolean

    Private PrintInsuranceCoName As String
    Private PrintPatientSignature As String
    Private PrintPostProcedureSignature As String
    Private PatientKioskSigTitle As String
    Private PatientPostSigTitle As String
    Private PrintPatientSignaturesHorz As Boolean
    ''' <summary>
    ''' Read in Load before loadValues, because it decides which file name goes into the report
    ''' list.
    ''' </summary>
    Private PrintUsingCustomTemplate As Boolean
    Private EnableCustomReportTitles As Boolean
    Private bPrintAllNewPage As Boolean
#End Region


#Region "Radio and Dates"

    Friend WithEvents lblProdRepFor As swLabel
    Friend WithEvents pbGenerate1 As swButtonGeneric
    Friend WithEvents dtpFromDate As swDateTimePicker
    Friend WithEvents dtpToDate As swDateTimePicker
    Friend WithEvents rbRange As swRadioButton
    Friend WithEvents cmbCase As swComboBox
    Friend WithEvents cbIncludeVersion1 As swCheckBox
    Friend WithEvents cbIncludeInactive As swCheckBox

#End Region

#Region " Click Functions "


    ''' <summary>
    ''' With no dated entries the user is told so and sent back to last visit; otherwise the combo
    ''' is enabled, and _visitId changes only once a date is picked.
    ''' </summary>
    Private Sub radioOtherVisit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOtherVisit.Click
        With cmbDates
            If .Items.Count = 0 Then
                MessageBox(Me.Handle, "There are no prior visits...!!", Me.Text, vbInformation)
                rbLastVisit.Enabled = True
                rbLastVisit.Focus()

            Else
                .Enabled = True
                .Focus()
            End If

        End With
    End Sub


    Private Sub radioLastVisit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLastVisit.Click

        ' Restores the newest entry found by loadCombo; these stay 0 when loadCombo never ran or
        ' found no rows.
        _visitId = LastVisitId
        _noteType = LastVisitNoteType

        With cmbDates
            ' Clears the shown date so the disabled combo no longer displays another visit.
            .Text = ""
            .Enabled = False
        End With
    End Sub

    Private Sub btnConfigure1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbConfigure1.Click

        Dim i As ListViewItem
        ' Reset so that, with nothing selected, the check below shows the prompt instead of
        ' reusing the previous choice.
        _rptName = Nothing
        ' With several rows selected, the last one wins.
        For Each i In lvReportsDisplay.SelectedItems
            _rptName = i.SubItems.Item(4).Text
            ' The id column text is converted to Integer implicitly.
            _rptId = i.SubItems.Item(1).Text
        Next
        If IsNothing(_rptName) Or IsNothing(_rptId) Then
            MessageBox(Me.Handle, "Pls select the report name...!!", Me.Text, vbInformation)
            lvReportsDisplay.Focus().ToString()

        Else
            ' Opens the sections list for the chosen report without blocking this form.
            Dim frm As New frmReportSectionsList(_rptId, _rptName)
            CenterMdiWindow(frm)
            frm.Show()
        End If

    End Sub


#End Region

#Region " Functions "


    Private Sub loadValues()

        Dim cmdRep As SqlCommand
        Dim drRep As SqlDataReader
        Dim strSql As String

        ' The list is rebuilt from scratch on each call.
        lvReportsDisplay.Items.Clear()

        ' Origin 1 shows ids below 100 plus 200, and without cbIncludeVersion1 drops 5, 6, 7, 8,
        ' 30 and 99; for example rpt_id 7 appears only when that box is checked. Origin 2 shows
        ' ids of 100 and up except 200, plus 12, 13, 14, 21, 22 and 23.
        If _Origin = 1 Then
            strSql = "select * from report_master where visible = 'Y' and (rpt_id < 100 or rpt_id in (200)) "
            If cbIncludeVersion1.Checked = False Then
                strSql &= " and rpt_id not in (5,6,7,8,30,99) "
            End If
            strSql &= " order by seq_no "
        Else
            strSql = "select * from report_master " & _
            "where visible = 'Y' and (rpt_id >= 100 or rpt_id in (12,13,14,21,22,23)) " & _
            "and rpt_id != 200 ORDER BY seq_no"
        End If

        Try
            cmdRep = New SqlCommand(strSql, gDBConnection1)
            drRep = cmdRep.ExecuteReader()

            While drRep.Read()
                ' Each row has its own Try, so one bad row is skipped and the remaining reports
                ' are still listed.
                Try
                    With lvReportsDisplay
                        With .Items.Add(drRep.Item("screen_name"))
                            With .SubItems
                                .Add(drRep.Item("rpt_id"))
                                .Add(drRep.Item("rpt_code"))
                                ' In origin 2 these report ids get the multi-patient template
                                ' unless custom templates are enabled in system settings.
                                If (_Origin = 2 And (CInt(drRep.Item("rpt_id")) = 8 Or CInt(drRep.Item("rpt_id")) = 99 Or CInt(drRep.Item("rpt_id")) = 12 Or CInt(drRep.Item("rpt_id")) = 13 Or CInt(drRep.Item("rpt_id")) = 14)) Then
                                    If (PrintUsingCustomTemplate = True) Then
                                        .Add(drRep.Item("rpt_file"))
                                    Else
                                        .Add("SOAPMultiPatient.rtf")
                                    End If
                                Else
                                    .Add(drRep.Item("rpt_file"))
                                End If
                                .Add(drRep.Item("rpt_name"))
                                .Add(sNullToEmpty(drRep.Item("rpt_path")))

                            End With
                        End With
                    End With
                Catch ex As Exception

                    Debug.WriteLine("Error occured during value setting " + ex.Message)

                End Try
            End While


        Catch ex As Exception

            Debug.WriteLine("Exception ..!!!! " & ex.Message)
            MessageBox(Me.Handle, "Unable to load the report list...!!", Me.Text, vbCritical)
        Finally
            ' The reader is closed in Finally, so the shared connection is free for later readers
            ' even when loading fails.
            If Not drRep Is Nothing Then drRep.Close()
            cmdRep.Dispose()
        End Try

    End Sub

    Private Sub frmReportConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strCmd As String
        Dim oCmd As SqlCommand
        Dim rdr As SqlDataReader

        strCmd = "select print_signature, print_insurance_co_name, print_patient_signature, print_post_procedure_signature, " & _
        "print_signatures_horz, post_signature_title, kiosk_signature_title, print_all_new_page, print_using_custom_template, enable_custom_report_titles from system_settings"
        oCmd = New SqlCommand(strCmd, gDBConnection1)
        rdr = oCmd.ExecuteReader
        ' Only the first system_settings row is read; columns 0 to 3 are taken by position and
        ' must match the select order.
        rdr.Read()
        gPrintSignature = sNullToEmpty(rdr.Item(0))
        PrintInsuranceCoName = sNullToEmpty(rdr.Item(1))
        PrintPatientSignature = sNullToEmpty(rdr.Item(2))
        PrintPostProcedureSignature = sNullToEmpty(rdr.Item(3))
        ' Each flag starts False and becomes True only for the exact value "Y".
        If sNullToEmpty(rdr.Item("print_signatures_horz")) = "Y" Then
            PrintPatientSignaturesHorz = True
        End If
        PatientKioskSigTitle = sNullToEmpty(rdr.Item("kiosk_signature_title"))
        PatientPostSigTitle = sNullToEmpty(rdr.Item("post_signature_title"))
        If sNullToEmpty(rdr.Item("print_all_new_page")) = "Y" Then
            bPrintAllNewPage = True
        End If
        If sNullToEmpty(rdr.Item("print_using_custom_template")) = "Y" Then
            PrintUsingCustomTemplate = True
        End If
        If sNullToEmpty(rdr.Item("enable_custom_report_titles")) = "Y" Then
            EnableCustomReportTitles = True
        End If
        rdr.Close()

        If _Origin = 1 Then
            ' Without a current patient Generate is disabled; otherwise the patient's name is
            ' appended to the heading.
            If IsNothing(gnCurrentPatientId) Or IsNothing(gnCurrentPatientName) Then
                pbGenerate1.Enabled = False
            Else
                lblProdRepFor.Text = lblProdRepFor.Text & " " & gnCurrentPatientName
            End If
        End If

        ' The helper is used once to disable the form's text boxes and then released.
        mainClass = New main_class
        mainClass.Enable_Disable_TextBox(Me, False)
        mainClass = Nothing

        loadValues()

        ' Signatures are loaded only when print_signature is set.
        If gPrintSignature <> "" And Not _bLoadedSignatures Then
            LoadSignatures()
            _bLoadedSignatures = True
        End If

        ' Cases load first because loadCombo reads the selected case to filter visits.
        If _Origin = 1 Then
            loadCaseCombo()
            loadCombo()
        End If

        ' Matches the default of last visit, where no date needs choosing.
        cmbDates.Enabled = False
        rbLastVisit.Checked = True
        rbRange.Enabled = False

        ' The first report row is selected when loadValues added at least one.
        If lvReportsDisplay.Items.Count > 0 Then lvReportsDisplay.Items(0).Selected = True
        rbLastVisit.Focus()
    End Sub

    Private Sub loadCaseCombo()

        Dim i As Integer
        Dim drCombo, drIns, drExtCaseType As SqlDataReader
        Dim strDt As String
        Dim strCombo, strDesc, strExtDesc As String
        Dim insuranceid As Integer
        Dim intIndex As Integer = 0
        Dim dtFirstVisitDate As Date

        cmbCase.Items.Clear()
        _CaseId.Clear()
        _CaseProviderId.Clear()

        ' Unchecked, only cases whose status is null or not 'InActive' are listed. The left join
        ' with min(visit_date) gives each case its first visit date, or null when it has none, and
        ' rows come out newest case_id first.
        If cbIncludeInactive.Checked Then
            strDt = "select a.case_id, b.description case_desc, c.description ext_desc, " & _
                "a.ext_case_type_id, provider_id, a.case_description, print_referred_by, " & _
                "insur_claim_no, insurance_id, min(d.visit_date) visit_date  " & _
                "from cases a  left outer join case_type b on a.case_type_id = b.case_type_id  " & _
                "left outer join external_case_type c on a.ext_case_type_id = c.ext_case_type_id  " & _
                "left outer join visits d on a.case_id = d.case_id  where a.patient_id = " & _
                gnCurrentPatientId.ToString & " " & _
                "group by a.case_id, b.description, c.description, a.ext_case_type_id, " & _
                "provider_id, a.case_description, print_referred_by, insur_claim_no, insurance_id " & _
                "order by 1 desc"
        Else
            strDt = "select a.case_id, b.description case_desc, c.description ext_desc, " & _
                "a.ext_case_type_id, provider_id, a.case_description, print_referred_by, " & _
                "insur_claim_no, insurance_id, min(d.visit_date) visit_date  " & _
                "from cases a  left outer join case_type b on a.case_type_id = b.case_type_id  " & _
                "left outer join external_case_type c on a.ext_case_type_id = c.ext_case_type_id  " & _
                "left outer join visits d on a.case_id = d.case_id  where a.patient_id = " & _
                gnCurrentPatientId.ToString & " and (a.status is null or a.status != 'InActive')  " & _
                "group by a.case_id, b.description, c.description, a.ext_case_type_id, " & _
                "provider_id, a.case_description, print_referred_by, insur_claim_no, insurance_id  " & _
                "order by 1 desc"
        End If

        ' Per-case lookups below run on gDBConnection2 because this reader keeps gDBConnection1
        ' busy until it is closed.
        drCombo = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strDt)

        While drCombo.Read
            _CaseId.Add(drCombo.Item("case_id"))
            _CaseProviderId.Add(intNullToEmpty(drCombo.Item("provider_id")))
            _PrintReferredBy.Add(sNullToEmpty(drCombo.Item("print_referred_by")))
            _ClaimNo.Add(sNullToEmpty(drCombo.Item("insur_claim_no")))
            insuranceid = intNullToEmpty(drCombo.Item("insurance_id"))
            strDesc = sNullToEmpty(drCombo.Item("case_desc"))
            strExtDesc = sNullToEmpty(drCombo.Item("ext_desc"))
            CaseType.Add(sNullToEmpty(drCombo.Item("case_desc")))

            ' Column 3 is ext_case_type_id; when set, a mapped description, if one is found,
            ' replaces ext_desc.
            If Not drCombo.IsDBNull(3) Then
                strDt = "select description from external_case_type_map a, external_case_type b " & _
                "where a.external_case_type_id = " & drCombo.Item("ext_case_type_id").ToString() & _
                " and a.case_type_id = b.ext_case_type_id"
                drExtCaseType = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, strDt)
                If drExtCaseType.Read Then
                    strExtDesc = drExtCaseType.Item(0).ToString()
                End If
                drExtCaseType.Close()
            End If

            ' Every branch adds exactly one entry to _InsuranceName per case row, keeping it
            ' aligned with the other case lists.
            If insuranceid > 0 Then
                strDt = "select name from insurance where insurance_id = " & insuranceid.ToString()
                drIns = dbHelper.ExecuteReader(gDBConnection2, CommandType.Text, strDt)
                If drIns.Read() Then
                    _InsuranceName.Add(sNullToEmpty(drIns.Item("name")))
                Else
                    _InsuranceName.Add("")
                End If
                drIns.Close()
            Else
                _InsuranceName.Add("")
            End If

            ' In this mode the label is the external description plus the case type unless blank
            ' or "Unknown Type"; for example "Auto" and "Back" give "Auto - Back". Otherwise
            ' case_description is used, falling back to the case type.
            If gRunningQuixote Then
                strCombo = strExtDesc
                If (strDesc <> "" And strDesc.Trim <> "Unknown Type") Then
                    strCombo &= " - " & strDesc
                End If
            Else
                If sNullToEmpty(drCombo.Item("case_description")) <> "" Then
                    strCombo = sNullToEmpty(drCombo.Item("case_description"))
                Else
                    strCombo = strDesc
                End If
            End If

            ' A visit date equal to the #12:00:00 AM# value is treated as no visit, so no First
            ' Visit suffix is added.
            If dtNullToEmpty(drCombo.Item("visit_date")) <> #12:00:00 AM# Then
                strCombo &= ",  First Visit: " & CStr(drCombo.Item("visit_date"))
            End If

            cmbCase.Items.Add(strCombo)

            ' i counts rows in combo order, so the current case's position becomes the selection;
            ' with no match the newest case at index 0 is chosen.
            If gnCurrentCaseId = drCombo.GetInt32(0) Then
                intIndex = i
            End If

            i += 1
        End While

        drCombo.Close()
        ' The blank item lets the user choose no case, which makes loadCombo skip the case filter.
        cmbCase.Items.Add("")
        cmbCase.SelectedIndex = intIndex

    End Sub

    Private Sub loadCombo()

        Dim drCombo As SqlDataReader
        Dim strDt As String
        Dim intCount As Integer = 0

        _hashTable.Clear()
        cmbDates.Items.Clear()
        _VisitDateTable.Clear()
        _VisitIdTable.Clear()
        _NoteTypeTable.Clear()

        ' Visits (type 1) and misc notes (type 2) are merged, with note columns taking the first
        ' select's names visit_date and visit_id. Ordering newest first makes the first row the
        ' last visit.
        strDt = "select visit_date, visit_id, description, 1 from visits a, visit_type b where patient_id = " & _
            gnCurrentPatientId.ToString & " and a.visit_type_id = b.visit_type_id "

        ' The filter uses the case id at the combo's index, so it applies only when a non-blank
        ' case is shown.
        If Not cmbCase.Text = "" Then
            strDt &= " and case_id = " & _CaseId(cmbCase.SelectedIndex).ToString()
        End If

        strDt &= " union all "

        strDt &= "select note_dt, note_id, description, 2 from patient_misc_notes a, note_types b where patient_id = " & _
            gnCurrentPatientId.ToString & " and a.note_type_id = b.note_type_id "

        If Not cmbCase.Text = "" Then
            strDt &= " and case_id = " & _CaseId(cmbCase.SelectedIndex).ToString()
        End If

        strDt &= " order by visit_date desc, visit_id desc"

        drCombo = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strDt)

        While drCombo.Read
            ' Only the first, newest row sets the last visit fields and the current target.
            If intCount = 0 Then
                LastVisitId = drCombo.Item("visit_id")
                _visitId = LastVisitId
                _noteType = intNullToEmpty(drCombo.Item(3))
                LastVisitNoteType = _noteType
                intCount = 1
            End If

            _VisitDateTable.Add(drCombo.Item("visit_date"))
            _VisitIdTable.Add(drCombo.Item("visit_id"))
            _NoteTypeTable.Add(intNullToEmpty(drCombo.Item(3)))
            ' Items read "date - description"; LogReport recovers the date from the text before
            ' the first hyphen.
            cmbDates.Items.Add(CStr(drCombo.Item("visit_date")) & " - " & sNullToEmpty(drCombo.Item("description")))
        End While

        drCombo.Close()
    End Sub

    Private Sub cmbDates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDates.SelectedIndexChanged
        ' The index addresses the parallel lists filled by loadCombo; -1 (no selection) is
        ' ignored.
        If cmbDates.SelectedIndex >= 0 Then
            _visitId = _VisitIdTable.Item(cmbDates.SelectedIndex)
            _noteType = _NoteTypeTable.Item(cmbDates.SelectedIndex)
        End If
    End Sub

    Private Sub LogReport()

        Dim strVisit As String

        ' Builds the visit part of the audit text as yyyy/MM/dd, or a From To pair for a date
        ' range.
        If rbRange.Checked = True Then
            strVisit = Format(CDate(dtpFromDate.Text), "yyyy/MM/dd") & " To " & Format(CDate(dtpToDate.Text), "yyyy/MM/dd")
        Else
            If rbLastVisit.Checked Then
                ' Last visit logs the newest date from loadCombo, or today when the patient has
                ' none.
                If _VisitDateTable.Count > 0 Then
                    strVisit = Format(_VisitDateTable.Item(0), "yyyy/MM/dd")
                Else
                    strVisit = Format(Now, "yyyy/MM/dd")
                End If
            Else
                If rbOtherVisit.Checked Then
                    ' For an item "D - Desc" the text before the first hyphen, D, is parsed as the
                    ' date.
                    If InStr(cmbDates.Text, "-") > 0 Then
                        strVisit = Format(CDate(cmbDates.Text.Substring(0, InStr(cmbDates.Text, "-") - 1).Trim), "yyyy/MM/dd")
                    End If
                End If
            End If
        End If

        ' The audit entry names the first selected report's screen name plus the visit text, so a
        ' report must be selected when this runs.
        AuditInsert(Me.ZScreenId, gnCurrentPatientId, 0, 0, _
            lvReportsDisplay.Items(lvReportsDisplay.SelectedIndices.Item(0)).SubItems.Item(0).Text.ToString() & " - " & strVisit, _
                "", "patient", "Print Report", "P")
    End Sub

    Private Sub pbGenerate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGenerate1.Click
        Me.Run()
    End Sub


#End Region

End Class
