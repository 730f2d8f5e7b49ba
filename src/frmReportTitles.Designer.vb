<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportTitles
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lvReports = New Melralin.Solutions.swWindowControls.swListView
        Me.ReportTitleId = New System.Windows.Forms.ColumnHeader
        Me.Reports = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.pbEdit = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.lvReportsDisplay = New Melralin.Solutions.swWindowControls.swListView
        Me.pbNew = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pbSelect = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.txtReport = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSelect)
        Me.pnlStandard.Controls.Add(Me.pbNew)
        Me.pnlStandard.Controls.Add(Me.pbEdit)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbEdit, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbNew, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSelect, 0)
        '
        'lvReports
        '
        Me.lvReports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ReportTitleId, Me.Reports, Me.ColumnHeader2, Me.ColumnHeader1})
        Me.lvReports.FullRowSelect = True
        Me.lvReports.GridLines = True
        Me.lvReports.HideSelection = False
        Me.lvReports.Location = New System.Drawing.Point(86, 45)
        Me.lvReports.MultiSelect = False
        Me.lvReports.Name = "lvReports"
        Me.lvReports.Size = New System.Drawing.Size(910, 283)
        Me.lvReports.TabIndex = 6
        Me.lvReports.UseCompatibleStateImageBehavior = False
        Me.lvReports.View = System.Windows.Forms.View.Details
        Me.lvReports.ZAllowDelete = True
        '
        'ReportTitleId
        '
        Me.ReportTitleId.Text = "ReportsId"
        Me.ReportTitleId.Width = 0
        '
        'Reports
        '
        Me.Reports.Text = "Title"
        Me.Reports.Width = 374
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Template file"
        Me.ColumnHeader2.Width = 366
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Status"
        Me.ColumnHeader1.Width = 134
        '
        'pbEdit
        '
        Me.pbEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbEdit.Location = New System.Drawing.Point(8, 191)
        Me.pbEdit.Name = "pbEdit"
        Me.pbEdit.Size = New System.Drawing.Size(64, 64)
        Me.pbEdit.TabIndex = 5
        Me.pbEdit.Text = "Edit"
        Me.pbEdit.ZControlId = 0
        '
        'lvReportsDisplay
        '
        Me.lvReportsDisplay.FullRowSelect = True
        Me.lvReportsDisplay.GridLines = True
        Me.lvReportsDisplay.HideSelection = False
        Me.lvReportsDisplay.Location = New System.Drawing.Point(86, 10)
        Me.lvReportsDisplay.MultiSelect = False
        Me.lvReportsDisplay.Name = "lvReportsDisplay"
        Me.lvReportsDisplay.Size = New System.Drawing.Size(910, 320)
        Me.lvReportsDisplay.TabIndex = 6
        Me.lvReportsDisplay.UseCompatibleStateImageBehavior = False
        Me.lvReportsDisplay.View = System.Windows.Forms.View.Details
        Me.lvReportsDisplay.ZAllowDelete = False
        '
        'pbNew
        '
        Me.pbNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbNew.Location = New System.Drawing.Point(8, 121)
        Me.pbNew.Name = "pbNew"
        Me.pbNew.Size = New System.Drawing.Size(64, 64)
        Me.pbNew.TabIndex = 6
        Me.pbNew.Text = "New"
        Me.pbNew.ZControlId = 0
        '
        'pbSelect
        '
        Me.pbSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSelect.Location = New System.Drawing.Point(8, 139)
        Me.pbSelect.Name = "pbSelect"
        Me.pbSelect.Size = New System.Drawing.Size(64, 64)
        Me.pbSelect.TabIndex = 7
        Me.pbSelect.Text = "Select"
        Me.pbSelect.ZControlId = 0
        '
        'txtReport
        '
        Me.txtReport.BackColor = System.Drawing.Color.White
        Me.txtReport.EnableSpellChecking = False
        Me.txtReport.Location = New System.Drawing.Point(176, 11)
        Me.txtReport.MaxLength = 30
        Me.txtReport.Name = "txtReport"
        Me.txtReport.ReadOnly = True
        Me.txtReport.Size = New System.Drawing.Size(382, 24)
        Me.txtReport.TabIndex = 8
        Me.txtReport.Z_Val_FieldReference = Nothing
        Me.txtReport.Z_Val_MaskEdit = ""
        Me.txtReport.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.far_general
        Me.txtReport.Z_Val_Required = False
        Me.txtReport.Z_Val_ShowErrorIcon = False
        Me.txtReport.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.masked
        Me.txtReport.Z_Val_ValidText = Nothing
        Me.txtReport.ZColumnName = ""
        Me.txtReport.ZControlId = 0
        Me.txtReport.ZDataType = Nothing
        Me.txtReport.ZIsKey = False
        Me.txtReport.ZNotesMiscKey = False
        Me.txtReport.ZScreenPartId = 0
        Me.txtReport.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(104, 12)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(100, 23)
        Me.SwLabel1.TabIndex = 7
        Me.SwLabel1.Text = "Report:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'frmReportTitles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 342)
        Me.Controls.Add(Me.txtReport)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.lvReports)
        Me.Name = "frmReportTitles"
        Me.Text = "Report Titles"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lvReports, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtReport, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents lvReports As Melralin.Solutions.swWindowControls.swListView
    Private WithEvents Reports As System.Windows.Forms.ColumnHeader
    Private WithEvents ReportTitleId As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbEdit As Melralin.Solutions.swWindowControls.swButtonGeneric
    Private WithEvents lvReportsDisplay As Melralin.Solutions.swWindowControls.swListView
    Friend WithEvents pbNew As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbSelect As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents txtReport As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
End Class
