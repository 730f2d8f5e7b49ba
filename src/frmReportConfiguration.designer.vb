Partial Class frmReportConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    Friend WithEvents lblTimeFrame, lblCase, lblExternalType, lblProvider, lblOffice, lblCaseType, lblToDate, lblFromDate As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents ReportsId, ColumnHeader1, ColumnHeader2, ReportTtile, ReportPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenWordApp As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pbConfigure1, pbView, btnExplorer, pbCopy As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents gbPatientReporting As Melralin.Solutions.swWindowControls.swGroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProdRepFor = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblTimeFrame = New Melralin.Solutions.swWindowControls.swLabel
        Me.rbLastVisit = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbOtherVisit = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.cmbDates = New System.Windows.Forms.ComboBox
        Me.lvReportsDisplay = New System.Windows.Forms.ListView
        Me.Reports = New System.Windows.Forms.ColumnHeader
        Me.ReportsId = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ReportTtile = New System.Windows.Forms.ColumnHeader
        Me.OpenWordApp = New System.Windows.Forms.OpenFileDialog
        Me.pbGenerate1 = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbConfigure1 = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbView = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnExplorer = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.gbPatientReporting = New Melralin.Solutions.swWindowControls.swGroupBox
        Me.cbIncludeVersion1 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.cbIncludeInactive = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.lblCase = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbCase = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lblExternalType = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbExternalType = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbOffice = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbProvider = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lblProvider = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblOffice = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblCaseType = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbType = New Melralin.Solutions.swWindowControls.swComboBox
        Me.rbRange = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.dtpToDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.dtpFromDate = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.lblToDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.lblFromDate = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbCopy = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.ReportPath = New System.Windows.Forms.ColumnHeader
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPatientReporting.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbCopy)
        Me.pnlStandard.Controls.Add(Me.btnExplorer)
        Me.pnlStandard.Controls.Add(Me.pbView)
        Me.pnlStandard.Controls.Add(Me.pbConfigure1)
        Me.pnlStandard.Controls.Add(Me.pbGenerate1)
        Me.pnlStandard.Size = New System.Drawing.Size(88, 543)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbGenerate1, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbConfigure1, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbView, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnExplorer, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCopy, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        '
        'lblProdRepFor
        '
        Me.lblProdRepFor.BackColor = System.Drawing.Color.Transparent
        Me.lblProdRepFor.Location = New System.Drawing.Point(8, 24)
        Me.lblProdRepFor.Name = "lblProdRepFor"
        Me.lblProdRepFor.Size = New System.Drawing.Size(496, 20)
        Me.lblProdRepFor.TabIndex = 0
        Me.lblProdRepFor.Text = "Producing Reports For :"
        Me.lblProdRepFor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProdRepFor.ZControlId = 0
        '
        'lblTimeFrame
        '
        Me.lblTimeFrame.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeFrame.Location = New System.Drawing.Point(8, 88)
        Me.lblTimeFrame.Name = "lblTimeFrame"
        Me.lblTimeFrame.Size = New System.Drawing.Size(97, 20)
        Me.lblTimeFrame.TabIndex = 1
        Me.lblTimeFrame.Text = "Time Frame :"
        Me.lblTimeFrame.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblTimeFrame.ZControlId = 0
        '
        'rbLastVisit
        '
        Me.rbLastVisit.BackColor = System.Drawing.Color.Transparent
        Me.rbLastVisit.Location = New System.Drawing.Point(120, 88)
        Me.rbLastVisit.Name = "rbLastVisit"
        Me.rbLastVisit.Size = New System.Drawing.Size(128, 24)
        Me.rbLastVisit.TabIndex = 2
        Me.rbLastVisit.Text = "Last Visit"
        Me.rbLastVisit.UseVisualStyleBackColor = False
        Me.rbLastVisit.ZCheckedColor = 0
        Me.rbLastVisit.ZColumnName = Nothing
        Me.rbLastVisit.ZControlId = 0
        Me.rbLastVisit.ZDatabaseValue = Nothing
        Me.rbLastVisit.ZFamily = 0
        Me.rbLastVisit.ZIsKey = False
        Me.rbLastVisit.ZSaveValue = Nothing
        Me.rbLastVisit.ZTableName = Nothing
        '
        'rbOtherVisit
        '
        Me.rbOtherVisit.BackColor = System.Drawing.Color.Transparent
        Me.rbOtherVisit.Location = New System.Drawing.Point(256, 88)
        Me.rbOtherVisit.Name = "rbOtherVisit"
        Me.rbOtherVisit.Size = New System.Drawing.Size(80, 24)
        Me.rbOtherVisit.TabIndex = 3
        Me.rbOtherVisit.Text = "Other"
        Me.rbOtherVisit.UseVisualStyleBackColor = False
        Me.rbOtherVisit.ZCheckedColor = 0
        Me.rbOtherVisit.ZColumnName = Nothing
        Me.rbOtherVisit.ZControlId = 0
        Me.rbOtherVisit.ZDatabaseValue = Nothing
        Me.rbOtherVisit.ZFamily = 0
        Me.rbOtherVisit.ZIsKey = False
        Me.rbOtherVisit.ZSaveValue = Nothing
        Me.rbOtherVisit.ZTableName = Nothing
        '
        'cmbDates
        '
        Me.cmbDates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDates.Location = New System.Drawing.Point(344, 88)
        Me.cmbDates.Name = "cmbDates"
        Me.cmbDates.Size = New System.Drawing.Size(296, 21)
        Me.cmbDates.TabIndex = 4
        '
        'lvReportsDisplay
        '
        Me.lvReportsDisplay.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Reports, Me.ReportsId, Me.ColumnHeader1, Me.ColumnHeader2, Me.ReportTtile, Me.ReportPath})
        Me.lvReportsDisplay.FullRowSelect = True
        Me.lvReportsDisplay.GridLines = True
        Me.lvReportsDisplay.HideSelection = False
        Me.lvReportsDisplay.Location = New System.Drawing.Point(96, 217)
        Me.lvReportsDisplay.MultiSelect = False
        Me.lvReportsDisplay.Name = "lvReportsDisplay"
        Me.lvReportsDisplay.Size = New System.Drawing.Size(648, 321)
        Me.lvReportsDisplay.TabIndex = 2
        Me.lvReportsDisplay.UseCompatibleStateImageBehavior = False
        Me.lvReportsDisplay.View = System.Windows.Forms.View.Details
        '
        'Reports
        '
        Me.Reports.Text = "Reports"
        Me.Reports.Width = 621
        '
        'ReportsId
        '
        Me.ReportsId.Text = "ReportsId"
        Me.ReportsId.Width = 0
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "RptCode"
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "rpt file"
        Me.ColumnHeader2.Width = 0
        '
        'ReportTtile
        '
        Me.ReportTtile.Width = 0
        '
        'pbGenerate1
        '
        Me.pbGenerate1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbGenerate1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbGenerate1.Location = New System.Drawing.Point(11, 88)
        Me.pbGenerate1.Name = "pbGenerate1"
        Me.pbGenerate1.Size = New System.Drawing.Size(64, 72)
        Me.pbGenerate1.TabIndex = 1
        Me.pbGenerate1.Tag = ""
        Me.pbGenerate1.Text = "Run"
        Me.pbGenerate1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbGenerate1.ZControlId = 0
        '
        'pbConfigure1
        '
        Me.pbConfigure1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbConfigure1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbConfigure1.Location = New System.Drawing.Point(11, 248)
        Me.pbConfigure1.Name = "pbConfigure1"
        Me.pbConfigure1.Size = New System.Drawing.Size(64, 72)
        Me.pbConfigure1.TabIndex = 3
        Me.pbConfigure1.Text = "Config"
        Me.pbConfigure1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbConfigure1.Visible = False
        Me.pbConfigure1.ZControlId = 0
        '
        'pbView
        '
        Me.pbView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbView.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbView.Location = New System.Drawing.Point(11, 168)
        Me.pbView.Name = "pbView"
        Me.pbView.Size = New System.Drawing.Size(64, 72)
        Me.pbView.TabIndex = 2
        Me.pbView.Text = "View Prior Report"
        Me.pbView.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbView.ZControlId = 0
        '
        'btnExplorer
        '
        Me.btnExplorer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExplorer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExplorer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExplorer.Location = New System.Drawing.Point(12, 328)
        Me.btnExplorer.Name = "btnExplorer"
        Me.btnExplorer.Size = New System.Drawing.Size(64, 72)
        Me.btnExplorer.TabIndex = 4
        Me.btnExplorer.Text = "Report Config"
        Me.btnExplorer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExplorer.ZControlId = 0
        '
        'gbPatientReporting
        '
        Me.gbPatientReporting.Controls.Add(Me.cbIncludeVersion1)
        Me.gbPatientReporting.Controls.Add(Me.cbIncludeInactive)
        Me.gbPatientReporting.Controls.Add(Me.lblCase)
        Me.gbPatientReporting.Controls.Add(Me.cmbCase)
        Me.gbPatientReporting.Controls.Add(Me.lblExternalType)
        Me.gbPatientReporting.Controls.Add(Me.cmbExternalType)
        Me.gbPatientReporting.Controls.Add(Me.cmbOffice)
        Me.gbPatientReporting.Controls.Add(Me.cmbProvider)
        Me.gbPatientReporting.Controls.Add(Me.lblProvider)
        Me.gbPatientReporting.Controls.Add(Me.lblOffice)
        Me.gbPatientReporting.Controls.Add(Me.lblCaseType)
        Me.gbPatientReporting.Controls.Add(Me.cmbType)
        Me.gbPatientReporting.Controls.Add(Me.rbRange)
        Me.gbPatientReporting.Controls.Add(Me.lblTimeFrame)
        Me.gbPatientReporting.Controls.Add(Me.rbLastVisit)
        Me.gbPatientReporting.Controls.Add(Me.lblProdRepFor)
        Me.gbPatientReporting.Controls.Add(Me.rbOtherVisit)
        Me.gbPatientReporting.Controls.Add(Me.cmbDates)
        Me.gbPatientReporting.Controls.Add(Me.dtpToDate)
        Me.gbPatientReporting.Controls.Add(Me.dtpFromDate)
        Me.gbPatientReporting.Controls.Add(Me.lblToDate)
        Me.gbPatientReporting.Controls.Add(Me.lblFromDate)
        Me.gbPatientReporting.Location = New System.Drawing.Point(96, 8)
        Me.gbPatientReporting.Name = "gbPatientReporting"
        Me.gbPatientReporting.Size = New System.Drawing.Size(648, 203)
        Me.gbPatientReporting.TabIndex = 1
        Me.gbPatientReporting.TabStop = False
        Me.gbPatientReporting.Text = "Patient Reporting"
        '
        'cbIncludeVersion1
        '
        Me.cbIncludeVersion1.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeVersion1.Location = New System.Drawing.Point(120, 179)
        Me.cbIncludeVersion1.Name = "cbIncludeVersion1"
        Me.cbIncludeVersion1.Size = New System.Drawing.Size(520, 24)
        Me.cbIncludeVersion1.TabIndex = 26
        Me.cbIncludeVersion1.Text = "Include version 1 SOAP/Exam reports (only use to run old style reports)"
        Me.cbIncludeVersion1.UseVisualStyleBackColor = False
        Me.cbIncludeVersion1.ZCheckedColor = 0
        Me.cbIncludeVersion1.ZColumnName = "popup_contra_indications"
        Me.cbIncludeVersion1.ZControlId = 0
        Me.cbIncludeVersion1.ZDatabaseValue = Nothing
        Me.cbIncludeVersion1.ZIsKey = False
        Me.cbIncludeVersion1.ZSaveValue = "Y"
        Me.cbIncludeVersion1.ZTableName = Nothing
        '
        'cbIncludeInactive
        '
        Me.cbIncludeInactive.BackColor = System.Drawing.Color.Transparent
        Me.cbIncludeInactive.Location = New System.Drawing.Point(464, 24)
        Me.cbIncludeInactive.Name = "cbIncludeInactive"
        Me.cbIncludeInactive.Size = New System.Drawing.Size(178, 24)
        Me.cbIncludeInactive.TabIndex = 25
        Me.cbIncludeInactive.Text = "Include InActive Cases"
        Me.cbIncludeInactive.UseVisualStyleBackColor = False
        Me.cbIncludeInactive.ZCheckedColor = 0
        Me.cbIncludeInactive.ZColumnName = "popup_contra_indications"
        Me.cbIncludeInactive.ZControlId = 0
        Me.cbIncludeInactive.ZDatabaseValue = Nothing
        Me.cbIncludeInactive.ZIsKey = False
        Me.cbIncludeInactive.ZSaveValue = "Y"
        Me.cbIncludeInactive.ZTableName = Nothing
        '
        'lblCase
        '
        Me.lblCase.BackColor = System.Drawing.Color.Transparent
        Me.lblCase.Location = New System.Drawing.Point(8, 56)
        Me.lblCase.Name = "lblCase"
        Me.lblCase.Size = New System.Drawing.Size(112, 23)
        Me.lblCase.TabIndex = 23
        Me.lblCase.Text = "Case:"
        Me.lblCase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCase.ZControlId = 0
        '
        'cmbCase
        '
        Me.cmbCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCase.Location = New System.Drawing.Point(120, 56)
        Me.cmbCase.Name = "cmbCase"
        Me.cmbCase.Size = New System.Drawing.Size(520, 26)
        Me.cmbCase.TabIndex = 24
        Me.cmbCase.ZColumnName = ""
        Me.cmbCase.ZComboBoxId = 17
        Me.cmbCase.ZControlId = 0
        Me.cmbCase.ZDataType = ""
        Me.cmbCase.ZIsKey = False
        Me.cmbCase.ZTableName = Nothing
        '
        'lblExternalType
        '
        Me.lblExternalType.BackColor = System.Drawing.Color.Transparent
        Me.lblExternalType.Location = New System.Drawing.Point(8, 240)
        Me.lblExternalType.Name = "lblExternalType"
        Me.lblExternalType.Size = New System.Drawing.Size(112, 23)
        Me.lblExternalType.TabIndex = 21
        Me.lblExternalType.Text = "External Type:"
        Me.lblExternalType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblExternalType.Visible = False
        Me.lblExternalType.ZControlId = 0
        '
        'cmbExternalType
        '
        Me.cmbExternalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExternalType.Location = New System.Drawing.Point(120, 240)
        Me.cmbExternalType.Name = "cmbExternalType"
        Me.cmbExternalType.Size = New System.Drawing.Size(344, 26)
        Me.cmbExternalType.TabIndex = 22
        Me.cmbExternalType.Visible = False
        Me.cmbExternalType.ZColumnName = ""
        Me.cmbExternalType.ZComboBoxId = 17
        Me.cmbExternalType.ZControlId = 0
        Me.cmbExternalType.ZDataType = ""
        Me.cmbExternalType.ZIsKey = False
        Me.cmbExternalType.ZTableName = Nothing
        '
        'cmbOffice
        '
        Me.cmbOffice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOffice.Location = New System.Drawing.Point(120, 144)
        Me.cmbOffice.Name = "cmbOffice"
        Me.cmbOffice.Size = New System.Drawing.Size(496, 26)
        Me.cmbOffice.TabIndex = 18
        Me.cmbOffice.Visible = False
        Me.cmbOffice.ZColumnName = ""
        Me.cmbOffice.ZComboBoxId = 6
        Me.cmbOffice.ZControlId = 0
        Me.cmbOffice.ZDataType = "Number"
        Me.cmbOffice.ZIsKey = False
        Me.cmbOffice.ZTableName = Nothing
        '
        'cmbProvider
        '
        Me.cmbProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProvider.Location = New System.Drawing.Point(120, 176)
        Me.cmbProvider.Name = "cmbProvider"
        Me.cmbProvider.Size = New System.Drawing.Size(496, 26)
        Me.cmbProvider.TabIndex = 20
        Me.cmbProvider.Visible = False
        Me.cmbProvider.ZColumnName = ""
        Me.cmbProvider.ZComboBoxId = 5
        Me.cmbProvider.ZControlId = 0
        Me.cmbProvider.ZDataType = "Number"
        Me.cmbProvider.ZIsKey = False
        Me.cmbProvider.ZTableName = Nothing
        '
        'lblProvider
        '
        Me.lblProvider.BackColor = System.Drawing.Color.Transparent
        Me.lblProvider.Location = New System.Drawing.Point(8, 176)
        Me.lblProvider.Name = "lblProvider"
        Me.lblProvider.Size = New System.Drawing.Size(100, 24)
        Me.lblProvider.TabIndex = 19
        Me.lblProvider.Text = "Provider:"
        Me.lblProvider.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProvider.Visible = False
        Me.lblProvider.ZControlId = 0
        '
        'lblOffice
        '
        Me.lblOffice.BackColor = System.Drawing.Color.Transparent
        Me.lblOffice.Location = New System.Drawing.Point(8, 144)
        Me.lblOffice.Name = "lblOffice"
        Me.lblOffice.Size = New System.Drawing.Size(100, 23)
        Me.lblOffice.TabIndex = 17
        Me.lblOffice.Text = "Office:"
        Me.lblOffice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOffice.Visible = False
        Me.lblOffice.ZControlId = 0
        '
        'lblCaseType
        '
        Me.lblCaseType.BackColor = System.Drawing.Color.Transparent
        Me.lblCaseType.Location = New System.Drawing.Point(8, 208)
        Me.lblCaseType.Name = "lblCaseType"
        Me.lblCaseType.Size = New System.Drawing.Size(96, 23)
        Me.lblCaseType.TabIndex = 15
        Me.lblCaseType.Text = "Case Type:"
        Me.lblCaseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCaseType.Visible = False
        Me.lblCaseType.ZControlId = 0
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Location = New System.Drawing.Point(120, 208)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(344, 26)
        Me.cmbType.TabIndex = 16
        Me.cmbType.Visible = False
        Me.cmbType.ZColumnName = ""
        Me.cmbType.ZComboBoxId = 4
        Me.cmbType.ZControlId = 0
        Me.cmbType.ZDataType = "Number"
        Me.cmbType.ZIsKey = False
        Me.cmbType.ZTableName = Nothing
        '
        'rbRange
        '
        Me.rbRange.BackColor = System.Drawing.Color.Transparent
        Me.rbRange.Location = New System.Drawing.Point(120, 120)
        Me.rbRange.Name = "rbRange"
        Me.rbRange.Size = New System.Drawing.Size(128, 24)
        Me.rbRange.TabIndex = 5
        Me.rbRange.Text = "Range"
        Me.rbRange.UseVisualStyleBackColor = False
        Me.rbRange.ZCheckedColor = 0
        Me.rbRange.ZColumnName = Nothing
        Me.rbRange.ZControlId = 0
        Me.rbRange.ZDatabaseValue = Nothing
        Me.rbRange.ZFamily = 0
        Me.rbRange.ZIsKey = False
        Me.rbRange.ZSaveValue = Nothing
        Me.rbRange.ZTableName = Nothing
        '
        'dtpToDate
        '
        Me.dtpToDate.Checked = False
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpToDate.Location = New System.Drawing.Point(480, 144)
        Me.dtpToDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(160, 24)
        Me.dtpToDate.TabIndex = 3
        Me.dtpToDate.ZColumnName = Nothing
        Me.dtpToDate.ZControlId = 0
        Me.dtpToDate.ZIsKey = False
        Me.dtpToDate.ZTableName = Nothing
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Checked = False
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpFromDate.Location = New System.Drawing.Point(232, 144)
        Me.dtpFromDate.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(160, 24)
        Me.dtpFromDate.TabIndex = 1
        Me.dtpFromDate.ZColumnName = Nothing
        Me.dtpFromDate.ZControlId = 0
        Me.dtpFromDate.ZIsKey = False
        Me.dtpFromDate.ZTableName = Nothing
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.Transparent
        Me.lblToDate.Location = New System.Drawing.Point(408, 144)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(72, 23)
        Me.lblToDate.TabIndex = 2
        Me.lblToDate.Text = "To Date:"
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToDate.ZControlId = 0
        '
        'lblFromDate
        '
        Me.lblFromDate.BackColor = System.Drawing.Color.Transparent
        Me.lblFromDate.Location = New System.Drawing.Point(136, 144)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(88, 23)
        Me.lblFromDate.TabIndex = 0
        Me.lblFromDate.Text = "From Date:"
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFromDate.ZControlId = 0
        '
        'pbCopy
        '
        Me.pbCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbCopy.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbCopy.Location = New System.Drawing.Point(12, 408)
        Me.pbCopy.Name = "pbCopy"
        Me.pbCopy.Size = New System.Drawing.Size(64, 72)
        Me.pbCopy.TabIndex = 5
        Me.pbCopy.Text = "Copy"
        Me.pbCopy.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbCopy.Visible = False
        Me.pbCopy.ZControlId = 0
        '
        'ReportPath
        '
        Me.ReportPath.Width = 0
        '
        'frmReportConfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(754, 543)
        Me.Controls.Add(Me.gbPatientReporting)
        Me.Controls.Add(Me.lvReportsDisplay)
        Me.Name = "frmReportConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reporting"
        Me.ZScreenId = 206
        Me.Controls.SetChildIndex(Me.lvReportsDisplay, 0)
        Me.Controls.SetChildIndex(Me.gbPatientReporting, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPatientReporting.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
