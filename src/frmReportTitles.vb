' Lists the report titles stored for one report id and lets the user either maintain them (origin
' 1: New, Edit and a context-menu Delete) or pick one (any other origin: Select only). The
' constructor stores the id and origin, hides buttons to match, fills the list through Populate
' and selects the first row. Populate runs again after a delete and is wired to each edit form's
' Populate event so that form can refresh this list. Select hands the chosen title and file back
' through gTempString1 and gTempString2, then closes.
Imports melralin.solutions.swdbhelper
Imports melralin.solutions.globals.swglobals

Partial Public Class frmReportTitles

    ''' <summary>
    ''' Report id that scopes every query and delete on this form.
    ''' </summary>
    Private _RptId As Integer
    ''' <summary>
    ''' Origin 1 means maintenance mode; origin 2 also limits the list to Active titles.
    ''' </summary>
    Private _Origin As Integer

    Public Sub New(ByVal RptId As Integer, ByVal Origin As Integer, ByVal RptName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _RptId = RptId
        _Origin = Origin
        Me.txtReport.Text = RptName

        If Origin = 1 Then
            Me.pbSelect.Visible = False
        Else
            Me.pbNew.Visible = False
            Me.pbEdit.Visible = False
        End If

        ' When no rows come back, txtReport keeps the RptName passed in.
        Me.Populate()

        If lvReports.Items.Count > 0 Then
            lvReports.Focus()
            lvReports.Items(0).Selected = True
            lvReports.Select()
        End If

        ' The delete entry is added only when the list allows deletes.
        If Me.lvReports.ZAllowDelete = True Then
            Me.lvReports.ZMyContextMenu.MenuItems.Add("Delete Phrase", New EventHandler(AddressOf DeletePhrase))
        End If

    End Sub
    Public Sub Populate()
        ' Starts at 0, so rows alternate white, gray, white, and so on: row 1 sets it to 1, row 2
        ' turns gray and resets it to 0.
        Dim Melihat As Integer
        Dim lvPopReports As System.Windows.Forms.ListViewItem
        Me.lvReports.Items.Clear()
        Dim SelectString As String
        Dim DR As SqlClient.SqlDataReader

        ' List columns are 0 id, 1 title, 2 file, 3 status. Later handlers read the id, title and
        ' file by these positions.
        SelectString = "select a.rpt_titles_id, a.rpt_title, a.rpt_file, a.status, b.screen_name from report_titles a, report_master b where a.rpt_id = b.rpt_id and a.rpt_id = " & Me._RptId.ToString
        If _Origin = 2 Then
            SelectString = SelectString & " and status = 'Active' "
        End If
        ' Sorting by status first groups the titles by status, then by title.
        SelectString = SelectString & " ORDER BY status, rpt_title"

        DR = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SelectString)
        Do While DR.Read()

            lvPopReports = New System.Windows.Forms.ListViewItem(CStr(intNullToEmpty(DR.Item("rpt_titles_id"))))
            If Melihat = 1 Then
                lvPopReports.BackColor = Color.LightGray
                Melihat = 0
            Else
                Melihat = 1
            End If

            lvPopReports.SubItems.Add(sNullToEmpty(DR.Item("rpt_title")))
            lvPopReports.SubItems.Add(sNullToEmpty(DR.Item("rpt_file")))
            lvPopReports.SubItems.Add(sNullToEmpty(DR.Item("status")))

            Me.lvReports.Items.Add(lvPopReports)

            ' Each row overwrites this, so the screen name from the last row read is shown.
            Me.txtReport.Text = sNullToEmpty(DR.Item("screen_name"))

        Loop

        DR.Close()

    End Sub

    Private Sub pbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbNew.Click
        ' Id 0 opens the edit form for a new title.
        Dim x As frmReportTitlesEdit = New frmReportTitlesEdit(Me._RptId, 0)
        CenterMdiWindow(x)
        ' Lets the edit form refresh this list.
        AddHandler x.Populate, AddressOf Me.Populate
        x.Show()
    End Sub

    Private Sub pbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEdit.Click

        If Me.lvReports.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please select a row before pressing Edit")
            Exit Sub
        End If

        ' Column 0 text is parsed back into the title id.
        Dim x As frmReportTitlesEdit = New frmReportTitlesEdit(Me._RptId, CInt(Me.lvReports.Items(Me.lvReports.SelectedIndices(0)).SubItems(0).Text))
        CenterMdiWindow(x)
        AddHandler x.Populate, AddressOf Me.Populate
        x.Show()

    End Sub
    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReports.DoubleClick
        If Me._Origin = 1 Then
            Me.pbEdit.PerformClick()
        Else
            Me.pbSelect.PerformClick()
        End If


    End Sub
    Private Sub DeletePhrase(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sDeleteString As String

        ' Requires exactly one selected row, unlike Edit and Select, which take the first of any
        ' selection.
        If Me.lvReports.SelectedItems.Count <> 1 Then
            MessageBox.Show("Please select a row before trying to Delete a Title.")
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you wish to delete the selected Title?", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub
        ' A second confirmation is required before the row is removed.
        If MessageBox.Show("Are you sure you wish to delete the selected Title?  This will remove the Title from the system.", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Exit Sub

        ' Matching on both ids limits the delete to a title of this report.
        sDeleteString = "delete from report_titles where rpt_id = " & Me._RptId.ToString & " and rpt_titles_id = " & CInt(Me.lvReports.Items(Me.lvReports.SelectedIndices(0)).SubItems(0).Text).ToString

        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sDeleteString)
        Me.Populate()

    End Sub

    Private Sub pbSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSelect.Click
        If Me.lvReports.SelectedItems.Count <= 0 Then
            MessageBox.Show("Please select a row before pressing Select")
            Exit Sub
        End If

        gTempString1 = Me.lvReports.Items(Me.lvReports.SelectedIndices(0)).SubItems(1).Text
        ' An empty file leaves gTempString2 holding whatever value it had before.
        If Me.lvReports.Items(Me.lvReports.SelectedIndices(0)).SubItems(2).Text <> "" Then
            gTempString2 = Me.lvReports.Items(Me.lvReports.SelectedIndices(0)).SubItems(2).Text
        End If

        Me.Close()

    End Sub
End Class
