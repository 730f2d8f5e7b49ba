Imports Melralin.Solutions


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportTitlesEdit
	Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave
#Region " Windows Form Designer generated code "
	Friend WithEvents txtRptId As Melralin.Solutions.swWindowControls.swTextBox
	Friend WithEvents txtTemplate As Melralin.Solutions.swWindowControls.swTextBox

	Friend WithEvents txtRptTitlesId As Melralin.Solutions.swWindowControls.swTextBox
	Friend WithEvents cmbStatus As Melralin.Solutions.swWindowControls.swComboBox
	Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtScreenTitle As Melralin.Solutions.swWindowControls.swTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.txtScreenTitle = New Melralin.Solutions.swWindowControls.swTextBox
		Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
		Me.txtRptId = New Melralin.Solutions.swWindowControls.swTextBox
		Me.txtTemplate = New Melralin.Solutions.swWindowControls.swTextBox
		Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
		Me.txtRptTitlesId = New Melralin.Solutions.swWindowControls.swTextBox
		Me.cmbStatus = New Melralin.Solutions.swWindowControls.swComboBox
		Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
		Me.pnlStandard.SuspendLayout()
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlStandard
		'
		Me.pnlStandard.Size = New System.Drawing.Size(80, 168)
		'
		'txtScreenTitle
		'
		Me.txtScreenTitle.BackColor = System.Drawing.SystemColors.Window
		Me.txtScreenTitle.EnableSpellChecking = False
		Me.txtScreenTitle.Location = New System.Drawing.Point(259, 11)
		Me.txtScreenTitle.MaxLength = 50
		Me.txtScreenTitle.Name = "txtScreenTitle"
		Me.txtScreenTitle.Size = New System.Drawing.Size(416, 24)
		Me.txtScreenTitle.TabIndex = 4
		Me.txtScreenTitle.Z_Val_FieldReference = Nothing
		Me.txtScreenTitle.Z_Val_MaskEdit = ""
		Me.txtScreenTitle.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtScreenTitle.Z_Val_Required = False
		Me.txtScreenTitle.Z_Val_ShowErrorIcon = False
		Me.txtScreenTitle.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
		Me.txtScreenTitle.Z_Val_ValidText = Nothing
		Me.txtScreenTitle.ZColumnName = "rpt_title"
		Me.txtScreenTitle.ZControlId = 0
		Me.txtScreenTitle.ZDataType = Nothing
		Me.txtScreenTitle.ZIsKey = False
		Me.txtScreenTitle.ZNotesMiscKey = False
		Me.txtScreenTitle.ZScreenPartId = 0
		Me.txtScreenTitle.ZTableName = Nothing
		'
		'SwLabel1
		'
		Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel1.Location = New System.Drawing.Point(88, 12)
		Me.SwLabel1.Name = "SwLabel1"
		Me.SwLabel1.Size = New System.Drawing.Size(109, 23)
		Me.SwLabel1.TabIndex = 3
		Me.SwLabel1.Text = "Printed Title:"
		Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel1.ZControlId = 0
		'
		'txtRptId
		'
		Me.txtRptId.EnableSpellChecking = False
		Me.txtRptId.Location = New System.Drawing.Point(538, 140)
		Me.txtRptId.MaxLength = 50
		Me.txtRptId.Name = "txtRptId"
		Me.txtRptId.Size = New System.Drawing.Size(63, 24)
		Me.txtRptId.TabIndex = 6
		Me.txtRptId.Visible = False
		Me.txtRptId.Z_Val_FieldReference = Nothing
		Me.txtRptId.Z_Val_MaskEdit = ""
		Me.txtRptId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtRptId.Z_Val_Required = False
		Me.txtRptId.Z_Val_ShowErrorIcon = False
		Me.txtRptId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
		Me.txtRptId.Z_Val_ValidText = Nothing
		Me.txtRptId.ZColumnName = "rpt_id"
		Me.txtRptId.ZControlId = 0
		Me.txtRptId.ZDataType = "Number"
		Me.txtRptId.ZIsKey = True
		Me.txtRptId.ZNotesMiscKey = False
		Me.txtRptId.ZScreenPartId = 0
		Me.txtRptId.ZTableName = Nothing
		'
		'txtTemplate
		'
		Me.txtTemplate.BackColor = System.Drawing.SystemColors.Window
		Me.txtTemplate.EnableSpellChecking = False
		Me.txtTemplate.Location = New System.Drawing.Point(259, 41)
		Me.txtTemplate.MaxLength = 50
		Me.txtTemplate.Name = "txtTemplate"
		Me.txtTemplate.Size = New System.Drawing.Size(416, 24)
		Me.txtTemplate.TabIndex = 10
		Me.txtTemplate.Z_Val_FieldReference = Nothing
		Me.txtTemplate.Z_Val_MaskEdit = ""
		Me.txtTemplate.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtTemplate.Z_Val_Required = False
		Me.txtTemplate.Z_Val_ShowErrorIcon = False
		Me.txtTemplate.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
		Me.txtTemplate.Z_Val_ValidText = Nothing
		Me.txtTemplate.ZColumnName = "rpt_file"
		Me.txtTemplate.ZControlId = 0
		Me.txtTemplate.ZDataType = Nothing
		Me.txtTemplate.ZIsKey = False
		Me.txtTemplate.ZNotesMiscKey = False
		Me.txtTemplate.ZScreenPartId = 0
		Me.txtTemplate.ZTableName = Nothing
		'
		'SwLabel3
		'
		Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel3.Location = New System.Drawing.Point(88, 42)
		Me.SwLabel3.Name = "SwLabel3"
		Me.SwLabel3.Size = New System.Drawing.Size(165, 23)
		Me.SwLabel3.TabIndex = 9
		Me.SwLabel3.Text = "Template Override:"
		Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel3.ZControlId = 0
		'
		'txtRptTitlesId
		'
		Me.txtRptTitlesId.EnableSpellChecking = False
		Me.txtRptTitlesId.Location = New System.Drawing.Point(408, 140)
		Me.txtRptTitlesId.MaxLength = 50
		Me.txtRptTitlesId.Name = "txtRptTitlesId"
		Me.txtRptTitlesId.Size = New System.Drawing.Size(63, 24)
		Me.txtRptTitlesId.TabIndex = 29
		Me.txtRptTitlesId.Visible = False
		Me.txtRptTitlesId.Z_Val_FieldReference = Nothing
		Me.txtRptTitlesId.Z_Val_MaskEdit = ""
		Me.txtRptTitlesId.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
		Me.txtRptTitlesId.Z_Val_Required = False
		Me.txtRptTitlesId.Z_Val_ShowErrorIcon = False
		Me.txtRptTitlesId.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
		Me.txtRptTitlesId.Z_Val_ValidText = Nothing
		Me.txtRptTitlesId.ZColumnName = "rpt_titles_id"
		Me.txtRptTitlesId.ZControlId = 0
		Me.txtRptTitlesId.ZDataType = "Number"
		Me.txtRptTitlesId.ZIsKey = True
		Me.txtRptTitlesId.ZNotesMiscKey = False
		Me.txtRptTitlesId.ZScreenPartId = 0
		Me.txtRptTitlesId.ZTableName = Nothing
		'
		'cmbStatus
		'
		Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbStatus.Location = New System.Drawing.Point(259, 71)
		Me.cmbStatus.Name = "cmbStatus"
		Me.cmbStatus.Size = New System.Drawing.Size(121, 26)
		Me.cmbStatus.TabIndex = 31
		Me.cmbStatus.ZColumnName = "status"
		Me.cmbStatus.ZComboBoxId = -11
		Me.cmbStatus.ZControlId = 0
		Me.cmbStatus.ZDataType = Nothing
		Me.cmbStatus.ZIsKey = False
		Me.cmbStatus.ZTableName = Nothing
		'
		'SwLabel2
		'
		Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel2.Location = New System.Drawing.Point(88, 72)
		Me.SwLabel2.Name = "SwLabel2"
		Me.SwLabel2.Size = New System.Drawing.Size(100, 23)
		Me.SwLabel2.TabIndex = 30
		Me.SwLabel2.Text = "Status:"
		Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.SwLabel2.ZControlId = 0
		'
		'frmReportTitlesEdit
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
		Me.ClientSize = New System.Drawing.Size(687, 168)
		Me.Controls.Add(Me.cmbStatus)
		Me.Controls.Add(Me.SwLabel2)
		Me.Controls.Add(Me.txtRptTitlesId)
		Me.Controls.Add(Me.txtTemplate)
		Me.Controls.Add(Me.SwLabel3)
		Me.Controls.Add(Me.txtRptId)
		Me.Controls.Add(Me.txtScreenTitle)
		Me.Controls.Add(Me.SwLabel1)
		Me.Name = "frmReportTitlesEdit"
		Me.Text = "Report Titles Edit"
		Me.ZTableName = "report_titles"
		Me.Controls.SetChildIndex(Me.pnlStandard, 0)
		Me.Controls.SetChildIndex(Me.SwLabel1, 0)
		Me.Controls.SetChildIndex(Me.txtScreenTitle, 0)
		Me.Controls.SetChildIndex(Me.txtRptId, 0)
		Me.Controls.SetChildIndex(Me.SwLabel3, 0)
		Me.Controls.SetChildIndex(Me.txtTemplate, 0)
		Me.Controls.SetChildIndex(Me.txtRptTitlesId, 0)
		Me.Controls.SetChildIndex(Me.SwLabel2, 0)
		Me.Controls.SetChildIndex(Me.cmbStatus, 0)
		Me.pnlStandard.ResumeLayout(False)
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region

End Class
