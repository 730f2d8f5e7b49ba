' Shows the visible report rows of report_master in a list view and opens an edit or titles window
' for the selected row. The constructor fills the list and selects its first row. Column 0 holds
' rpt_id, which both buttons read back as an Integer. The edit window's Populate event is wired to
' Populate, so raising it reloads the list.
Imports System.Data.SqlClient
Imports melralin.solutions.swdbhelper.dbHelper
Imports melralin.solutions.globals
Imports Melralin.Solutions.swWindowControls



Public Class frmReport


Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

    Call Populate()
    ' Selection is set only when rows exist, so Edit and Titles work at once without a click.
    If lvReports.Items.Count > 0 Then
        lvReports.Focus()
        lvReports.Items(0).Selected = True
        lvReports.Select()
    End If

End Sub

    Public Sub Populate()
        Dim reportsReader As SqlDataReader
        Dim lvItem As ListViewItem
        Dim st_query As String
        Dim i As Integer
        lvReports.Items.Clear()

        ' Keeps rows marked visible whose id is below 100 or exactly 200, in seq_no order.
        st_query$ = "select rpt_id, screen_name, rpt_name,rpt_file from report_master where visible = 'Y' and (rpt_id < 100 or rpt_id in (200)) ORDER BY seq_no"
        reportsReader = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, st_query$)
        Do While reportsReader.Read()
            lvItem = New ListViewItem(CStr(intNullToEmpty(reportsReader.GetValue(reportsReader.GetOrdinal("rpt_id")))))
            ' i starts at 0, so rows 1, 3, 5 stay plain and rows 2, 4, 6 are gray.
            If i = 1 Then
                lvItem.BackColor = Color.LightGray
                i = 0
            Else
                i = 1
            End If
            lvItem.SubItems.Add(sNullToEmpty(reportsReader.GetValue(reportsReader.GetOrdinal("screen_name"))))
            lvItem.SubItems.Add(sNullToEmpty(reportsReader.GetValue(reportsReader.GetOrdinal("rpt_name"))))
            lvItem.SubItems.Add(sNullToEmpty(reportsReader.GetValue(reportsReader.GetOrdinal("rpt_file"))))


            lvReports.Items.Add(lvItem)
        Loop
        reportsReader.Close()
    End Sub


    Private Sub pbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEdit.Click
        If lvReports.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please select a row before pressing Edit")
            Exit Sub
        End If
        ' The text of column 0 is the rpt_id written by Populate.
        Dim child As New frmReportEdit(CType(lvReports.Items(lvReports.SelectedIndices(0)).SubItems(0).Text, Integer))
        CenterMdiWindow(child)
        ' A handler is added to each new edit window.
        AddHandler child.Populate, AddressOf Populate
        child.Show()
    End Sub

    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReports.DoubleClick
        ' Double-click goes through Edit, including its no-selection check.
        pbEdit.PerformClick()
    End Sub

    Private Sub pbTitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTitles.Click
        If lvReports.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please select a row before selecting Title button")
            Exit Sub
        End If
        ' Passes the id, the fixed value 1 and column 1, the screen name.
        Dim child As New frmReportTitles(CType(lvReports.Items(lvReports.SelectedIndices(0)).SubItems(0).Text, Integer), 1, lvReports.Items(lvReports.SelectedIndices(0)).SubItems(1).Text)
        CenterMdiWindow(child)
        child.Show()
    End Sub
End Class
