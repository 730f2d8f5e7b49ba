Partial Public Class frmReportEdit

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
    Friend WithEvents txtScreenTitle As Melralin.Solutions.swWindowControls.swTextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportEdit))
        Me.txtScreenTitle = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtRptId = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtPrintedTitle = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtTemplate = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwFileOpen9 = New Melralin.Solutions.swWindowControls.swFileOpen
        Me.SwTextBox10 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel40 = New Melralin.Solutions.swWindowControls.swLabel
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
        Me.txtScreenTitle.Location = New System.Drawing.Point(192, 11)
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
        Me.txtScreenTitle.ZColumnName = "screen_name"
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
        Me.SwLabel1.Text = "Screen Title:"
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
        'txtPrintedTitle
        '
        Me.txtPrintedTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrintedTitle.EnableSpellChecking = False
        Me.txtPrintedTitle.Location = New System.Drawing.Point(192, 43)
        Me.txtPrintedTitle.MaxLength = 50
        Me.txtPrintedTitle.Name = "txtPrintedTitle"
        Me.txtPrintedTitle.Size = New System.Drawing.Size(416, 24)
        Me.txtPrintedTitle.TabIndex = 8
        Me.txtPrintedTitle.Z_Val_FieldReference = Nothing
        Me.txtPrintedTitle.Z_Val_MaskEdit = ""
        Me.txtPrintedTitle.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtPrintedTitle.Z_Val_Required = False
        Me.txtPrintedTitle.Z_Val_ShowErrorIcon = False
        Me.txtPrintedTitle.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtPrintedTitle.Z_Val_ValidText = Nothing
        Me.txtPrintedTitle.ZColumnName = "rpt_name"
        Me.txtPrintedTitle.ZControlId = 0
        Me.txtPrintedTitle.ZDataType = Nothing
        Me.txtPrintedTitle.ZIsKey = False
        Me.txtPrintedTitle.ZNotesMiscKey = False
        Me.txtPrintedTitle.ZScreenPartId = 0
        Me.txtPrintedTitle.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(88, 44)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(98, 23)
        Me.SwLabel2.TabIndex = 7
        Me.SwLabel2.Text = "Printed Title:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'txtTemplate
        '
        Me.txtTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtTemplate.EnableSpellChecking = False
        Me.txtTemplate.Location = New System.Drawing.Point(192, 73)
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
        Me.SwLabel3.Location = New System.Drawing.Point(88, 74)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(98, 23)
        Me.SwLabel3.TabIndex = 9
        Me.SwLabel3.Text = "Template:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'SwFileOpen9
        '
        Me.SwFileOpen9.Image = CType(resources.GetObject("SwFileOpen9.Image"), System.Drawing.Image)
        Me.SwFileOpen9.Location = New System.Drawing.Point(576, 105)
        Me.SwFileOpen9.MyFieldToUpdate = Me.SwTextBox10
        Me.SwFileOpen9.Name = "SwFileOpen9"
        Me.SwFileOpen9.Size = New System.Drawing.Size(32, 25)
        Me.SwFileOpen9.TabIndex = 28
        Me.SwFileOpen9.ZFolderOnly = True
        '
        'SwTextBox10
        '
        Me.SwTextBox10.EnableSpellChecking = False
        Me.SwTextBox10.Location = New System.Drawing.Point(192, 105)
        Me.SwTextBox10.MaxLength = 100
        Me.SwTextBox10.Name = "SwTextBox10"
        Me.SwTextBox10.Size = New System.Drawing.Size(386, 24)
        Me.SwTextBox10.TabIndex = 27
        Me.SwTextBox10.Z_Val_FieldReference = Nothing
        Me.SwTextBox10.Z_Val_MaskEdit = ""
        Me.SwTextBox10.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.SwTextBox10.Z_Val_Required = False
        Me.SwTextBox10.Z_Val_ShowErrorIcon = False
        Me.SwTextBox10.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.SwTextBox10.Z_Val_ValidText = Nothing
        Me.SwTextBox10.ZColumnName = "rpt_path"
        Me.SwTextBox10.ZControlId = 0
        Me.SwTextBox10.ZDataType = Nothing
        Me.SwTextBox10.ZIsKey = False
        Me.SwTextBox10.ZNotesMiscKey = False
        Me.SwTextBox10.ZScreenPartId = 0
        Me.SwTextBox10.ZTableName = Nothing
        '
        'SwLabel40
        '
        Me.SwLabel40.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel40.Location = New System.Drawing.Point(88, 106)
        Me.SwLabel40.Name = "SwLabel40"
        Me.SwLabel40.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel40.TabIndex = 26
        Me.SwLabel40.Text = "Path:"
        Me.SwLabel40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel40.ZControlId = 0
        '
        'frmReportEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(613, 168)
        Me.Controls.Add(Me.SwFileOpen9)
        Me.Controls.Add(Me.SwTextBox10)
        Me.Controls.Add(Me.SwLabel40)
        Me.Controls.Add(Me.txtTemplate)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.txtPrintedTitle)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.txtRptId)
        Me.Controls.Add(Me.txtScreenTitle)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "frmReportEdit"
        Me.Text = "Report Edit"
        Me.ZTableName = "report_master"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtScreenTitle, 0)
        Me.Controls.SetChildIndex(Me.txtRptId, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtPrintedTitle, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtTemplate, 0)
        Me.Controls.SetChildIndex(Me.SwLabel40, 0)
        Me.Controls.SetChildIndex(Me.SwTextBox10, 0)
        Me.Controls.SetChildIndex(Me.SwFileOpen9, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtRptId As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtPrintedTitle As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtTemplate As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwFileOpen9 As Melralin.Solutions.swWindowControls.swFileOpen
    Friend WithEvents SwTextBox10 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel40 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel

End Class
