' Fills two visit lists with the current patient's visits and keeps a parallel list of their visit
' ids in the same order. On compare, it maps each selected index back to its visit id, raises
' GenCompareVisitsReport with both ids and the date part of each selected text, and closes the
' form.
Imports glob = melralin.solutions.globals.swglobals

Public Class frmCompareVisits
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Event GenCompareVisitsReport(ByVal VisitId1 As Integer, ByVal VisitId2 As Integer, ByVal VisitDt1 As String, ByVal VisitDt2 As String)


    ''' <summary>
    ''' Item i here is the visit id for item i in both combo boxes, because loadCombo adds to all
    ''' three in one loop.
    ''' </summary>
    Private _VisitIdTable As New ArrayList

    Private Sub frmCompareVisits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loadCombo()

    End Sub
    Private Sub loadCombo()
        Dim sSql As String
        Dim nCount As Integer = 0
        Dim rdr As SqlClient.SqlDataReader

        ' Newest visits come first, and visits on the same date are ordered by higher visit id.
        sSql = "select visit_date, visit_id, b.description from visits a, visit_type b where a.visit_type_id = b.visit_type_id and patient_id = " & glob.gnCurrentPatientId.ToString & " order by visit_date desc, visit_id desc"

        rdr = [class].dbhelper.dbHelper.ExecuteReader(glob.gDBConnection1, CommandType.Text, sSql)

        Do While rdr.Read
            Me.cmbVisit1.Items.Add(CStr(rdr("visit_date")) & " - " & glob.sNullToEmpty(rdr("description")))

            Me.cmbVisit2.Items.Add(CStr(rdr("visit_date")) & " - " & glob.sNullToEmpty(rdr("description")))

            ' Store visit_id
            Me._VisitIdTable.Add(rdr("visit_id"))

        Loop

        rdr.Close()


    End Sub

    Private Sub pbCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCompare.Click

        If Me.cmbVisit1.SelectedIndex = -1 Or Me.cmbVisit2.SelectedIndex = -1 Then
            MessageBox.Show("Please select a Compare Visit and a To Visit.")
            Exit Sub
        End If

        Dim nVisitId1 As Integer = CInt(Me._VisitIdTable.Item(Me.cmbVisit1.SelectedIndex))
        Dim nVisitId2 As Integer = CInt(Me._VisitIdTable.Item(Me.cmbVisit2.SelectedIndex))

        ' The date is the text before the space ahead of the first hyphen, so "3/4/2021 - Checkup"
        ' gives "3/4/2021".
        RaiseEvent GenCompareVisitsReport(nVisitId1, nVisitId2, Me.cmbVisit1.Text.Substring(0, cmbVisit1.Text.IndexOf("-") - 1), Me.cmbVisit2.Text.Substring(0, cmbVisit2.Text.IndexOf("-") - 1))

        Me.Close()

    End Sub

End Class
