Option Explicit On 

Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swdbhelper
Imports System.Data.SqlClient

Public Class frmXrayReport
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard


    ''' <summary>
    ''' Visit ids in the same order as the list rows, newest visit first, so index 0 is always the
    ''' latest visit for the "Latest" option.
    ''' </summary>
    Private _VisitIdTable As New ArrayList()
    ''' <summary>
    ''' Carries the chosen visit ids as one comma-separated string; raised only from
    ''' pbCompare_Click, just before the form closes.
    ''' </summary>
    Public Event GenXRayReport(ByVal VisitIds As String)

    ''' <summary>
    ''' Set by loadVisits when the query returns no rows; read by the Shown handler.
    ''' </summary>
    Dim bNoXraysFound As Boolean = False
    Dim bDidAlready As Boolean = False

#Region " Windows Form Designer generated code "


#End Region

    Private Sub frmCompareVisits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadVisits()
        rbLatest.Checked = True
        lvVisits.Enabled = False
        lvVisits.MultiSelect = True

    End Sub


    Private Sub loadVisits()

        Dim cntRows As Integer = 0

        ' Only visits whose xray_desc holds more than blanks are listed; sorting by date and then
        ' visit_id, both descending, keeps same-day visits in a fixed newest-first order.
        Dim sqlStmt As String = "select visit_id, visit_date, b.description from visits a, visit_type b where a.visit_type_id = b.visit_type_id and patient_id = @patient_id and xray_desc is not null and ltrim(rtrim(xray_desc)) != '' order by visit_date desc, visit_id desc"
        Dim rdrXrayReports As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sqlStmt, New SqlParameter("@patient_id", gnCurrentPatientId))
        Dim x As ListViewItem
        Do While rdrXrayReports.Read
            x = New ListViewItem(CStr(rdrXrayReports("visit_id")))
            x.SubItems.Add(CType(rdrXrayReports("visit_date"), Date).ToShortDateString())
            x.SubItems.Add(rdrXrayReports("description"))
            lvVisits.AddRow(x)
            ' Kept in step with lvVisits.AddRow so a row index and a table index name the same
            ' visit.
            _VisitIdTable.Add(rdrXrayReports("visit_id"))
            cntRows += 1
        Loop
        rdrXrayReports.Close()

        If cntRows = 0 Then
            ' Load runs before the form is shown, so Shown reports this once the form appears.
            bNoXraysFound = True
        ElseIf cntRows > 0 Then
            ' Gives the list a starting selection even though the list is disabled until
            ' "Selection" is chosen.
            lvVisits.Items(0).Selected = True
        End If


    End Sub

    Private Sub pbCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCompare.Click

        Dim VisitIds As String = ""
        Dim i As Integer = 0

        If rbLatest.Checked = True Then
            VisitIds = _VisitIdTable(0).ToString
        ElseIf rbAll.Checked = True Then
            ' Joins every loaded id in list order, for example ids 42, 17 and 9 become "42,17,9".
            While i < _VisitIdTable.Count
                If VisitIds = "" Then
                    VisitIds = _VisitIdTable(i).ToString
                Else
                    VisitIds = VisitIds + "," + _VisitIdTable(i).ToString
                End If
                i = i + 1
            End While
        ElseIf rbSelection.Checked = True Then
            ' If no row is selected, VisitIds stays empty and the event is still raised with "".
            If lvVisits.SelectedItems.Count > 0 Then
                For Each item As ListViewItem In lvVisits.SelectedItems
                    If VisitIds = "" Then
                        VisitIds = item.SubItems(0).Text
                    Else
                        VisitIds = VisitIds + "," + item.SubItems(0).Text
                    End If
                Next
            End If
        Else
            ' No option chosen: return without logging, raising the event or closing.
            Exit Sub
        End If

        ' Logging runs before Close so it can still read the list's current selection.
        Log()
        RaiseEvent GenXRayReport(VisitIds)
        Me.Close()
    End Sub

    Private Sub rbSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelection.CheckedChanged
        If rbSelection.Checked Then
            lvVisits.Enabled = True
            ' Selects the newest visit as soon as the list is enabled, so it starts with a
            ' selection.
            lvVisits.Items(0).Selected = True
        Else
            lvVisits.Enabled = False
        End If
    End Sub

    Private Sub frmXrayReport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown, not VisibleChanged: closing an MDI child while it is still being shown fails.
        ' bDidAlready stops the message from showing twice.
        If Me.bNoXraysFound And Not Me.bDidAlready Then
            Me.bDidAlready = True
            MessageBox.Show("No XRay findings have been entered for this patient's case")
            Me.Close()
        End If
    End Sub

    Private Sub Log()
        ' Names the first selected row, if any. Load and rbSelection select row 0, so Latest and All log
        ' the newest visit.
        Dim logTarget As String = ""
        If lvVisits.SelectedIndices.Count > 0 Then
            ' The audit text is "type description - visit date", taken from sub-items 2 and 1 of
            ' the first selected row.
            logTarget = lvVisits.Items(lvVisits.SelectedIndices(0)).SubItems(2).Text.ToString + " - " + lvVisits.Items(lvVisits.SelectedIndices(0)).SubItems(1).Text.ToString
        End If
        ' Records a "Create Report" audit entry for the current patient against this screen's
        ' ZScreenId.
        swglobals.AuditInsert(Me.ZScreenId, gnCurrentPatientId, 0, 0, _
                         "Create X-Ray Report - " + logTarget, "", "patient", "Create Report", "C")
    End Sub
End Class
