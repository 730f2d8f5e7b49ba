<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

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

    Private components As System.ComponentModel.IContainer

<System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Me.lvReports = New System.Windows.Forms.ListView
        Me.ReportsId = New System.Windows.Forms.ColumnHeader
        Me.Reports = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pbEdit = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.lvReportsDisplay = New System.Windows.Forms.ListView
        Me.pbTitles = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbTitles)
        Me.pnlStandard.Controls.Add(Me.pbEdit)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbEdit, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbTitles, 0)
        '
        'lvReports
        '
        Me.lvReports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ReportsId, Me.Reports, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvReports.FullRowSelect = True
        Me.lvReports.GridLines = True
        Me.lvReports.HideSelection = False
        Me.lvReports.Location = New System.Drawing.Point(86, 10)
        Me.lvReports.MultiSelect = False
        Me.lvReports.Name = "lvReports"
        Me.lvReports.Size = New System.Drawing.Size(910, 320)
        Me.lvReports.TabIndex = 6
        Me.lvReports.UseCompatibleStateImageBehavior = False
        Me.lvReports.View = System.Windows.Forms.View.Details
        '
        'ReportsId
        '
        Me.ReportsId.Text = "ReportsId"
        Me.ReportsId.Width = 0
        '
        'Reports
        '
        Me.Reports.Text = "Screen Title"
        Me.Reports.Width = 335
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Printed Report Title"
        Me.ColumnHeader1.Width = 310
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Template file"
        Me.ColumnHeader2.Width = 230
        '
        'pbEdit
        '
        Me.pbEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbEdit.Location = New System.Drawing.Point(8, 139)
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
        '
        'pbTitles
        '
        Me.pbTitles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbTitles.Location = New System.Drawing.Point(8, 264)
        Me.pbTitles.Name = "pbTitles"
        Me.pbTitles.Size = New System.Drawing.Size(64, 64)
        Me.pbTitles.TabIndex = 6
        Me.pbTitles.Text = "Titles"
        Me.pbTitles.ZControlId = 0
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 342)
        Me.Controls.Add(Me.lvReports)
        Me.Name = "frmReport"
        Me.Text = "Report Configuration"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lvReports, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub

    Private WithEvents lvReports As System.Windows.Forms.ListView
    Private WithEvents Reports As System.Windows.Forms.ColumnHeader
    Private WithEvents ReportsId As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbEdit As Melralin.Solutions.swWindowControls.swButtonGeneric
    Private WithEvents lvReportsDisplay As System.Windows.Forms.ListView
    Friend WithEvents pbTitles As Melralin.Solutions.swWindowControls.swButtonGeneric
End Class
