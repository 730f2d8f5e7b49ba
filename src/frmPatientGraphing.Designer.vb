<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatientGraphing
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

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
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents C1Chart1 As C1.Win.C1Chart.C1Chart
    Friend WithEvents cbOverallPain As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents cbOverallHealth As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents cbHeadache As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel4 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwCheckBox1 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox2 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox3 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox4 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox5 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox6 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox7 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox8 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox9 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox10 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox11 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox12 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox13 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox14 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox15 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents cmbCase As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbFromDt As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbToDt As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents pbGraph As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbPrint As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents C1Chart2 As C1.Win.C1Chart.C1Chart
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPatientGraphing))
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cbOverallPain = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.cbOverallHealth = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.cbHeadache = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.C1Chart1 = New C1.Win.C1Chart.C1Chart
        Me.pbGraph = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.cmbCase = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbFromDt = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbToDt = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwCheckBox1 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox2 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox3 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox4 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox5 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox6 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox7 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox8 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox9 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox10 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox11 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox12 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox13 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox14 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox15 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.pbPrint = New Melralin.Solutions.swWindowControls.swButtonGeneric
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
        Me.pnlStandard.Size = New System.Drawing.Size(80, 560)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbGraph, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(80, 40)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(64, 23)
        Me.SwLabel1.TabIndex = 1
        Me.SwLabel1.Text = "Options:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbOverallPain
        '
        Me.cbOverallPain.BackColor = System.Drawing.Color.Transparent
        Me.cbOverallPain.Location = New System.Drawing.Point(144, 40)
        Me.cbOverallPain.Name = "cbOverallPain"
        Me.cbOverallPain.Size = New System.Drawing.Size(112, 24)
        Me.cbOverallPain.TabIndex = 2
        Me.cbOverallPain.Text = "Overall Pain"
        Me.cbOverallPain.UseVisualStyleBackColor = False
        Me.cbOverallPain.ZCheckedColor = 0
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
        Me.cbOverallHealth.UseVisualStyleBackColor = False
        Me.cbOverallHealth.ZCheckedColor = 0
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
        Me.cbHeadache.Size = New System.Drawing.Size(104, 24)
        Me.cbHeadache.TabIndex = 4
        Me.cbHeadache.Text = "Headache"
        Me.cbHeadache.UseVisualStyleBackColor = False
        Me.cbHeadache.ZCheckedColor = 0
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
        Me.C1Chart1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.C1Chart1.Location = New System.Drawing.Point(96, 184)
        Me.C1Chart1.Name = "C1Chart1"
        Me.C1Chart1.PropBag = resources.GetString("C1Chart1.PropBag")
        Me.C1Chart1.Size = New System.Drawing.Size(624, 360)
        Me.C1Chart1.TabIndex = 5
        '
        'pbGraph
        '
        Me.pbGraph.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbGraph.Location = New System.Drawing.Point(8, 104)
        Me.pbGraph.Name = "pbGraph"
        Me.pbGraph.Size = New System.Drawing.Size(64, 64)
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
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(400, 8)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(56, 23)
        Me.SwLabel3.TabIndex = 8
        Me.SwLabel3.Text = "From:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SwCheckBox1.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox1.TabIndex = 12
        Me.SwCheckBox1.Text = "Shoulder"
        Me.SwCheckBox1.UseVisualStyleBackColor = False
        Me.SwCheckBox1.ZCheckedColor = 0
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
        Me.SwCheckBox2.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox2.TabIndex = 13
        Me.SwCheckBox2.Text = "Jaw"
        Me.SwCheckBox2.UseVisualStyleBackColor = False
        Me.SwCheckBox2.ZCheckedColor = 0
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
        Me.SwCheckBox3.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox3.TabIndex = 14
        Me.SwCheckBox3.Text = "Arm"
        Me.SwCheckBox3.UseVisualStyleBackColor = False
        Me.SwCheckBox3.ZCheckedColor = 0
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
        Me.SwCheckBox4.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox4.TabIndex = 15
        Me.SwCheckBox4.Text = "Neck"
        Me.SwCheckBox4.UseVisualStyleBackColor = False
        Me.SwCheckBox4.ZCheckedColor = 0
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
        Me.SwCheckBox5.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox5.TabIndex = 20
        Me.SwCheckBox5.Text = "MidBack"
        Me.SwCheckBox5.UseVisualStyleBackColor = False
        Me.SwCheckBox5.ZCheckedColor = 0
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
        Me.SwCheckBox6.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox6.TabIndex = 19
        Me.SwCheckBox6.Text = "Hip"
        Me.SwCheckBox6.UseVisualStyleBackColor = False
        Me.SwCheckBox6.ZCheckedColor = 0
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
        Me.SwCheckBox7.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox7.TabIndex = 18
        Me.SwCheckBox7.Text = "Chest"
        Me.SwCheckBox7.UseVisualStyleBackColor = False
        Me.SwCheckBox7.ZCheckedColor = 0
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
        Me.SwCheckBox8.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox8.TabIndex = 17
        Me.SwCheckBox8.Text = "LowerBack"
        Me.SwCheckBox8.UseVisualStyleBackColor = False
        Me.SwCheckBox8.ZCheckedColor = 0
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
        Me.SwCheckBox9.UseVisualStyleBackColor = False
        Me.SwCheckBox9.ZCheckedColor = 0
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
        Me.SwCheckBox10.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox10.TabIndex = 25
        Me.SwCheckBox10.Text = "Knee"
        Me.SwCheckBox10.UseVisualStyleBackColor = False
        Me.SwCheckBox10.ZCheckedColor = 0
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
        Me.SwCheckBox11.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox11.TabIndex = 24
        Me.SwCheckBox11.Text = "Foot"
        Me.SwCheckBox11.UseVisualStyleBackColor = False
        Me.SwCheckBox11.ZCheckedColor = 0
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
        Me.SwCheckBox12.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox12.TabIndex = 23
        Me.SwCheckBox12.Text = "Leg"
        Me.SwCheckBox12.UseVisualStyleBackColor = False
        Me.SwCheckBox12.ZCheckedColor = 0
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
        Me.SwCheckBox13.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox13.TabIndex = 22
        Me.SwCheckBox13.Text = "Ankle"
        Me.SwCheckBox13.UseVisualStyleBackColor = False
        Me.SwCheckBox13.ZCheckedColor = 0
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
        Me.SwCheckBox14.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox14.TabIndex = 21
        Me.SwCheckBox14.Text = "Buttocks"
        Me.SwCheckBox14.UseVisualStyleBackColor = False
        Me.SwCheckBox14.ZCheckedColor = 0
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
        Me.SwCheckBox15.Size = New System.Drawing.Size(104, 24)
        Me.SwCheckBox15.TabIndex = 26
        Me.SwCheckBox15.Text = "Wrist/Hand"
        Me.SwCheckBox15.UseVisualStyleBackColor = False
        Me.SwCheckBox15.ZCheckedColor = 0
        Me.SwCheckBox15.ZColumnName = "wrist"
        Me.SwCheckBox15.ZControlId = 0
        Me.SwCheckBox15.ZDatabaseValue = Nothing
        Me.SwCheckBox15.ZIsKey = False
        Me.SwCheckBox15.ZSaveValue = Nothing
        Me.SwCheckBox15.ZTableName = Nothing
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbPrint.Location = New System.Drawing.Point(8, 200)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(64, 64)
        Me.pbPrint.TabIndex = 2
        Me.pbPrint.Text = "Print"
        '
        'C1Chart2
        '
        Me.C1Chart2.BackColor = System.Drawing.Color.White
        Me.C1Chart2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.C1Chart2.Location = New System.Drawing.Point(96, 168)
        Me.C1Chart2.Name = "C1Chart2"
        Me.C1Chart2.PropBag = resources.GetString("C1Chart2.PropBag")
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
        Me.PerformLayout()

    End Sub

End Class
