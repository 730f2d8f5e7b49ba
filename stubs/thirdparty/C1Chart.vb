' Stand-in for ComponentOne's 2D chart control (C1.Win.C1Chart.C1Chart), with only the members the
' patient graphing form uses. It draws an XY line chart itself: header, axes with ticks and titles,
' one polyline per series (points equal to ChartData.Hole are gaps) and a legend. GetImage paints
' the same picture into a Bitmap. Save/LoadChartFromString and PropBag use the chart's XML layout
' (Chart2DPropBag), of which only series, hole, header, legend, axes and a few style settings are read.
Namespace C1.Win.C1Chart

    Public Enum BorderStyleEnum
        None
        Solid
        Raised
        Sunken
        Rect
    End Enum

    Public Enum TickLabelsEnum
        None
        NextToAxis
    End Enum

    Public Enum TickMarksEnum
        None
        Inside
        Outside
    End Enum

    Public Enum Chart2DTypeEnum
        ''' <summary>
        ''' Only XYPlot exists here, and every group is drawn as an XY line chart; the library's
        ''' enum also offers bar, pie, area and other chart types.
        ''' </summary>
        XYPlot
    End Enum

    Public Enum FitTypeEnum
        ''' <summary>
        ''' Only Line exists here, so series are always joined by straight segments; the library
        ''' also offers spline and Bézier fits.
        ''' </summary>
        Line
    End Enum

    Public Enum SeriesDisplayEnum
        Show
        Hide
    End Enum

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum = BorderStyleEnum.None
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Black
    End Class

    Public Class Style
        Public Property BackColor As Color = Color.Empty
        Public Property Font As Font
        Public ReadOnly Property Border As New Border
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Legend
        Inherits Title
        Public Sub New()
            Visible = False
        End Sub
    End Class

    Public Class Axis
        Public Property Text As String = ""
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property AutoMajor As Boolean = True
        Public Property AutoMinor As Boolean = True
        Public Property Min As Double
        Public Property Max As Double
        Public Property UnitMajor As Double
        Public Property TickLabels As TickLabelsEnum = TickLabelsEnum.NextToAxis
        Public Property TickMajor As TickMarksEnum = TickMarksEnum.Outside
    End Class

    Public Class PlotArea
        Public Property BackColor As Color = Color.Empty
    End Class

    Public Class Area
        Public ReadOnly Property Style As New Style
        Public ReadOnly Property PlotArea As New PlotArea
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public Property Visible As Boolean = True
    End Class

    Public Class ChartDataArray
        Friend Points As PointF() = New PointF() {}

        Public Sub CopyDataIn(ByVal data As PointF())
            Points = If(data Is Nothing, New PointF() {}, CType(data.Clone(), PointF()))
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return Points.Length
            End Get
        End Property
    End Class

    Public Class LineStyle
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Empty
    End Class

    Public Class SymbolStyle
        Public Property Color As Color = Color.Empty
        Public Property Size As Integer = 5
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property PointData As New ChartDataArray
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property SymbolStyle As New SymbolStyle
        Public Property FitType As FitTypeEnum = FitTypeEnum.Line
        Public Property Label As String = ""
        Public Property Display As SeriesDisplayEnum = SeriesDisplayEnum.Show
    End Class

    Public Class ChartDataSeriesCollection
        Inherits Collection(Of ChartDataSeries)
    End Class

    Public Class ChartData
        Public Property Hole As Double = CDbl(Single.MaxValue)
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection

        Friend Function IsHole(ByVal p As PointF) As Boolean
            Return CDbl(p.X) = Hole OrElse CDbl(p.Y) = Hole OrElse Single.IsNaN(p.X) OrElse Single.IsNaN(p.Y) _
                OrElse Single.IsInfinity(p.X) OrElse Single.IsInfinity(p.Y)
        End Function
    End Class

    Public Class ChartGroup
        Public Property ChartType As Chart2DTypeEnum = Chart2DTypeEnum.XYPlot
        Public ReadOnly Property ChartData As New ChartData
    End Class

    Public Class ChartGroupsCollection
        Private ReadOnly _groups As ChartGroup() = {New ChartGroup, New ChartGroup}

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChartGroup
            Get
                Return _groups(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _groups.Length
            End Get
        End Property
    End Class

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Shared ReadOnly Palette As Color() = {Color.DarkGoldenrod, Color.DarkGray, Color.DarkGreen, Color.DarkKhaki,
            Color.DarkMagenta, Color.DarkOliveGreen, Color.DarkOrange, Color.DarkOrchid, Color.DarkRed, Color.DarkCyan}

        Private _header As Title
        Private _legend As Legend
        Private _area As Area
        Private _groups As ChartGroupsCollection
        Private _style As Style

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Reset()
        End Sub

        Public ReadOnly Property Header As Title
            Get
                Return _header
            End Get
        End Property

        Public ReadOnly Property Legend As Legend
            Get
                Return _legend
            End Get
        End Property

        Public ReadOnly Property ChartArea As Area
            Get
                Return _area
            End Get
        End Property

        Public ReadOnly Property ChartGroups As ChartGroupsCollection
            Get
                Return _groups
            End Get
        End Property

        Public ReadOnly Property Style As Style
            Get
                Return _style
            End Get
        End Property

        ''' <summary>Designer settings; read and written as the same XML as SaveChartToString.</summary>
        Public Property PropBag As String
            Get
                Return SaveChartToString()
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then Return
                Try
                    LoadChartFromString(value)
                Catch ex As Exception When TypeOf ex Is Xml.XmlException OrElse TypeOf ex Is FormatException
                    Reset()
                End Try
            End Set
        End Property

        ''' <summary>Back to a blank chart: no series, no header text, hidden legend, automatic axes.</summary>
        Public Sub Reset()
            _header = New Title
            _legend = New Legend
            _area = New Area
            _groups = New ChartGroupsCollection
            _style = New Style
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Draw(e.Graphics, ClientRectangle)
        End Sub

        Public Function GetImage() As Image
            Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        ''' <summary>The chart picture encoded in the given format (the stream stays open, as Image.FromStream needs).</summary>
        Public Function GetImage(ByVal format As ImageFormat) As Image
            Using bmp As Image = GetImage()
                Dim ms As New MemoryStream()
                bmp.Save(ms, format)
                ms.Position = 0
                Return Image.FromStream(ms)
            End Using
        End Function

        ' ---- drawing ----

        Private Function FontOf(ByVal st As Style) As Font
            Return If(st.Font, Font)
        End Function

        Private Shared Sub DrawBox(ByVal g As Graphics, ByVal r As Rectangle, ByVal st As Style)
            If Not st.BackColor.IsEmpty Then
                Using b As New SolidBrush(st.BackColor)
                    g.FillRectangle(b, r)
                End Using
            End If
            Select Case st.Border.BorderStyle
                Case BorderStyleEnum.Raised
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised)
                Case BorderStyleEnum.Sunken
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Sunken)
                Case BorderStyleEnum.Solid, BorderStyleEnum.Rect
                    Using p As New Pen(st.Border.Color, Math.Max(1, st.Border.Thickness))
                        g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1)
                    End Using
            End Select
        End Sub

        Private Shared Function NiceStep(ByVal span As Double) As Double
            If span <= 0 Then Return 1
            Dim raw As Double = span / 5
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim n As Double = raw / mag
            Return mag * If(n <= 1, 1, If(n <= 2, 2, If(n <= 5, 5, 10)))
        End Function

        ''' <summary>Axis range and tick step from the axis settings, filling automatic parts from the data.</summary>
        Private Shared Sub AxisRange(ByVal ax As Axis, ByVal values As List(Of Double), ByRef mn As Double, ByRef mx As Double, ByRef unit As Double)
            Dim dMin As Double = If(values.Count > 0, values.Min(), 0)
            Dim dMax As Double = If(values.Count > 0, values.Max(), 1)
            mn = If(ax.AutoMin, dMin, ax.Min)
            mx = If(ax.AutoMax, dMax, ax.Max)
            If mx <= mn Then mx = mn + 1
            unit = If(ax.AutoMajor OrElse ax.UnitMajor <= 0, NiceStep(mx - mn), ax.UnitMajor)
            If (mx - mn) / unit > 200 Then unit = NiceStep(mx - mn)
            If ax.AutoMin Then mn = Math.Floor(mn / unit) * unit
            If ax.AutoMax Then mx = Math.Ceiling(mx / unit) * unit
            If mx <= mn Then mx = mn + unit
        End Sub

        Private Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            g.Clear(If(_style.BackColor.IsEmpty, BackColor, _style.BackColor))
            g.SmoothingMode = SmoothingMode.AntiAlias
            DrawBox(g, bounds, _style)
            Dim r As Rectangle = Rectangle.Inflate(bounds, -6, -6)
            Dim center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

            If _header.Visible AndAlso _header.Text <> "" Then
                Dim f As Font = FontOf(_header.Style)
                Dim sz As SizeF = g.MeasureString(_header.Text, f, r.Width)
                Dim hr As New Rectangle(r.X + (r.Width - CInt(sz.Width)) \ 2 - 5, r.Y, CInt(sz.Width) + 10, CInt(sz.Height) + 6)
                DrawBox(g, hr, _header.Style)
                g.DrawString(_header.Text, f, Brushes.Black, hr, center)
                r = Rectangle.FromLTRB(r.Left, hr.Bottom + 6, r.Right, r.Bottom)
            End If

            ' Visible series of every group, with the data they belong to and their colours.
            Dim shown As New List(Of Tuple(Of ChartDataSeries, ChartData, Color, Color))
            For gi As Integer = 0 To _groups.Count - 1
                Dim cd As ChartData = _groups(gi).ChartData
                For Each s As ChartDataSeries In cd.SeriesList
                    Dim lc As Color = If(s.LineStyle.Color.IsEmpty, Palette(shown.Count Mod Palette.Length), s.LineStyle.Color)
                    Dim sc As Color = If(s.SymbolStyle.Color.IsEmpty, lc, s.SymbolStyle.Color)
                    If s.Display = SeriesDisplayEnum.Show Then shown.Add(Tuple.Create(s, cd, lc, sc))
                Next
            Next

            If _legend.Visible Then
                Dim f As Font = FontOf(_legend.Style)
                Dim lineH As Integer = f.Height + 2
                Dim w As Integer = CInt(g.MeasureString(_legend.Text, f).Width)
                For Each t In shown
                    w = Math.Max(w, CInt(g.MeasureString(t.Item1.Label, f).Width) + 30)
                Next
                Dim rowsN As Integer = shown.Count + If(_legend.Text <> "", 1, 0)
                Dim lr As New Rectangle(r.Right - w - 10, r.Y + Math.Max(0, (r.Height - rowsN * lineH - 10) \ 2), w + 10, rowsN * lineH + 10)
                DrawBox(g, lr, _legend.Style)
                Dim y As Integer = lr.Y + 5
                If _legend.Text <> "" Then
                    g.DrawString(_legend.Text, f, Brushes.Black, lr.X + 5, y)
                    y += lineH
                End If
                For Each t In shown
                    Dim my As Integer = y + lineH \ 2
                    Using p As New Pen(t.Item3, Math.Max(1, t.Item1.LineStyle.Thickness)), b As New SolidBrush(t.Item4)
                        g.DrawLine(p, lr.X + 5, my, lr.X + 25, my)
                        g.FillRectangle(b, lr.X + 12, my - 3, 6, 6)
                    End Using
                    g.DrawString(t.Item1.Label, f, Brushes.Black, lr.X + 30, y)
                    y += lineH
                Next
                r = Rectangle.FromLTRB(r.Left, r.Top, lr.Left - 6, r.Bottom)
            End If

            If Not _area.Visible OrElse r.Width < 40 OrElse r.Height < 40 Then Return
            DrawBox(g, r, _area.Style)
            Dim af As Font = FontOf(_area.Style)

            Dim xs As New List(Of Double), ys As New List(Of Double)
            For Each t In shown
                For Each p As PointF In t.Item1.PointData.Points
                    If Not t.Item2.IsHole(p) Then xs.Add(p.X) : ys.Add(p.Y)
                Next
            Next
            Dim x0, x1, xu, y0, y1, yu As Double
            AxisRange(_area.AxisX, xs, x0, x1, xu)
            AxisRange(_area.AxisY, ys, y0, y1, yu)

            ' Plot rectangle: room for the Y labels and title on the left, X labels and title below.
            Dim yLabelW As Integer = 0
            For v As Double = y0 To y1 + yu / 1000 Step yu
                yLabelW = Math.Max(yLabelW, CInt(g.MeasureString(v.ToString("0.##", Inv), af).Width))
            Next
            Dim left As Integer = r.Left + 8 + yLabelW + If(_area.AxisY.Text <> "", af.Height + 4, 0)
            Dim bottom As Integer = r.Bottom - 8 - af.Height - If(_area.AxisX.Text <> "", af.Height + 4, 0)
            Dim plot As Rectangle = Rectangle.FromLTRB(left, r.Top + af.Height \ 2 + 8, r.Right - 15, bottom)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            If Not _area.PlotArea.BackColor.IsEmpty Then
                Using b As New SolidBrush(_area.PlotArea.BackColor)
                    g.FillRectangle(b, plot)
                End Using
            End If
            Dim px As Func(Of Double, Single) = Function(v) CSng(plot.Left + (v - x0) / (x1 - x0) * plot.Width)
            Dim py As Func(Of Double, Single) = Function(v) CSng(plot.Bottom - (v - y0) / (y1 - y0) * plot.Height)

            g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
            Dim tick As Integer = 4
            For v As Double = x0 To x1 + xu / 1000 Step xu
                Dim x As Single = px(v)
                If _area.AxisX.TickMajor <> TickMarksEnum.None Then
                    g.DrawLine(Pens.Black, x, plot.Bottom, x, plot.Bottom + If(_area.AxisX.TickMajor = TickMarksEnum.Outside, tick, -tick))
                End If
                If _area.AxisX.TickLabels <> TickLabelsEnum.None Then
                    Dim s As String = v.ToString("0.##", Inv)
                    g.DrawString(s, af, Brushes.Black, x - g.MeasureString(s, af).Width / 2, plot.Bottom + tick + 1)
                End If
            Next
            For v As Double = y0 To y1 + yu / 1000 Step yu
                Dim y As Single = py(v)
                If _area.AxisY.TickMajor <> TickMarksEnum.None Then
                    g.DrawLine(Pens.Black, plot.Left - If(_area.AxisY.TickMajor = TickMarksEnum.Outside, tick, -tick), y, plot.Left, y)
                End If
                If _area.AxisY.TickLabels <> TickLabelsEnum.None Then
                    Dim s As String = v.ToString("0.##", Inv)
                    Dim sz As SizeF = g.MeasureString(s, af)
                    g.DrawString(s, af, Brushes.Black, plot.Left - tick - 1 - sz.Width, y - sz.Height / 2)
                End If
            Next
            If _area.AxisX.Text <> "" Then
                g.DrawString(_area.AxisX.Text, af, Brushes.Black, New RectangleF(plot.Left, r.Bottom - 6 - af.Height - 2, plot.Width, af.Height + 2), center)
            End If
            If _area.AxisY.Text <> "" Then
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(r.Left + 6, (plot.Top + plot.Bottom) / 2.0F)
                g.RotateTransform(-90)
                g.DrawString(_area.AxisY.Text, af, Brushes.Black, New RectangleF(-plot.Height / 2.0F, 0, plot.Height, af.Height + 2), center)
                g.Restore(state)
            End If

            ' One polyline per series; a hole ends one run of points and starts the next.
            g.SetClip(Rectangle.Inflate(plot, 4, 4))
            For Each t In shown
                Dim s As ChartDataSeries = t.Item1
                Using p As New Pen(t.Item3, Math.Max(1, s.LineStyle.Thickness)), b As New SolidBrush(t.Item4)
                    Dim run As New List(Of PointF)
                    For Each pt As PointF In s.PointData.Points.Concat({New PointF(Single.NaN, Single.NaN)})
                        If t.Item2.IsHole(pt) Then
                            If run.Count > 1 Then g.DrawLines(p, run.ToArray())
                            run.Clear()
                        Else
                            Dim q As New PointF(px(pt.X), py(pt.Y))
                            run.Add(q)
                            Dim half As Single = s.SymbolStyle.Size / 2.0F
                            g.FillRectangle(b, q.X - half, q.Y - half, s.SymbolStyle.Size, s.SymbolStyle.Size)
                        End If
                    Next
                End Using
            Next
            g.ResetClip()
        End Sub

        ' ---- saving and loading ----

        Private Shared Function C2S(ByVal c As Color) As String
            Return If(c.IsEmpty, "", New ColorConverter().ConvertToInvariantString(c))
        End Function

        Private Shared Function S2C(ByVal s As String) As Color
            Return If(String.IsNullOrEmpty(s), Color.Empty, CType(New ColorConverter().ConvertFromInvariantString(s), Color))
        End Function

        Private Shared Function Nums(ByVal s As String) As Single()
            If String.IsNullOrEmpty(s) Then Return New Single() {}
            Return s.Split(";"c).Select(Function(v) Single.Parse(v, Inv)).ToArray()
        End Function

        Private Shared Function StyleAttrs(ByVal st As Style) As XAttribute()
            Dim f As String = If(st.Font Is Nothing, "", st.Font.Name & ";" & st.Font.SizeInPoints.ToString("R", Inv) & ";" & CInt(st.Font.Style))
            Return {New XAttribute("BackColor", C2S(st.BackColor)), New XAttribute("Font", f),
                    New XAttribute("Border", st.Border.BorderStyle.ToString()), New XAttribute("BorderThickness", st.Border.Thickness)}
        End Function

        Private Shared Sub LoadStyle(ByVal e As XElement, ByVal st As Style)
            If e Is Nothing Then Return
            If e.@BackColor IsNot Nothing Then st.BackColor = S2C(e.@BackColor)
            If Not String.IsNullOrEmpty(e.@Font) Then
                Dim f As String() = e.@Font.Split(";"c)
                st.Font = New Font(f(0), Single.Parse(f(1), Inv), CType(CInt(f(2)), FontStyle))
            End If
            If e.@Border IsNot Nothing Then st.Border.BorderStyle = CType([Enum].Parse(GetType(BorderStyleEnum), e.@Border), BorderStyleEnum)
            If e.@BorderThickness IsNot Nothing Then st.Border.Thickness = CInt(e.@BorderThickness)
        End Sub

        Private Shared Function TitleXml(ByVal name As String, ByVal t As Title) As XElement
            Return New XElement(name, New XAttribute("Visible", t.Visible), StyleAttrs(t.Style), <Text><%= t.Text %></Text>)
        End Function

        Private Shared Sub LoadTitle(ByVal e As XElement, ByVal t As Title)
            If e Is Nothing Then Return
            If e.@Visible IsNot Nothing Then t.Visible = Boolean.Parse(e.@Visible)
            t.Text = If(e.<Text>.Value, "")
            LoadStyle(e, t.Style)
        End Sub

        Private Shared Function AxisXml(ByVal a As Axis) As XElement
            Return <Axis AutoMax=<%= a.AutoMax %> AutoMin=<%= a.AutoMin %> AutoMajor=<%= a.AutoMajor %> AutoMinor=<%= a.AutoMinor %>
                       Min=<%= a.Min.ToString("R", Inv) %> Max=<%= a.Max.ToString("R", Inv) %> UnitMajor=<%= a.UnitMajor.ToString("R", Inv) %>
                       TickLabels=<%= a.TickLabels.ToString() %> TickMajor=<%= a.TickMajor.ToString() %>><Text><%= a.Text %></Text></Axis>
        End Function

        Private Shared Sub LoadAxis(ByVal e As XElement, ByVal a As Axis)
            If e.@AutoMax IsNot Nothing Then a.AutoMax = Boolean.Parse(e.@AutoMax)
            If e.@AutoMin IsNot Nothing Then a.AutoMin = Boolean.Parse(e.@AutoMin)
            If e.@AutoMajor IsNot Nothing Then a.AutoMajor = Boolean.Parse(e.@AutoMajor)
            If e.@AutoMinor IsNot Nothing Then a.AutoMinor = Boolean.Parse(e.@AutoMinor)
            If e.@Min IsNot Nothing Then a.Min = Double.Parse(e.@Min, Inv)
            If e.@Max IsNot Nothing Then a.Max = Double.Parse(e.@Max, Inv)
            If e.@UnitMajor IsNot Nothing Then a.UnitMajor = Double.Parse(e.@UnitMajor, Inv)
            If e.@TickLabels IsNot Nothing Then a.TickLabels = CType([Enum].Parse(GetType(TickLabelsEnum), e.@TickLabels), TickLabelsEnum)
            If e.@TickMajor IsNot Nothing Then a.TickMajor = CType([Enum].Parse(GetType(TickMarksEnum), e.@TickMajor), TickMarksEnum)
            a.Text = If(e.<Text>.Value, "")
        End Sub

        Private Shared Function SeriesXml(ByVal s As ChartDataSeries) As XElement
            Dim pts As PointF() = s.PointData.Points
            Return <DataSeriesSerializer Display=<%= s.Display.ToString() %>>
                       <LineStyle Thickness=<%= s.LineStyle.Thickness %> Color=<%= C2S(s.LineStyle.Color) %>/>
                       <X><%= String.Join(";", pts.Select(Function(p) p.X.ToString("R", Inv))) %></X>
                       <SeriesLabel><%= s.Label %></SeriesLabel>
                       <Y><%= String.Join(";", pts.Select(Function(p) p.Y.ToString("R", Inv))) %></Y>
                       <SymbolStyle Color=<%= C2S(s.SymbolStyle.Color) %> Size=<%= s.SymbolStyle.Size %>/>
                   </DataSeriesSerializer>
        End Function

        Private Shared Function LoadSeries(ByVal e As XElement) As ChartDataSeries
            Dim s As New ChartDataSeries With {.Label = If(e.<SeriesLabel>.Value, "")}
            Dim xs As Single() = Nums(e.<X>.Value), ys As Single() = Nums(e.<Y>.Value)
            s.PointData.CopyDataIn(Enumerable.Range(0, Math.Min(xs.Length, ys.Length)).Select(Function(i) New PointF(xs(i), ys(i))).ToArray())
            If e.@Display = "Hide" Then s.Display = SeriesDisplayEnum.Hide
            Dim ls As XElement = e.<LineStyle>.FirstOrDefault()
            If ls IsNot Nothing Then
                If ls.@Thickness IsNot Nothing Then s.LineStyle.Thickness = CInt(ls.@Thickness)
                s.LineStyle.Color = S2C(ls.@Color)
            End If
            Dim ss As XElement = e.<SymbolStyle>.FirstOrDefault()
            If ss IsNot Nothing Then
                s.SymbolStyle.Color = S2C(ss.@Color)
                If ss.@Size IsNot Nothing Then s.SymbolStyle.Size = CInt(ss.@Size)
            End If
            Return s
        End Function

        Public Function SaveChartToString() As String
            Dim root As XElement =
                <Chart2DPropBag>
                    <ChartGroupsCollection>
                        <%= From i In Enumerable.Range(0, _groups.Count) Let grp = _groups(i) Select
                            <ChartGroup><ChartType><%= grp.ChartType.ToString() %></ChartType>
                                <DataSerializer Hole=<%= grp.ChartData.Hole.ToString("R", Inv) %>>
                                    <DataSeriesCollection><%= From s In grp.ChartData.SeriesList Select SeriesXml(s) %></DataSeriesCollection>
                                </DataSerializer>
                            </ChartGroup> %>
                    </ChartGroupsCollection>
                    <%= TitleXml("Header", _header) %>
                    <Axes><%= AxisXml(_area.AxisX) %><%= AxisXml(_area.AxisY) %></Axes>
                    <%= TitleXml("Legend", _legend) %>
                    <ChartArea Visible=<%= _area.Visible %> PlotBackColor=<%= C2S(_area.PlotArea.BackColor) %>><%= StyleAttrs(_area.Style) %></ChartArea>
                </Chart2DPropBag>
            root.Add(StyleAttrs(_style))
            Return root.ToString(SaveOptions.DisableFormatting)
        End Function

        ''' <summary>Replaces this chart's settings and data with those of a saved chart (or a designer PropBag).</summary>
        Public Sub LoadChartFromString(ByVal chart As String)
            Dim root As XElement = XElement.Parse(chart)
            Reset()
            Dim gi As Integer = 0
            For Each ge As XElement In root.<ChartGroupsCollection>.<ChartGroup>
                If gi >= _groups.Count Then Exit For
                Dim cd As ChartData = _groups(gi).ChartData
                gi += 1
                Dim ds As XElement = ge.<DataSerializer>.FirstOrDefault()
                If ds Is Nothing Then Continue For
                If ds.@Hole IsNot Nothing Then cd.Hole = Double.Parse(ds.@Hole, Inv)
                For Each se As XElement In ds.<DataSeriesCollection>.<DataSeriesSerializer>
                    cd.SeriesList.Add(LoadSeries(se))
                Next
            Next
            LoadTitle(root.<Header>.FirstOrDefault(), _header)
            LoadTitle(root.<Legend>.FirstOrDefault(), _legend)
            ' Axes are taken by position, the first as X and the second as Y; a third Axis
            ' element, which the library's layout writes for AxisY2, is not read.
            Dim axes As List(Of XElement) = root.<Axes>.<Axis>.ToList()
            If axes.Count > 0 Then LoadAxis(axes(0), _area.AxisX)
            If axes.Count > 1 Then LoadAxis(axes(1), _area.AxisY)
            Dim ca As XElement = root.<ChartArea>.FirstOrDefault()
            If ca IsNot Nothing Then
                If ca.@Visible IsNot Nothing Then _area.Visible = Boolean.Parse(ca.@Visible)
                _area.PlotArea.BackColor = S2C(ca.@PlotBackColor)
                LoadStyle(ca, _area.Style)
            End If
            LoadStyle(root, _style)
            Invalidate()
        End Sub
    End Class
End Namespace
