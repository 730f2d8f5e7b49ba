' Plots a patient's subjective response levels per visit for one chosen case and visit date range,
' then copies the finished chart onto a second chart that is used for printing. The constructor
' fills the case list, and choosing a case refills the From and To date lists. Clicking the graph
' button sizes the X axis by counting the visits in range, then adds one series per checked
' checkbox from that checkbox's database column. The visit count stored as the X axis maximum also
' sets the length of each point array, so both queries must filter the visits the same way. The
' print button hands an image of the second chart to whoever handles PrintGraph.
Imports System.Data.SqlClient
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swdbhelper


Partial Public Class frmPatientGraphing

    ''' <summary>
    ''' Y value that marks a visit with no reading. GenerateGraph sets it as the chart data's Hole,
    ''' so such points are left out of the plotted line.
    ''' </summary>
    Private hole_value As Single = Single.MaxValue
    ''' <summary>
    ''' Case rows bound to cmbCase with columns Id and Display. loadVisitCombo reads the case id
    ''' from it by the combo's SelectedIndex, so row order must match the combo's item order.
    ''' </summary>
    Private list As New DataTable
    ''' <summary>
    ''' Taken once at construction, so resizing C1Chart2 in each GenerateGraph call does not keep
    ''' widening it.
    ''' </summary>
    Private printWidth As Integer
    ''' <summary>
    ''' Carries a GIF image of the print chart to code outside this form.
    ''' </summary>
    Public Event PrintGraph(ByVal img As System.Drawing.Image)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        C1Chart1.Reset()
        printWidth = C1Chart2.Width + 50
        LoadCases()
        C1Chart1.ChartArea.Style.BackColor = Color.White
        C1Chart2.ChartArea.Style.BackColor = Color.White
        C1Chart1.BackColor = Color.White
        C1Chart1.Style.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' The header is chosen from the first checked box in the order headache, overall health,
    ''' overall pain. Nothing is drawn when none of them is checked or no case is selected.
    ''' </summary>
    Private Sub pbGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGraph.Click
        Dim header As String
        Dim yaxis As String = "Level"
        If cbHeadache.Checked Then
            header = "Subjective Headache"
        ElseIf cbOverallHealth.Checked Then
            header = "Subjective Overall Health"
        ElseIf cbOverallPain.Checked Then
            header = "Subjective Overall Pain"
        Else
            Exit Sub
        End If
        If cmbCase.SelectedValue Is Nothing Then Exit Sub
        GenerateGraph(header, yaxis)
    End Sub

    ''' <summary>
    ''' Axes are set up before any data is added: GetXAxis must store the visit count in AxisX.Max
    ''' before GetVisitData reads it back as the length of each point array.
    ''' </summary>
    Private Sub GenerateGraph(ByVal Header As String, ByVal Yaxis As String)
        'reset graph
        C1Chart1.Reset()
        C1Chart2.Reset()
        C1Chart1.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
        With C1Chart1.Header
            .Text = "Patient Subjective Responses" & vbLf & "From " & cmbFromDt.Text.Trim & " To " & cmbToDt.Text.Trim
            .Style.Font = New Font("Arial", 14, FontStyle.Bold)
            .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
            .Visible = True
        End With

        With C1Chart1.Legend
            .Text = "Legend"
            .Style.Font = New Font("Arial", 10, FontStyle.Bold)
            .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Sunken
            .Style.Border.Thickness = 1
            .Visible = True
        End With

        'get area
        Dim area As C1.Win.C1Chart.Area = C1Chart1.ChartArea
        area.Style.Font = New Font("Arial", 10, FontStyle.Bold)
        area.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
        area.PlotArea.BackColor = Color.White

        'X axis properties
        With area.AxisX
            .Text = "Visits"
            .AutoMax = False
            .AutoMin = False
            .AutoMajor = False
            .AutoMinor = False
        End With

        'set axis values
        GetXAxis(area)
        ' X values in GetVisitPoints start at 1, one unit per visit, so visit n sits on tick n.
        area.AxisX.Min = 1
        area.AxisX.UnitMajor = 1
        area.AxisX.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
        area.AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside

        'y axis properties
        With area.AxisY
            .Text = Yaxis
            .AutoMax = False
            .AutoMin = False
            .AutoMajor = False
            .AutoMinor = False
        End With

        'set Y axis values
        area.AxisY.Min = 0
        area.AxisY.Max = 10
        area.AxisY.UnitMajor = 1
        area.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
        area.AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
        area.Visible = True
        Dim cg As C1.Win.C1Chart.ChartGroup
        cg = Me.C1Chart1.ChartGroups(0)
        Dim cg1 As C1.Win.C1Chart.ChartGroup
        cg1 = Me.C1Chart1.ChartGroups(1)
        cg.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
        Dim dt As C1.Win.C1Chart.ChartData = cg.ChartData
        dt.Hole = CType(hole_value, Double)
        GetVisitData(dt, CInt(area.AxisX.Max))

        C1Chart1.ChartArea.Style.BackColor = Color.White
        C1Chart2.ChartArea.Style.BackColor = Color.White
        C1Chart1.BackColor = Color.White
        C1Chart1.Style.BackColor = Color.White
        C1Chart2.Height = 550
        C1Chart2.Width = printWidth
        ' Copies every setting and series of the finished on-screen chart into the print chart.
        ' This must stay last, or later changes would not reach the printed image.
        C1Chart2.LoadChartFromString(C1Chart1.SaveChartToString())

    End Sub

    ''' <summary>
    ''' Walks the form's direct child controls. Each checked swCheckBox whose ZColumnName yields
    ''' points becomes one series, labelled with the checkbox text.
    ''' </summary>
    Private Sub GetVisitData(ByRef data As C1.Win.C1Chart.ChartData, ByVal VisitCount As Integer)
        Dim i As Integer
        Dim cds As New C1.Win.C1Chart.ChartDataSeries
        For Each ctrl As Control In Me.Controls
            Dim cb As Melralin.Solutions.swWindowControls.swCheckBox
            If TypeOf ctrl Is Melralin.Solutions.swWindowControls.swCheckBox Then
                cb = CType(ctrl, Melralin.Solutions.swWindowControls.swCheckBox)
                If cb.Checked Then
                    cds = New C1.Win.C1Chart.ChartDataSeries
                    Dim pts() As PointF
                    pts = GetVisitPoints(cb.ZColumnName, VisitCount)
                    If Not pts Is Nothing Then
                        data.SeriesList.Add(cds)
                        cds.PointData.CopyDataIn(pts)
                        cds.LineStyle.Thickness = 1
                        cds.FitType = C1.Win.C1Chart.FitTypeEnum.Line
                        cds.Label = cb.Text
                        cds.Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
                        ' i counts only the series actually added, so colors follow that order.
                        ' From the twelfth series on, no color is set here.
                        If i = 0 Then
                            cds.SymbolStyle.Color = Color.Blue
                        ElseIf i = 1 Then
                            cds.SymbolStyle.Color = Color.Red
                        ElseIf i = 2 Then
                            cds.SymbolStyle.Color = Color.Green
                        ElseIf i = 3 Then
                            cds.SymbolStyle.Color = Color.Yellow
                        ElseIf i = 4 Then
                            cds.SymbolStyle.Color = Color.Violet
                        ElseIf i = 5 Then
                            cds.SymbolStyle.Color = Color.RosyBrown
                        ElseIf i = 6 Then
                            cds.SymbolStyle.Color = Color.LightBlue
                        ElseIf i = 7 Then
                            cds.SymbolStyle.Color = Color.OrangeRed
                        ElseIf i = 8 Then
                            cds.SymbolStyle.Color = Color.SeaGreen
                        ElseIf i = 9 Then
                            cds.SymbolStyle.Color = Color.Goldenrod
                        ElseIf i = 10 Then
                            cds.SymbolStyle.Color = Color.Gray
                        End If
                        i += 1
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the case's visits inside the chosen date range, using the same date filters as
    ''' GetVisitPoints. For example, four matching visits set AxisX.Max to 4, so each point array
    ''' holds four entries with X values 1 to 4.
    ''' </summary>
    Private Sub GetXAxis(ByRef area As C1.Win.C1Chart.Area)
        Dim cnt As Integer
        cnt = 0
        Dim strQuery As String = "select visit_date from visits where patient_id = @patientId"
        strQuery &= " and case_id = @caseId"
        ' Both end dates are included, whatever the time of day. The dates are sent as date values.
        strQuery &= " and visit_date >= @fromDt and visit_date < @toDt"
        strQuery &= " order by visit_date"
        Dim rdr As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strQuery, _
            New SqlParameter("@patientId", gnCurrentPatientId), _
            New SqlParameter("@caseId", cmbCase.SelectedValue), _
            New SqlParameter("@fromDt", VisitDateParam(cmbFromDt.Text, 0)), _
            New SqlParameter("@toDt", VisitDateParam(cmbToDt.Text, 1)))
        While rdr.Read
            cnt += 1
        End While
        rdr.Close()
        area.AxisX.Max = cnt
    End Sub

    ''' <summary>
    ''' Turns a combo date text into the start of that day plus addDays. The To date is passed with
    ''' 1, which gives midnight of the following day as the exclusive upper bound. Unparsable text
    ''' gives DBNull, and a comparison with NULL matches no rows.
    ''' </summary>
    Private Function VisitDateParam(ByVal text As String, ByVal addDays As Integer) As Object
        Dim d As DateTime
        If DateTime.TryParse(text.Trim, d) Then Return d.Date.AddDays(addDays)
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Runs once from the constructor. Cases are listed with the highest case id first.
    ''' </summary>
    Private Sub LoadCases()
        Dim i As Integer
        i = 0
        list.Columns.Add(New DataColumn("Id", GetType(Integer)))
        list.Columns.Add(New DataColumn("Display", GetType(String)))
        Dim strQuery As String = "select a.case_id, b.description from cases a, case_type b where patient_id = @patientId"
        strQuery &= " and a.case_type_id = b.case_type_id order by case_id desc "
        Dim rdr As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strQuery, _
            New SqlParameter("@patientId", gnCurrentPatientId))
        Do While rdr.Read
            list.Rows.Add(list.NewRow)
            list.Rows(i).Item(0) = rdr.GetInt32(0)
            list.Rows(i).Item(1) = rdr.GetString(1)
            i += 1
        Loop
        rdr.Close()
        cmbCase.DataSource = list
        cmbCase.DisplayMember = "Display"
        cmbCase.ValueMember = "Id"
    End Sub

    Private Sub cmbCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCase.SelectedIndexChanged
        loadVisitCombo()
    End Sub

    ''' <summary>
    ''' Both date lists get the same visit dates as short date strings, which VisitDateParam later
    ''' parses back. From defaults to the earliest visit and To to the latest, so the full range is
    ''' shown. With no visits, neither combo has a selection.
    ''' </summary>
    Private Sub loadVisitCombo()
        Dim i As Integer = 0

        cmbFromDt.Items.Clear()
        cmbToDt.Items.Clear()

        Dim strQuery As String = "select visit_date, visit_id from visits where patient_id = @patientId and case_id = @caseId order by visit_date"

        Dim rdr As SqlDataReader = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, strQuery, _
            New SqlParameter("@patientId", gnCurrentPatientId), _
            New SqlParameter("@caseId", list.Rows(cmbCase.SelectedIndex).Item(0)))
        While rdr.Read
            cmbFromDt.Items.Add(rdr.GetDateTime(0).ToShortDateString)
            cmbToDt.Items.Add(rdr.GetDateTime(0).ToShortDateString)
        End While
        rdr.Close()
        If cmbFromDt.Items.Count > 0 Then
            cmbFromDt.SelectedIndex = 0
            cmbToDt.SelectedIndex = cmbToDt.Items.Count - 1
        End If
    End Sub

    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        ' Uses C1Chart2, the copy sized for printing, not the on-screen chart.
        RaiseEvent PrintGraph(C1Chart2.GetImage(System.Drawing.Imaging.ImageFormat.Gif))
    End Sub

    ''' <summary>
    ''' Returns one point per visit row, in visit date order, with X as the row number starting at
    ''' 1.
    ''' </summary>
    Private Function GetVisitPoints(ByVal column As String, ByVal VisitCount As Integer) As PointF()
        Dim ptIn As PointF
        Dim pts() As PointF = Array.CreateInstance(GetType(System.Drawing.PointF), VisitCount)
        Dim index As Integer
        Dim str As String
        Dim rs As SqlDataReader
        Dim SQL As String

        ' overall_pain is matched after lowercasing and trimming, but overall_health only exactly.
        ' Either one is read straight from that column of soap. Every other column name is looked
        ' up as a row of phys_exam_additional_details with that column_name, and its pain_level is
        ' read.
        If (column.ToLower.Trim = "overall_pain") Or (column = "overall_health") Then
            str = "select visit_date, " & column
            str &= " from visits a, soap b"
            str &= " where patient_id = " & gnCurrentPatientId.ToString
            str &= " and case_id = " & cmbCase.SelectedValue.ToString
            str &= " and visit_date >= @fromDt and visit_date < @toDt"
            ' The *= operator is the older SQL Server left outer join, so visits without a
            ' matching row still come back, with a NULL value.
            str &= " and a.visit_id *= b.visit_id "
            str &= " order by visit_date"
        Else
            str = "select visit_date, pain_level "
            str &= " from visits a, phys_exam_additional_details b"
            str &= " where patient_id = " & gnCurrentPatientId.ToString
            str &= " and case_id = " & cmbCase.SelectedValue.ToString
            str &= " and visit_date >= @fromDt and visit_date < @toDt"
            str &= " and a.visit_id *= b.visit_id "
            str &= " and b.column_name = '" & column & "'"
            str &= " order by visit_date"
        End If

        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, str, _
            New SqlParameter("@fromDt", VisitDateParam(cmbFromDt.Text, 0)), _
            New SqlParameter("@toDt", VisitDateParam(cmbToDt.Text, 1)))

        ' NULL and empty values become hole points, so the line skips that visit while later
        ' visits keep their positions. For example, values 4, NULL and 7 give (1,4), (2,hole) and
        ' (3,7).
        While rs.Read
            If Not rs.IsDBNull(1) Then
                If rs.GetValue(1).ToString <> "" Then
                    pts(index) = New System.Drawing.PointF(index + 1, CType(rs.GetValue(1), Single))
                Else
                    pts(index) = New System.Drawing.PointF(index + 1, hole_value)
                End If
            Else
                pts(index) = New System.Drawing.PointF(index + 1, hole_value)
            End If
            index += 1
        End While
        rs.Close()

        Return pts

    End Function

End Class
