' Lets a user pick one of the current patient's cases and a visit date range, then plots one line
' of 0–10 scores per checked checkbox across the visits in that range. Loading the cases fills the
' case combo, and a change of case refills the from and to date lists. The graph button counts the
' visits in range to size the X axis. Each checked checkbox's ZColumnName then picks which stored
' value is read for each visit, and missing values share one sentinel that the chart treats as a
' hole. The finished chart is copied into a second chart sized for printing, and the print button
' raises an event carrying a GIF of that copy.
Option Explicit On 

Imports System.Data.SqlClient
Imports Melralin.Solutions.[Class].dbhelper
Imports Melralin.Solutions.Globals.swglobals
Imports System.Drawing.Imaging

Public Class frmPatientGraphing

    ''' <summary>
    ''' Sentinel Y value for a visit with no score. GenerateGraph sets it as the chart data's Hole,
    ''' so such a point leaves a gap in the line instead of being drawn.
    ''' </summary>
    Dim hole_value As Single = Single.MaxValue
    ''' <summary>
    ''' Case ids and descriptions bound to cmbCase. loadVisitCombo reads the id from the row at the
    ''' combo's selected position, so the rows must stay in the order they were loaded.
    ''' </summary>
    Dim list As New DataTable()
    ''' <summary>
    ''' Width given to the print copy on every graph.
    ''' </summary>
    Dim print_width As Integer

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Taken right after InitializeComponent, so it is based on the designer width, before any
        ' runtime resize of the print chart.
        print_width = C1Chart2.Width + 50

        ' Make chart blank
        C1Chart1.Reset()
        ' Binding the case list can raise SelectedIndexChanged, which fills the date combos before
        ' the user ever clicks Graph.
        LoadCases()

        C1Chart1.ChartArea.Style.BackColor = Color.White
        C1Chart2.ChartArea.Style.BackColor = Color.White
        C1Chart1.BackColor = Color.White
        C1Chart1.Style.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Nothing is drawn unless one of the three subjective checkboxes is checked and a case is
    ''' selected. The first checked box in the order headache, overall health, overall pain picks
    ''' the header.
    ''' </summary>
    Private Sub pbGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGraph.Click
        Dim Header As String
        Dim Yaxis As String
        Yaxis = "Level"
        If cbHeadache.Checked Then
            Header = "Subjective Headache"
        ElseIf cbOverallHealth.Checked Then
            Header = "Subjective Overall Health"
        ElseIf cbOverallPain.Checked Then
            Header = "Subjective Overall Pain"
        Else
            Exit Sub
        End If
        If cmbCase.SelectedValue Is Nothing Then Exit Sub
        GenerateGraph(Header, Yaxis)
    End Sub

    ''' <summary>
    ''' Rebuilds the on-screen chart from scratch and then mirrors it into C1Chart2.
    ''' </summary>
    Private Sub GenerateGraph(ByVal Header As String, ByVal Yaxis As String)
        Dim area As C1.Win.C1Chart.Area
        Dim data As C1.Win.C1Chart.ChartData
        Dim group As C1.Win.C1Chart.ChartGroup
        Dim chartbuddy As C1.Win.C1Chart.ChartGroup
        With C1Chart1

            ' Reset the chart
            .Reset()
            C1Chart2.Reset()

            .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Rect

            ' Header properties
            With .Header
                .Text = "Patient Subjective Responses" & ControlChars.Lf & "From " & cmbFromDt.Text.Trim & " To " & cmbToDt.Text.Trim
                .Style.Font = New Font("Arial", 14, FontStyle.Bold)
                .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Rect
                .Visible = True
            End With

            ' Legend properties
            With .Legend
                .Text = "Legend"
                .Style.Font = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
                .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Raised
                .Style.Border.Thickness = 1
                .Visible = True
            End With

            ' Area properties
            area = .ChartArea
            With area
                .Style.Font = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
                .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Rect

                .PlotArea.BackColor = Color.White

                ' Set axis appearance
                .AxisX.Text = "Visits"
                ' Automatic scaling is turned off so the axis shows exactly one tick per visit
                ' instead of a range the chart chooses itself.
                .AxisX.AutoMax = False
                .AxisX.AutoMin = False
                .AxisX.AutoMajor = False
                .AxisX.AutoMinor = False
                ' Set axis values
                Call GetXAxis(area)
                .AxisX.Min = 1
                .AxisX.UnitMajor = 1
                .AxisX.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside

                .AxisY.Text = Yaxis
                .AxisY.AutoMax = False
                .AxisY.AutoMin = False
                .AxisY.AutoMajor = False
                .AxisY.AutoMinor = False
                ' The Y range is fixed at 0 to 10 with whole-number ticks, so every series shares
                ' the same scale.
                .AxisY.Min = 0
                .AxisY.Max = 10
                .AxisY.UnitMajor = 1
                .AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                .Visible = True
            End With

            ' Chart group properties
            group = .ChartGroups(0)
            ' The second chart group is fetched but not configured here. All series go into the
            ' first group.
            chartbuddy = .ChartGroups(1)
            group.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            data = group.ChartData
            data.Hole = hole_value


            ' Must run after GetXAxis, because the visit count passed here is the axis maximum
            ' that GetXAxis just set.
            Call GetVisitData(data, CInt(area.AxisX.Max))

            C1Chart1.ChartArea.Style.BackColor = Color.White
            C1Chart2.ChartArea.Style.BackColor = Color.White
            C1Chart1.BackColor = Color.White
            C1Chart1.Style.BackColor = Color.White

            ' C1Chart2 is the hidden print copy. Its width is 50 more than the design width,
            ' the same on every graph.
            C1Chart2.Height = 550
            C1Chart2.Width = print_width
        End With

        ' Serialising the finished chart and loading it into C1Chart2 makes the print copy
        ' identical in content while keeping its own size.
        C1Chart2.LoadChartFromString(C1Chart1.SaveChartToString)

    End Sub

    ''' <summary>
    ''' Walks every swCheckBox directly on the form, and builds one series for each checked box from
    ''' that box's ZColumnName.
    ''' </summary>
    Private Sub GetVisitData(ByRef data As C1.Win.C1Chart.ChartData, ByVal VisitCount As Integer)
        Dim index As Integer
        Dim ctrl As Control
        Dim chk As melralin.solutions.swWindowControls.swCheckBox
        Dim pt() As PointF
        Dim series As New C1.Win.C1Chart.ChartDataSeries

        For Each ctrl In Me.Controls
            If TypeOf ctrl Is melralin.solutions.swWindowControls.swCheckBox Then
                chk = ctrl
                If chk.Checked Then
                    series = New C1.Win.C1Chart.ChartDataSeries
                    pt = GetVisitPoints(chk.ZColumnName, VisitCount)
                    If pt IsNot Nothing Then
                        data.SeriesList.Add(series)
                        series.PointData.CopyDataIn(pt)
                        series.LineStyle.Thickness = 1
                        series.FitType = C1.Win.C1Chart.FitTypeEnum.Line
                        series.Label = chk.Text
                        series.Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
                        ' index counts only the series actually added, not the checkboxes. The
                        ' first eleven series get fixed colours, and a twelfth or later series
                        ' keeps the chart's default symbol colour.
                        If index = 0 Then
                            series.SymbolStyle.Color = Color.Blue
                        ElseIf index = 1 Then
                            series.SymbolStyle.Color = Color.Red
                        ElseIf index = 2 Then
                            series.SymbolStyle.Color = Color.Green
                        ElseIf index = 3 Then
                            series.SymbolStyle.Color = Color.Yellow
                        ElseIf index = 4 Then
                            series.SymbolStyle.Color = Color.Violet
                        ElseIf index = 5 Then
                            series.SymbolStyle.Color = Color.RosyBrown
                        ElseIf index = 6 Then
                            series.SymbolStyle.Color = Color.LightBlue
                        ElseIf index = 7 Then
                            series.SymbolStyle.Color = Color.OrangeRed
                        ElseIf index = 8 Then
                            series.SymbolStyle.Color = Color.SeaGreen
                        ElseIf index = 9 Then
                            series.SymbolStyle.Color = Color.Goldenrod
                        ElseIf index = 10 Then
                            series.SymbolStyle.Color = Color.Gray
                        End If
                        index += 1
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns one point per visit, with X = visit position starting at 1 and Y = the stored score.
    ''' For example, if the third row's value is null or blank, the point is (3, hole_value) and the
    ''' line breaks there.
    ''' </summary>
    Private Function GetVisitPoints(ByVal column As String, ByVal VisitCount As Integer) As PointF()
        Dim ptIn As PointF
        ' The array length comes from the visit count found by GetXAxis. Slots that no row fills
        ' stay at the PointF default of (0,0).
        Dim pts() As PointF = Array.CreateInstance(GetType(System.Drawing.PointF), VisitCount)
        Dim index As Integer
        Dim str As String
        Dim rs As SqlDataReader
        Dim SQL As String

        ' overall_pain and overall_health are read as columns of the soap table. Any other name is
        ' treated as a column_name row in the exam-detail table, whose pain_level is read.
        If (column.ToLower.Trim = "overall_pain") Or (column = "overall_health") Then
            str = "select visit_date, " & column
            str &= " from visits a, soap b"
            str &= " where patient_id = " & gnCurrentPatientId.ToString
            str &= " and case_id = " & cmbCase.SelectedValue.ToString
            str &= " and visit_date between '" & cmbFromDt.Text.Trim.Replace("'", "''") & "' and '" & cmbToDt.Text.Trim.Replace("'", "''") & "'"
            ' Old SQL Server outer-join syntax keeps every visit in range even when it has no
            ' matching row, so each visit still yields a row and the row count follows the visit
            ' count.
            str &= " and a.visit_id *= b.visit_id "
            str &= " order by visit_date"
        Else
            str = "select visit_date, pain_level "
            str &= " from visits a, phys_exam_additional_details b"
            str &= " where patient_id = " & gnCurrentPatientId.ToString
            str &= " and case_id = " & cmbCase.SelectedValue.ToString
            str &= " and visit_date between '" & cmbFromDt.Text.Trim.Replace("'", "''") & "' and '" & cmbToDt.Text.Trim.Replace("'", "''") & "'"
            str &= " and a.visit_id *= b.visit_id "
            str &= " and b.column_name = '" & column & "'"
            str &= " order by visit_date"
        End If

        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, str)

        While rs.Read
            If Not rs.IsDBNull(1) Then
                If rs.GetValue(1).ToString <> "" Then
                    ' CType converts the non-blank value to Single. A stored value that cannot
                    ' convert raises an error here.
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

    ''' <summary>
    ''' Uses the same patient, case and date filter as GetVisitPoints, so the count here sets both
    ''' the axis length and the size of each point array.
    ''' </summary>
    Private Sub GetXAxis(ByRef area As C1.Win.C1Chart.Area)
        Dim index As Integer
        Dim SQL As String
        Dim rs As SqlDataReader
        Dim str As String

        SQL = "select visit_date from visits where patient_id = " & gnCurrentPatientId.ToString
        SQL &= " and case_id = " & cmbCase.SelectedValue.ToString
        SQL &= " and visit_date between '" & cmbFromDt.Text.Trim.Replace("'", "''") & "' and '" & cmbToDt.Text.Trim.Replace("'", "''") & "'"
        SQL &= " order by visit_date"
        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQL)
        While rs.Read
            index += 1
        End While
        rs.Close()

        ' With no visits in range this is 0, which leaves the X axis maximum below its minimum of
        ' 1.
        area.AxisX.Max = index

    End Sub

    Private Sub LoadCases()
        Dim index As Integer = 0
        list.Columns.Add(New DataColumn("Id", GetType(Integer)))
        list.Columns.Add(New DataColumn("Display", GetType(String)))

        Dim ua() As String
        Dim SQL As String
        Dim rs As SqlDataReader

        ' Only cases of the current patient are loaded, newest case id first.
        SQL = "select a.case_id, b.description from cases a, case_type b where patient_id = " & gnCurrentPatientId.ToString
        SQL &= " and a.case_type_id = b.case_type_id order by case_id desc "
        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQL)

        While rs.Read
            ' Each new row is appended and then filled by position, so index must advance in step
            ' with the rows.
            list.Rows.Add(list.NewRow)
            list.Rows(index)(0) = rs.GetInt32(0)
            list.Rows(index)(1) = rs.GetString(1)
            index += 1
        End While
        rs.Close()

        Me.cmbCase.DataSource = list
        Me.cmbCase.DisplayMember = "Display"
        Me.cmbCase.ValueMember = "Id"

    End Sub

    Private Sub cmbCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCase.SelectedIndexChanged
        Call loadVisitCombo()
    End Sub

    Private Sub loadVisitCombo()
        Dim rs As SqlDataReader
        Dim SQL As String
        Dim index As Integer = 0

        With cmbFromDt
            .Items.Clear()
        End With
        With cmbToDt
            .Items.Clear()
        End With

        SQL = "select visit_date, visit_id from visits where patient_id = " & gnCurrentPatientId.ToString
        ' The case id comes from the DataTable row at the selected index rather than from
        ' SelectedValue. This relies on the combo listing cases in table order.
        SQL &= " and case_id = " & list.Rows(Me.cmbCase.SelectedIndex)(0).ToString
        SQL &= " order by visit_date"
        rs = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, SQL)

        While rs.Read
            ' Both lists receive the same dates in ascending order, formatted as short dates.
            ' Those strings are later put into the graph queries as the between bounds.
            cmbFromDt.Items.Add(rs.GetDateTime(0).ToShortDateString)
            cmbToDt.Items.Add(rs.GetDateTime(0).ToShortDateString)
        End While
        rs.Close()

        ' Defaults the range to cover every visit of the case, from the earliest date to the
        ' latest. With no visits, both combos stay empty.
        If cmbFromDt.Items.Count > 0 Then
            cmbFromDt.SelectedIndex = 0
            cmbToDt.SelectedIndex = cmbToDt.Items.Count - 1
        End If

    End Sub

    ''' <summary>
    ''' Lets the host form print the graph. It receives a rendered image of the print copy, not the
    ''' live chart.
    ''' </summary>
    Public Event PrintGraph(ByVal img As Image)

    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        ' Renders C1Chart2 rather than the on-screen chart, so the image uses the print height of
        ' 550 and the print width.
        RaiseEvent PrintGraph(C1Chart2.GetImage(ImageFormat.Gif))
    End Sub
End Class
