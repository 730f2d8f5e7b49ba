<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatientGraphing
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SwLabel1 = New melralin.solutions.swWindowControls.swLabel
        Me.cbOverallPain = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbOverallHealth = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbHeadache = New melralin.solutions.swWindowControls.swCheckBox
        Me.C1Chart1 = New C1.Win.C1Chart.C1Chart
        Me.pbGraph = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.cmbCase = New melralin.solutions.swWindowControls.swComboBox
        Me.SwLabel2 = New melralin.solutions.swWindowControls.swLabel
        Me.SwLabel3 = New melralin.solutions.swWindowControls.swLabel
        Me.cmbFromDt = New melralin.solutions.swWindowControls.swComboBox
        Me.SwLabel4 = New melralin.solutions.swWindowControls.swLabel
        Me.cmbToDt = New melralin.solutions.swWindowControls.swComboBox
        Me.SwCheckBox1 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox2 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox3 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox4 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox5 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox6 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox7 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox8 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox9 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox10 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox11 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox12 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox13 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox14 = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwCheckBox15 = New melralin.solutions.swWindowControls.swCheckBox
        Me.pbPrint = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.C1Chart2 = New C1.Win.C1Chart.C1Chart
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrint)
        Me.pnlStandard.Controls.Add(Me.pbGraph)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(80, 560)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbGraph, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Name = "swButtonClose"
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(80, 40)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(64, 23)
        Me.SwLabel1.TabIndex = 1
        Me.SwLabel1.Text = "Options:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbOverallPain
        '
        Me.cbOverallPain.BackColor = System.Drawing.Color.Transparent
        Me.cbOverallPain.Location = New System.Drawing.Point(144, 40)
        Me.cbOverallPain.Name = "cbOverallPain"
        Me.cbOverallPain.Size = New System.Drawing.Size(112, 24)
        Me.cbOverallPain.TabIndex = 2
        Me.cbOverallPain.Text = "Overall Pain"
        Me.cbOverallPain.ZColumnName = "overall_pain"
        Me.cbOverallPain.ZControlId = 0
        Me.cbOverallPain.ZDatabaseValue = Nothing
        Me.cbOverallPain.ZIsKey = False
        Me.cbOverallPain.ZSaveValue = Nothing
        Me.cbOverallPain.ZTableName = Nothing
        '
        'cbOverallHealth
        '
        Me.cbOverallHealth.BackColor = System.Drawing.Color.Transparent
        Me.cbOverallHealth.Location = New System.Drawing.Point(280, 40)
        Me.cbOverallHealth.Name = "cbOverallHealth"
        Me.cbOverallHealth.Size = New System.Drawing.Size(128, 24)
        Me.cbOverallHealth.TabIndex = 3
        Me.cbOverallHealth.Text = "Overall Health"
        Me.cbOverallHealth.ZColumnName = "overall_health"
        Me.cbOverallHealth.ZControlId = 0
        Me.cbOverallHealth.ZDatabaseValue = Nothing
        Me.cbOverallHealth.ZIsKey = False
        Me.cbOverallHealth.ZSaveValue = Nothing
        Me.cbOverallHealth.ZTableName = Nothing
        '
        'cbHeadache
        '
        Me.cbHeadache.BackColor = System.Drawing.Color.Transparent
        Me.cbHeadache.Location = New System.Drawing.Point(96, 64)
        Me.cbHeadache.Name = "cbHeadache"
        Me.cbHeadache.TabIndex = 4
        Me.cbHeadache.Text = "Headache"
        Me.cbHeadache.ZColumnName = "headache"
        Me.cbHeadache.ZControlId = 0
        Me.cbHeadache.ZDatabaseValue = Nothing
        Me.cbHeadache.ZIsKey = False
        Me.cbHeadache.ZSaveValue = Nothing
        Me.cbHeadache.ZTableName = Nothing
        '
        'C1Chart1
        '
        Me.C1Chart1.BackColor = System.Drawing.Color.White
        Me.C1Chart1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1Chart1.Location = New System.Drawing.Point(96, 184)
        Me.C1Chart1.Name = "C1Chart1"
        Me.C1Chart1.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""""><ChartArea /><StyleCollection><N" & _
            "amedStyle><ParentName>Area</ParentName><StyleData>Border=None,Control,1;</StyleD" & _
            "ata><Name>PlotArea</Name></NamedStyle><NamedStyle><ParentName>Legend.default</Pa" & _
            "rentName><StyleData /><Name>Legend</Name></NamedStyle><NamedStyle><ParentName>Co" & _
            "ntrol</ParentName><StyleData>Border=None,Control,1;</StyleData><Name>Footer</Nam" & _
            "e></NamedStyle><NamedStyle><ParentName>Area.default</ParentName><StyleData /><Na" & _
            "me>Area</Name></NamedStyle><NamedStyle><ParentName>Control.default</ParentName><" & _
            "StyleData>BackColor=White;Font=Microsoft Sans Serif, 11.25pt;</StyleData><Name>C" & _
            "ontrol</Name></NamedStyle><NamedStyle><ParentName>Area</ParentName><StyleData>Ro" & _
            "tation=Rotate0;Border=None,Control,1;AlignHorz=Center;BackColor=Transparent;Opaq" & _
            "ue=False;AlignVert=Bottom;</StyleData><Name>AxisX</Name></NamedStyle><NamedStyle" & _
            "><ParentName>Area</ParentName><StyleData>Rotation=Rotate270;Border=None,Control," & _
            "1;AlignHorz=Near;BackColor=Transparent;Opaque=False;AlignVert=Center;</StyleData>" & _
            "<Name>AxisY</Name></NamedStyle><NamedStyle><ParentName>LabelStyleDefault.default" & _
            "</ParentName><StyleData /><Name>LabelStyleDefault</Name></NamedStyle><NamedStyle" & _
            "><ParentName>Control</ParentName><StyleData>Border=None,Control,1;Wrap=False;Ali" & _
            "gnVert=Top;</StyleData><Name>Legend.default</Name></NamedStyle><NamedStyle><Pare" & _
            "ntName>Control</ParentName><StyleData>Border=None,Control,1;BackColor=Transparen" & _
            "t;</StyleData><Name>LabelStyleDefault.default</Name></NamedStyle><NamedStyle><Pa" & _
            "rentName>Control</ParentName><StyleData>Border=None,Control,1;</StyleData><Name>" & _
            "Header</Name></NamedStyle><NamedStyle><ParentName /><StyleData>ForeColor=Control" & _
            "Text;Border=None,Control,1;BackColor=Control;</StyleData><Name>Control.default</" & _
            "Name></NamedStyle><NamedStyle><ParentName>Area</ParentName><StyleData>Rotation=R" & _
            "otate90;Border=None,Transparent,1;AlignHorz=Far;BackColor=Transparent;AlignVert=" & _
            "Center;</StyleData><Name>AxisY2</Name></NamedStyle><NamedStyle><ParentName>Contr" & _
            "ol</ParentName><StyleData>Border=None,Control,1;AlignVert=Top;</StyleData><Name>" & _
            "Area.default</Name></NamedStyle></StyleCollection><ChartGroupsCollection><ChartG" & _
            "roup><ChartType>XYPlot</ChartType><Bar>ClusterOverlap=0,ClusterWidth=50</Bar><Sh" & _
            "owOutline>True</ShowOutline><Bubble>EncodingMethod=Diameter,MaximumSize=20,Minim" & _
            "umSize=5</Bubble><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar><Sta" & _
            "cked>False</Stacked><Radar>Degrees=True,Filled=False,Start=0</Radar><HiLoData>Fi" & _
            "llFalling=True,FillTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True<" & _
            "/HiLoData><Name>Group1</Name><Pie>OtherOffset=0,Start=0</Pie><Visible>True</Visi" & _
            "ble><DataSerializer Hole=""3.4028234663852886E+38"" DefaultSet=""True""><DataSerie" & _
            "sCollection><DataSeriesSerializer><LineStyle Thickness=""1"" Color=""DarkGoldenrod" & _
            """ Pattern=""Solid"" /><X>1;2;3;4;5</X><SeriesLabel>series 0</SeriesLabel><DataTyp" & _
            "es>Single;Single;Double;Double;Double</DataTypes><Y1 /><Y2 /><Y3 /><Y>20;22;19;2" & _
            "4;25</Y><SymbolStyle Color=""Coral"" Shape=""Box"" /></DataSeriesSerializer><DataS" & _
            "eriesSerializer><LineStyle Thickness=""1"" Color=""DarkGray"" Pattern=""Solid"" /><" & _
            "X>1;2;3;4;5</X><SeriesLabel>series 1</SeriesLabel><DataTypes>Single;Single;Doubl" & _
            "e;Double;Double</DataTypes><Y1 /><Y2 /><Y3 /><Y>8;12;10;12;15</Y><SymbolStyle Col" & _
            "or=""CornflowerBlue"" Shape=""Dot"" /></DataSeriesSerializer><DataSeriesSerializer" & _
            "><LineStyle Thickness=""1"" Color=""DarkGreen"" Pattern=""Solid"" /><X>1;2;3;4;5</X" & _
            "><SeriesLabel>series 2</SeriesLabel><DataTypes>Single;Single;Double;Double;Doubl" & _
            "e</DataTypes><Y1 /><Y2 /><Y3 /><Y>10;16;17;15;23</Y><SymbolStyle Color=""Cornsilk" & _
            """ Shape=""Tri"" /></DataSeriesSerializer><DataSeriesSerializer><LineStyle Thickne" & _
            "ss=""1"" Color=""DarkKhaki"" Pattern=""Solid"" /><X>1;2;3;4;5</X><SeriesLabel>series" & _
            " 3</SeriesLabel><DataTypes>Single;Single;Double;Double;Double</DataTypes><Y1 /><" & _
            "Y2 /><Y3 /><Y>16;19;15;22;18</Y><SymbolStyle Color=""Crimson"" Shape=""Diamond"" />" & _
            "</DataSeriesSerializer></DataSeriesCollection></DataSerializer></ChartGroup><Char" & _
            "tGroup><ChartType>XYPlot</ChartType><Bar>ClusterOverlap=0,ClusterWidth=50</Bar><S" & _
            "howOutline>True</ShowOutline><Bubble>EncodingMethod=Diameter,MaximumSize=20,Mini" & _
            "mumSize=5</Bubble><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar><St" & _
            "acked>False</Stacked><Radar>Degrees=True,Filled=False,Start=0</Radar><HiLoData>F" & _
            "illFalling=True,FillTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True" & _
            "</HiLoData><Name>Group2</Name><Pie>OtherOffset=0,Start=0</Pie><Visible>True</Vis" & _
            "ible><DataSerializer Hole=""3.4028234663852886E+38"" /></ChartGroup></ChartGroupsC" & _
            "ollection><Header Compass=""North""><Text /></Header><Axes><Axis AutoMax=""True"" " & _
            "AutoMin=""True"" Compass=""South"" _onTop=""0"" Min=""1"" UnitMajor=""1"" Max=""5"" Unit" & _
            "Minor=""0.5"" AutoMajor=""True"" AutoMinor=""True""><GridMajor AutoSpace=""True"" Th" & _
            "ickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" T" & _
            "hickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><Text /></Axis><Axis AutoMax=" & _
            """True"" AutoMin=""True"" Compass=""West"" _onTop=""0"" Min=""6"" UnitMajor=""5"" Max=""" & _
            "25"" UnitMinor=""2.5"" AutoMajor=""True"" AutoMinor=""True""><GridMajor AutoSpace=""T" & _
            "rue"" Thickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""T" & _
            "rue"" Thickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><Text /></Axis><Axis Au" & _
            "toMax=""True"" AutoMin=""True"" Compass=""East"" _onTop=""0"" Min=""0"" UnitMajor=""0"" " & _
            "Max=""0"" UnitMinor=""0"" AutoMajor=""True"" AutoMinor=""True""><GridMajor AutoSpace" & _
            "=""True"" Thickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpac" & _
            "e=""True"" Thickness=""1"" Color=""LightGray"" Pattern=""Dash"" /><Text /></Axis></A" & _
            "xes><Footer Compass=""South""><Text /></Footer><Legend Compass=""East"" Orientation" & _
            "=""Auto"" Visible=""False""><Text /></Legend></Chart2DPropBag>"
        Me.C1Chart1.Size = New System.Drawing.Size(624, 360)
        Me.C1Chart1.TabIndex = 5
        '
        'pbGraph
        '
        Me.pbGraph.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbGraph.Location = New System.Drawing.Point(8, 104)
        Me.pbGraph.Name = "pbGraph"
        Me.pbGraph.TabIndex = 1
        Me.pbGraph.Text = "Graph"
        '
        'cmbCase
        '
        Me.cmbCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCase.Location = New System.Drawing.Point(128, 8)
        Me.cmbCase.Name = "cmbCase"
        Me.cmbCase.Size = New System.Drawing.Size(272, 26)
        Me.cmbCase.TabIndex = 6
        Me.cmbCase.ZColumnName = Nothing
        Me.cmbCase.ZComboBoxId = 0
        Me.cmbCase.ZControlId = 0
        Me.cmbCase.ZDataType = Nothing
        Me.cmbCase.ZIsKey = False
        Me.cmbCase.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(80, 8)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(48, 23)
        Me.SwLabel2.TabIndex = 7
        Me.SwLabel2.Text = "Case:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(400, 8)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(56, 23)
        Me.SwLabel3.TabIndex = 8
        Me.SwLabel3.Text = "From:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbFromDt
        '
        Me.cmbFromDt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFromDt.Location = New System.Drawing.Point(448, 8)
        Me.cmbFromDt.Name = "cmbFromDt"
        Me.cmbFromDt.Size = New System.Drawing.Size(121, 26)
        Me.cmbFromDt.TabIndex = 9
        Me.cmbFromDt.ZColumnName = Nothing
        Me.cmbFromDt.ZComboBoxId = 0
        Me.cmbFromDt.ZControlId = 0
        Me.cmbFromDt.ZDataType = Nothing
        Me.cmbFromDt.ZIsKey = False
        Me.cmbFromDt.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(576, 8)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(32, 23)
        Me.SwLabel4.TabIndex = 10
        Me.SwLabel4.Text = "To:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbToDt
        '
        Me.cmbToDt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbToDt.Location = New System.Drawing.Point(608, 8)
        Me.cmbToDt.Name = "cmbToDt"
        Me.cmbToDt.Size = New System.Drawing.Size(121, 26)
        Me.cmbToDt.TabIndex = 11
        Me.cmbToDt.ZColumnName = Nothing
        Me.cmbToDt.ZComboBoxId = 0
        Me.cmbToDt.ZControlId = 0
        Me.cmbToDt.ZDataType = Nothing
        Me.cmbToDt.ZIsKey = False
        Me.cmbToDt.ZTableName = Nothing
        '
        'SwCheckBox1
        '
        Me.SwCheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox1.Location = New System.Drawing.Point(440, 64)
        Me.SwCheckBox1.Name = "SwCheckBox1"
        Me.SwCheckBox1.TabIndex = 12
        Me.SwCheckBox1.Text = "Shoulder"
        Me.SwCheckBox1.ZColumnName = "shoulder"
        Me.SwCheckBox1.ZControlId = 0
        Me.SwCheckBox1.ZDatabaseValue = Nothing
        Me.SwCheckBox1.ZIsKey = False
        Me.SwCheckBox1.ZSaveValue = Nothing
        Me.SwCheckBox1.ZTableName = Nothing
        '
        'SwCheckBox2
        '
        Me.SwCheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox2.Location = New System.Drawing.Point(200, 64)
        Me.SwCheckBox2.Name = "SwCheckBox2"
        Me.SwCheckBox2.TabIndex = 13
        Me.SwCheckBox2.Text = "Jaw"
        Me.SwCheckBox2.ZColumnName = "jaw"
        Me.SwCheckBox2.ZControlId = 0
        Me.SwCheckBox2.ZDatabaseValue = Nothing
        Me.SwCheckBox2.ZIsKey = False
        Me.SwCheckBox2.ZSaveValue = Nothing
        Me.SwCheckBox2.ZTableName = Nothing
        '
        'SwCheckBox3
        '
        Me.SwCheckBox3.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox3.Location = New System.Drawing.Point(96, 88)
        Me.SwCheckBox3.Name = "SwCheckBox3"
        Me.SwCheckBox3.TabIndex = 14
        Me.SwCheckBox3.Text = "Arm"
        Me.SwCheckBox3.ZColumnName = "arm"
        Me.SwCheckBox3.ZControlId = 0
        Me.SwCheckBox3.ZDatabaseValue = Nothing
        Me.SwCheckBox3.ZIsKey = False
        Me.SwCheckBox3.ZSaveValue = Nothing
        Me.SwCheckBox3.ZTableName = Nothing
        '
        'SwCheckBox4
        '
        Me.SwCheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox4.Location = New System.Drawing.Point(328, 64)
        Me.SwCheckBox4.Name = "SwCheckBox4"
        Me.SwCheckBox4.TabIndex = 15
        Me.SwCheckBox4.Text = "Neck"
        Me.SwCheckBox4.ZColumnName = "neck"
        Me.SwCheckBox4.ZControlId = 0
        Me.SwCheckBox4.ZDatabaseValue = Nothing
        Me.SwCheckBox4.ZIsKey = False
        Me.SwCheckBox4.ZSaveValue = Nothing
        Me.SwCheckBox4.ZTableName = Nothing
        '
        'SwCheckBox5
        '
        Me.SwCheckBox5.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox5.Location = New System.Drawing.Point(96, 112)
        Me.SwCheckBox5.Name = "SwCheckBox5"
        Me.SwCheckBox5.TabIndex = 20
        Me.SwCheckBox5.Text = "MidBack"
        Me.SwCheckBox5.ZColumnName = "midback"
        Me.SwCheckBox5.ZControlId = 0
        Me.SwCheckBox5.ZDatabaseValue = Nothing
        Me.SwCheckBox5.ZIsKey = False
        Me.SwCheckBox5.ZSaveValue = Nothing
        Me.SwCheckBox5.ZTableName = Nothing
        '
        'SwCheckBox6
        '
        Me.SwCheckBox6.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox6.Location = New System.Drawing.Point(328, 112)
        Me.SwCheckBox6.Name = "SwCheckBox6"
        Me.SwCheckBox6.TabIndex = 19
        Me.SwCheckBox6.Text = "Hip"
        Me.SwCheckBox6.ZColumnName = "hip"
        Me.SwCheckBox6.ZControlId = 0
        Me.SwCheckBox6.ZDatabaseValue = Nothing
        Me.SwCheckBox6.ZIsKey = False
        Me.SwCheckBox6.ZSaveValue = Nothing
        Me.SwCheckBox6.ZTableName = Nothing
        '
        'SwCheckBox7
        '
        Me.SwCheckBox7.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox7.Location = New System.Drawing.Point(440, 88)
        Me.SwCheckBox7.Name = "SwCheckBox7"
        Me.SwCheckBox7.TabIndex = 18
        Me.SwCheckBox7.Text = "Chest"
        Me.SwCheckBox7.ZColumnName = "chest"
        Me.SwCheckBox7.ZControlId = 0
        Me.SwCheckBox7.ZDatabaseValue = Nothing
        Me.SwCheckBox7.ZIsKey = False
        Me.SwCheckBox7.ZSaveValue = Nothing
        Me.SwCheckBox7.ZTableName = Nothing
        '
        'SwCheckBox8
        '
        Me.SwCheckBox8.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox8.Location = New System.Drawing.Point(200, 112)
        Me.SwCheckBox8.Name = "SwCheckBox8"
        Me.SwCheckBox8.TabIndex = 17
        Me.SwCheckBox8.Text = "LowerBack"
        Me.SwCheckBox8.ZColumnName = "lowback"
        Me.SwCheckBox8.ZControlId = 0
        Me.SwCheckBox8.ZDatabaseValue = Nothing
        Me.SwCheckBox8.ZIsKey = False
        Me.SwCheckBox8.ZSaveValue = Nothing
        Me.SwCheckBox8.ZTableName = Nothing
        '
        'SwCheckBox9
        '
        Me.SwCheckBox9.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox9.Location = New System.Drawing.Point(200, 88)
        Me.SwCheckBox9.Name = "SwCheckBox9"
        Me.SwCheckBox9.Size = New System.Drawing.Size(128, 24)
        Me.SwCheckBox9.TabIndex = 16
        Me.SwCheckBox9.Text = "Elbow/Forarm"
        Me.SwCheckBox9.ZColumnName = "elbow"
        Me.SwCheckBox9.ZControlId = 0
        Me.SwCheckBox9.ZDatabaseValue = Nothing
        Me.SwCheckBox9.ZIsKey = False
        Me.SwCheckBox9.ZSaveValue = Nothing
        Me.SwCheckBox9.ZTableName = Nothing
        '
        'SwCheckBox10
        '
        Me.SwCheckBox10.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox10.Location = New System.Drawing.Point(200, 136)
        Me.SwCheckBox10.Name = "SwCheckBox10"
        Me.SwCheckBox10.TabIndex = 25
        Me.SwCheckBox10.Text = "Knee"
        Me.SwCheckBox10.ZColumnName = "knee"
        Me.SwCheckBox10.ZControlId = 0
        Me.SwCheckBox10.ZDatabaseValue = Nothing
        Me.SwCheckBox10.ZIsKey = False
        Me.SwCheckBox10.ZSaveValue = Nothing
        Me.SwCheckBox10.ZTableName = Nothing
        '
        'SwCheckBox11
        '
        Me.SwCheckBox11.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox11.Location = New System.Drawing.Point(440, 136)
        Me.SwCheckBox11.Name = "SwCheckBox11"
        Me.SwCheckBox11.TabIndex = 24
        Me.SwCheckBox11.Text = "Foot"
        Me.SwCheckBox11.ZColumnName = "foot"
        Me.SwCheckBox11.ZControlId = 0
        Me.SwCheckBox11.ZDatabaseValue = Nothing
        Me.SwCheckBox11.ZIsKey = False
        Me.SwCheckBox11.ZSaveValue = Nothing
        Me.SwCheckBox11.ZTableName = Nothing
        '
        'SwCheckBox12
        '
        Me.SwCheckBox12.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox12.Location = New System.Drawing.Point(96, 136)
        Me.SwCheckBox12.Name = "SwCheckBox12"
        Me.SwCheckBox12.TabIndex = 23
        Me.SwCheckBox12.Text = "Leg"
        Me.SwCheckBox12.ZColumnName = "leg"
        Me.SwCheckBox12.ZControlId = 0
        Me.SwCheckBox12.ZDatabaseValue = Nothing
        Me.SwCheckBox12.ZIsKey = False
        Me.SwCheckBox12.ZSaveValue = Nothing
        Me.SwCheckBox12.ZTableName = Nothing
        '
        'SwCheckBox13
        '
        Me.SwCheckBox13.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox13.Location = New System.Drawing.Point(328, 136)
        Me.SwCheckBox13.Name = "SwCheckBox13"
        Me.SwCheckBox13.TabIndex = 22
        Me.SwCheckBox13.Text = "Ankle"
        Me.SwCheckBox13.ZColumnName = "ankle"
        Me.SwCheckBox13.ZControlId = 0
        Me.SwCheckBox13.ZDatabaseValue = Nothing
        Me.SwCheckBox13.ZIsKey = False
        Me.SwCheckBox13.ZSaveValue = Nothing
        Me.SwCheckBox13.ZTableName = Nothing
        '
        'SwCheckBox14
        '
        Me.SwCheckBox14.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox14.Location = New System.Drawing.Point(440, 112)
        Me.SwCheckBox14.Name = "SwCheckBox14"
        Me.SwCheckBox14.TabIndex = 21
        Me.SwCheckBox14.Text = "Buttocks"
        Me.SwCheckBox14.ZColumnName = "buttocks"
        Me.SwCheckBox14.ZControlId = 0
        Me.SwCheckBox14.ZDatabaseValue = Nothing
        Me.SwCheckBox14.ZIsKey = False
        Me.SwCheckBox14.ZSaveValue = Nothing
        Me.SwCheckBox14.ZTableName = Nothing
        '
        'SwCheckBox15
        '
        Me.SwCheckBox15.BackColor = System.Drawing.Color.Transparent
        Me.SwCheckBox15.Location = New System.Drawing.Point(328, 88)
        Me.SwCheckBox15.Name = "SwCheckBox15"
        Me.SwCheckBox15.TabIndex = 26
        Me.SwCheckBox15.Text = "Wrist/Hand"
        Me.SwCheckBox15.ZColumnName = "wrist"
        Me.SwCheckBox15.ZControlId = 0
        Me.SwCheckBox15.ZDatabaseValue = Nothing
        Me.SwCheckBox15.ZIsKey = False
        Me.SwCheckBox15.ZSaveValue = Nothing
        Me.SwCheckBox15.ZTableName = Nothing
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbPrint.Location = New System.Drawing.Point(8, 200)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.TabIndex = 2
        Me.pbPrint.Text = "Print"
        '
        'C1Chart2
        '
        Me.C1Chart2.BackColor = System.Drawing.Color.White
        Me.C1Chart2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1Chart2.Location = New System.Drawing.Point(96, 168)
        Me.C1Chart2.Name = "C1Chart2"
        Me.C1Chart2.PropBag = "<?xml version=""1.0""?><Chart2DPropBag Version=""""><ChartArea /><StyleCollection><N" & _
            "amedStyle><ParentName>Area</ParentName><StyleData>Border=None,Control,1;</StyleD" & _
            "ata><Name>PlotArea</Name></NamedStyle><NamedStyle><ParentName>Legend.default</Pa" & _
            "rentName><StyleData /><Name>Legend</Name></NamedStyle><NamedStyle><ParentName>Co" & _
            "ntrol</ParentName><StyleData>Border=None,White,1;</StyleData><Name>Footer</Name>" & _
            "</NamedStyle><NamedStyle><ParentName>Area</ParentName><StyleData>Rotation=Rotate" & _
            "90;Border=None,Transparent,1;AlignHorz=Far;BackColor=Transparent;AlignVert=Cente" & _
            "r;</StyleData><Name>AxisY2</Name></NamedStyle><NamedStyle><ParentName>Area.defau" & _
            "lt</ParentName><StyleData /><Name>Area</Name></NamedStyle><NamedStyle><ParentNam" & _
            "e>Control.default</ParentName><StyleData>BackColor=White;Font=Microsoft Sans Ser" & _
            "if, 11.25pt;</StyleData><Name>Control</Name></NamedStyle><NamedStyle><ParentName>" & _
            "Area</ParentName><StyleData>Rotation=Rotate0;Border=None,Control,1;AlignHorz=Cen" & _
            "ter;BackColor=Transparent;Opaque=False;AlignVert=Bottom;</StyleData><Name>AxisX<" & _
            "/Name></NamedStyle><NamedStyle><ParentName>Area</ParentName><StyleData>Rotation=" & _
            "Rotate270;Border=None,Control,1;AlignHorz=Near;BackColor=Transparent;Opaque=Fals" & _
            "e;AlignVert=Center;</StyleData><Name>AxisY</Name></NamedStyle><NamedStyle><Paren" & _
            "tName>LabelStyleDefault.default</ParentName><StyleData /><Name>LabelStyleDefault" & _
            "</Name></NamedStyle><NamedStyle><ParentName>Control</ParentName><StyleData>Borde" & _
            "r=None,White,1;Wrap=False;AlignVert=Top;</StyleData><Name>Legend.default</Name><" & _
            "/NamedStyle><NamedStyle><ParentName>Control</ParentName><StyleData>Border=None,C" & _
            "ontrol,1;BackColor=Transparent;</StyleData><Name>LabelStyleDefault.default</Name" & _
            "></NamedStyle><NamedStyle><ParentName>Control</ParentName><StyleData>Border=None" & _
            ",White,1;</StyleData><Name>Header</Name></NamedStyle><NamedStyle><ParentName /><S" & _
            "tyleData>ForeColor=ControlText;Border=None,White,1;BackColor=Control;</StyleData" & _
            "><Name>Control.default</Name></NamedStyle><NamedStyle><ParentName>Control</Paren" & _
            "tName><StyleData>Border=None,White,1;AlignVert=Top;</StyleData><Name>Area.defaul" & _
            "t</Name></NamedStyle></StyleCollection><ChartGroupsCollection><ChartGroup><Chart" & _
            "Type>XYPlot</ChartType><Bar>ClusterOverlap=0,ClusterWidth=50</Bar><ShowOutline>T" & _
            "rue</ShowOutline><Bubble>EncodingMethod=Diameter,MaximumSize=20,MinimumSize=5</B" & _
            "ubble><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar><Stacked>False<" & _
            "/Stacked><Radar>Degrees=True,Filled=False,Start=0</Radar><HiLoData>FillFalling=T" & _
            "rue,FillTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True</HiLoData><" & _
            "Name>Group1</Name><Pie>OtherOffset=0,Start=0</Pie><Visible>True</Visible><DataSe" & _
            "rializer Hole=""3.4028234663852886E+38"" DefaultSet=""True""><DataSeriesCollection>" & _
            "<DataSeriesSerializer><LineStyle Thickness=""1"" Color=""DarkGoldenrod"" Pattern=""S" & _
            "olid"" /><X>1;2;3;4;5</X><SeriesLabel>series 0</SeriesLabel><DataTypes>Single;Sin" & _
            "gle;Double;Double;Double</DataTypes><Y1 /><Y2 /><Y3 /><Y>20;22;19;24;25</Y><Symbo" & _
            "lStyle Color=""Coral"" Shape=""Box"" /></DataSeriesSerializer><DataSeriesSerializer>" & _
            "<LineStyle Thickness=""1"" Color=""DarkGray"" Pattern=""Solid"" /><X>1;2;3;4;5</X><S" & _
            "eriesLabel>series 1</SeriesLabel><DataTypes>Single;Single;Double;Double;Double</" & _
            "DataTypes><Y1 /><Y2 /><Y3 /><Y>8;12;10;12;15</Y><SymbolStyle Color=""CornflowerBl" & _
            "ue"" Shape=""Dot"" /></DataSeriesSerializer><DataSeriesSerializer><LineStyle Thick" & _
            "ness=""1"" Color=""DarkGreen"" Pattern=""Solid"" /><X>1;2;3;4;5</X><SeriesLabel>seri" & _
            "es 2</SeriesLabel><DataTypes>Single;Single;Double;Double;Double</DataTypes><Y1 /" & _
            "><Y2 /><Y3 /><Y>10;16;17;15;23</Y><SymbolStyle Color=""Cornsilk"" Shape=""Tri"" /></" & _
            "DataSeriesSerializer><DataSeriesSerializer><LineStyle Thickness=""1"" Color=""Dark" & _
            "Khaki"" Pattern=""Solid"" /><X>1;2;3;4;5</X><SeriesLabel>series 3</SeriesLabel><Da" & _
            "taTypes>Single;Single;Double;Double;Double</DataTypes><Y1 /><Y2 /><Y3 /><Y>16;19" & _
            ";15;22;18</Y><SymbolStyle Color=""Crimson"" Shape=""Diamond"" /></DataSeriesSeriali" & _
            "zer></DataSeriesCollection></DataSerializer></ChartGroup><ChartGroup><ChartType>" & _
            "XYPlot</ChartType><Bar>ClusterOverlap=0,ClusterWidth=50</Bar><ShowOutline>True</" & _
            "ShowOutline><Bubble>EncodingMethod=Diameter,MaximumSize=20,MinimumSize=5</Bubble" & _
            "><Polar>Degrees=True,PiRatioAnnotations=True,Start=0</Polar><Stacked>False</Stac" & _
            "ked><Radar>Degrees=True,Filled=False,Start=0</Radar><HiLoData>FillFalling=True,F" & _
            "illTransparent=True,FullWidth=False,ShowClose=True,ShowOpen=True</HiLoData><Name" & _
            ">Group2</Name><Pie>OtherOffset=0,Start=0</Pie><Visible>True</Visible><DataSerial" & _
            "izer Hole=""3.4028234663852886E+38"" /></ChartGroup></ChartGroupsCollection><Header" & _
            " Compass=""North""><Text /></Header><Axes><Axis AutoMax=""True"" AutoMin=""True"" Com" & _
            "pass=""South"" _onTop=""0"" Min=""1"" UnitMajor=""1"" Max=""5"" UnitMinor=""0.5"" AutoM" & _
            "ajor=""True"" AutoMinor=""True""><GridMajor AutoSpace=""True"" Thickness=""1"" Color=""" & _
            "LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" Thickness=""1"" Color=""L" & _
            "ightGray"" Pattern=""Dash"" /><Text /></Axis><Axis AutoMax=""True"" AutoMin=""True"" " & _
            "Compass=""West"" _onTop=""0"" Min=""0"" UnitMajor=""20"" Max=""40"" UnitMinor=""10"" Au" & _
            "toMajor=""True"" AutoMinor=""True""><GridMajor AutoSpace=""True"" Thickness=""1"" Col" & _
            "or=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" Thickness=""1"" Col" & _
            "or=""LightGray"" Pattern=""Dash"" /><Text /></Axis><Axis AutoMax=""True"" AutoMin=""" & _
            "True"" Compass=""East"" _onTop=""0"" Min=""0"" UnitMajor=""0"" Max=""0"" UnitMinor=""0"" " & _
            "AutoMajor=""True"" AutoMinor=""True""><GridMajor AutoSpace=""True"" Thickness=""1"" C" & _
            "olor=""LightGray"" Pattern=""Dash"" /><GridMinor AutoSpace=""True"" Thickness=""1"" Co" & _
            "lor=""LightGray"" Pattern=""Dash"" /><Text /></Axis></Axes><Footer Compass=""South""" & _
            "><Text /></Footer><Legend Compass=""East"" Orientation=""Auto"" Visible=""False""><T" & _
            "ext /></Legend></Chart2DPropBag>"
        Me.C1Chart2.Size = New System.Drawing.Size(624, 8)
        Me.C1Chart2.TabIndex = 27
        Me.C1Chart2.Visible = False
        '
        'frmPatientGraphing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(730, 560)
        Me.Controls.Add(Me.C1Chart2)
        Me.Controls.Add(Me.SwCheckBox15)
        Me.Controls.Add(Me.SwCheckBox10)
        Me.Controls.Add(Me.SwCheckBox11)
        Me.Controls.Add(Me.SwCheckBox12)
        Me.Controls.Add(Me.SwCheckBox13)
        Me.Controls.Add(Me.SwCheckBox14)
        Me.Controls.Add(Me.SwCheckBox5)
        Me.Controls.Add(Me.SwCheckBox6)
        Me.Controls.Add(Me.SwCheckBox7)
        Me.Controls.Add(Me.SwCheckBox8)
        Me.Controls.Add(Me.SwCheckBox9)
        Me.Controls.Add(Me.SwCheckBox4)
        Me.Controls.Add(Me.SwCheckBox3)
        Me.Controls.Add(Me.SwCheckBox2)
        Me.Controls.Add(Me.SwCheckBox1)
        Me.Controls.Add(Me.cmbToDt)
        Me.Controls.Add(Me.SwLabel4)
        Me.Controls.Add(Me.cmbFromDt)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.cmbCase)
        Me.Controls.Add(Me.C1Chart1)
        Me.Controls.Add(Me.cbHeadache)
        Me.Controls.Add(Me.cbOverallHealth)
        Me.Controls.Add(Me.cbOverallPain)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "frmPatientGraphing"
        Me.Text = "frmPatientGraphing"
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.cbOverallPain, 0)
        Me.Controls.SetChildIndex(Me.cbOverallHealth, 0)
        Me.Controls.SetChildIndex(Me.cbHeadache, 0)
        Me.Controls.SetChildIndex(Me.C1Chart1, 0)
        Me.Controls.SetChildIndex(Me.cmbCase, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.cmbFromDt, 0)
        Me.Controls.SetChildIndex(Me.SwLabel4, 0)
        Me.Controls.SetChildIndex(Me.cmbToDt, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox1, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox2, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox3, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox4, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox9, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox8, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox7, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox6, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox5, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox14, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox13, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox12, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox11, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox10, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox15, 0)
        Me.Controls.SetChildIndex(Me.C1Chart2, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
