<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXrayReport
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pbCompare As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lvVisits As Melralin.Solutions.swWindowControls.swListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents rbLatest As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbAll As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbSelection As Melralin.Solutions.swWindowControls.swRadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbCompare = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.rbLatest = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.rbAll = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbSelection = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.lvVisits = New Melralin.Solutions.swWindowControls.swListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbCompare)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 264)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCompare, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'pbCompare
        '
        Me.pbCompare.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCompare.Location = New System.Drawing.Point(8, 96)
        Me.pbCompare.Name = "pbCompare"
        Me.pbCompare.Size = New System.Drawing.Size(64, 64)
        Me.pbCompare.TabIndex = 1
        Me.pbCompare.Text = "Create XRay Report"
        Me.pbCompare.ZControlId = 0
        '
        'rbLatest
        '
        Me.rbLatest.BackColor = System.Drawing.Color.Transparent
        Me.rbLatest.Location = New System.Drawing.Point(128, 40)
        Me.rbLatest.Name = "rbLatest"
        Me.rbLatest.Size = New System.Drawing.Size(184, 24)
        Me.rbLatest.TabIndex = 0
        Me.rbLatest.Text = "Lastest XRay Findings"
        Me.rbLatest.UseVisualStyleBackColor = False
        Me.rbLatest.ZCheckedColor = 0
        Me.rbLatest.ZColumnName = "cerv_antalgia"
        Me.rbLatest.ZControlId = 0
        Me.rbLatest.ZDatabaseValue = Nothing
        Me.rbLatest.ZFamily = 1
        Me.rbLatest.ZIsKey = False
        Me.rbLatest.ZSaveValue = Nothing
        Me.rbLatest.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(88, 8)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(176, 23)
        Me.SwLabel3.TabIndex = 85
        Me.SwLabel3.Text = "Print XRay Report from:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'rbAll
        '
        Me.rbAll.BackColor = System.Drawing.Color.Transparent
        Me.rbAll.Location = New System.Drawing.Point(128, 72)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(176, 24)
        Me.rbAll.TabIndex = 86
        Me.rbAll.Text = "All XRay Findings"
        Me.rbAll.UseVisualStyleBackColor = False
        Me.rbAll.ZCheckedColor = 0
        Me.rbAll.ZColumnName = "cerv_antalgia"
        Me.rbAll.ZControlId = 0
        Me.rbAll.ZDatabaseValue = Nothing
        Me.rbAll.ZFamily = 1
        Me.rbAll.ZIsKey = False
        Me.rbAll.ZSaveValue = Nothing
        Me.rbAll.ZTableName = Nothing
        '
        'rbSelection
        '
        Me.rbSelection.BackColor = System.Drawing.Color.Transparent
        Me.rbSelection.Location = New System.Drawing.Point(128, 104)
        Me.rbSelection.Name = "rbSelection"
        Me.rbSelection.Size = New System.Drawing.Size(216, 24)
        Me.rbSelection.TabIndex = 87
        Me.rbSelection.Text = "Selection of XRay Findings"
        Me.rbSelection.UseVisualStyleBackColor = False
        Me.rbSelection.ZCheckedColor = 0
        Me.rbSelection.ZColumnName = "cerv_antalgia"
        Me.rbSelection.ZControlId = 0
        Me.rbSelection.ZDatabaseValue = Nothing
        Me.rbSelection.ZFamily = 1
        Me.rbSelection.ZIsKey = False
        Me.rbSelection.ZSaveValue = Nothing
        Me.rbSelection.ZTableName = Nothing
        '
        'lvVisits
        '
        Me.lvVisits.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvVisits.FullRowSelect = True
        Me.lvVisits.GridLines = True
        Me.lvVisits.HideSelection = False
        Me.lvVisits.Location = New System.Drawing.Point(152, 128)
        Me.lvVisits.MultiSelect = False
        Me.lvVisits.Name = "lvVisits"
        Me.lvVisits.Size = New System.Drawing.Size(472, 128)
        Me.lvVisits.TabIndex = 88
        Me.lvVisits.UseCompatibleStateImageBehavior = False
        Me.lvVisits.View = System.Windows.Forms.View.Details
        Me.lvVisits.ZAllowDelete = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date"
        Me.ColumnHeader2.Width = 118
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Type"
        Me.ColumnHeader3.Width = 327
        '
        'frmXrayReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(674, 264)
        Me.Controls.Add(Me.lvVisits)
        Me.Controls.Add(Me.rbSelection)
        Me.Controls.Add(Me.rbAll)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.rbLatest)
        Me.Name = "frmXrayReport"
        Me.Text = "XRay Reports"
        Me.ZScreenId = 211
        Me.Controls.SetChildIndex(Me.rbLatest, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.rbAll, 0)
        Me.Controls.SetChildIndex(Me.rbSelection, 0)
        Me.Controls.SetChildIndex(Me.lvVisits, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
