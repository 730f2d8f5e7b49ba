Imports Melralin.Solutions.globals
Imports melralin.solutions.swdbhelper.dbHelper

Public Class frmCompareVisits
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Holds visit ids in the same order as the items of both combos, so a combo's SelectedIndex is
    ''' also the index of its visit id here.
    ''' </summary>
    Private _VisitIdTable As New ArrayList
    Private _Origin As Integer
    Public Event GenCompareVisitsReport(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal VisitDt1 As String, ByVal VisitDt2 As String)
    Public Event GenCompareExamReport(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal VisitDt1 As String, ByVal VisitDt2 As String)

    Public Sub New(ByVal Origin As Integer)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Default.
        _Origin = Origin


        If _Origin = 1 Then 'From macro origin
            Me.lbl1.Text = "Current Visit:"
            Me.lbl2.Text = "Prior Visit:"
            Me.Text = "Comparative Exam Selection Criteria"
            Me.pbCompare.DialogResult = DialogResult.OK
            Me.pbCompare.Text = "Run"
        End If


        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmCompareVisits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadCombo()
    End Sub

    Private Sub loadCombo()

        Dim drVisits As SqlClient.SqlDataReader
        Dim cmd As String
        Dim indx As Integer = 0

        'Only loading necessary columns.
        cmd = "select visit_date, visit_id, b.description from visits a, visit_type b where a.visit_type_id = b.visit_type_id and patient_id = " & gnCurrentPatientId.ToString & " order by visit_date desc, visit_id desc"

        drVisits = ExecuteReader(gDBConnection1, CommandType.Text, cmd)

        ' Rows arrive newest first, with ties broken by visit_id, so both lists stay parallel to
        ' _VisitIdTable.
        Do While drVisits.Read
            'Add the value to a list for comparison.
            _VisitIdTable.Add(drVisits("visit_id"))
            'Add the name to the first combo.
            cmbVisit1.Items.Add(CStr(drVisits("visit_date")) & " - " & sNullToEmpty(drVisits("description")))
            'Add the name to the second combo.
            cmbVisit2.Items.Add(CStr(drVisits("visit_date")) & " - " & sNullToEmpty(drVisits("description")))
        Loop
        drVisits.Close()

    End Sub

    Private Sub pbCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCompare.Click
        Dim VisitId1 As Integer
        Dim VisitId2 As Integer

        If cmbVisit1.SelectedIndex = -1 Or cmbVisit2.SelectedIndex = -1 Then
            MessageBox.Show("Please select a Visit in each dropdown box.")
            ' Resetting to None keeps the dialog open when the button carries DialogResult.OK.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        'Get visit ids.
        VisitId1 = _VisitIdTable(cmbVisit1.SelectedIndex)
        ' Origin 0 raises the visit report; any other value raises the exam report, though only
        ' origin 1 relabels the form.
        VisitId2 = _VisitIdTable(cmbVisit2.SelectedIndex)

        ' Text before the first "-" minus one character is the date, e.g. "D - Exam" gives "D".
        If (_Origin = 0) Then 'Origin comparative visits.
            'Generate the compare report.
            RaiseEvent GenCompareVisitsReport(VisitId1, VisitId2, cmbVisit1.Text.Substring(0, cmbVisit1.Text.IndexOf("-") - 1), cmbVisit2.Text.Substring(0, cmbVisit2.Text.IndexOf("-") - 1))
        Else 'Comparative exams.
            'Change this comparison from compare visits to compare exams.
            RaiseEvent GenCompareExamReport(VisitId1, VisitId2, cmbVisit1.Text.Substring(0, cmbVisit1.Text.IndexOf("-") - 1), cmbVisit2.Text.Substring(0, cmbVisit2.Text.IndexOf("-") - 1))
        End If

        ' Handlers run synchronously, so the audit entry is written only after the report event
        ' returns.
        AuditInsert(Me.ZScreenId, gnCurrentPatientId, 0, 0, "Compare Vists - " & cmbVisit1.Text & " to " & cmbVisit2.Text, "", "patient", "Compare Visits", "P")

        Me.Close()
    End Sub
End Class
