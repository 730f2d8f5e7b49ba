Partial Class frmReportExplorer
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportExplorer))
        Me.tvReport = New System.Windows.Forms.TreeView
        Me.lblReportName = New melralin.solutions.swWindowControls.swLabel
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.miEdit = New System.Windows.Forms.MenuItem
        Me.miNewSubItem = New System.Windows.Forms.MenuItem
        Me.btnDown = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnUp = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnEdit = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnConfig = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnConfig)
        Me.pnlStandard.Controls.Add(Me.btnDown)
        Me.pnlStandard.Controls.Add(Me.btnUp)
        Me.pnlStandard.Controls.Add(Me.btnEdit)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 572)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnUp, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnDown, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnConfig, 0)
        '
        'tvReport
        '
        Me.tvReport.FullRowSelect = True
        Me.tvReport.HideSelection = False
        Me.tvReport.ImageIndex = -1
        Me.tvReport.Location = New System.Drawing.Point(104, 40)
        Me.tvReport.Name = "tvReport"
        Me.tvReport.SelectedImageIndex = -1
        Me.tvReport.Size = New System.Drawing.Size(504, 520)
        Me.tvReport.TabIndex = 0
        '
        'lblReportName
        '
        Me.lblReportName.BackColor = System.Drawing.Color.Transparent
        Me.lblReportName.Location = New System.Drawing.Point(104, 8)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(504, 20)
        Me.lblReportName.TabIndex = 9
        Me.lblReportName.Text = "Report Name :"
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miEdit, Me.miNewSubItem})
        '
        'miEdit
        '
        Me.miEdit.Index = 0
        Me.miEdit.Text = "Edit"
        '
        'miNewSubItem
        '
        Me.miNewSubItem.Index = 1
        Me.miNewSubItem.Text = "New Sub Item"
        '
        'btnDown
        '
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDown.Location = New System.Drawing.Point(11, 240)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(64, 48)
        Me.btnDown.TabIndex = 15
        Me.btnDown.Text = "Down"
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnUp
        '
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.Location = New System.Drawing.Point(11, 184)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(64, 48)
        Me.btnUp.TabIndex = 14
        Me.btnUp.Text = "Up"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnEdit
        '
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(11, 104)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 12
        Me.btnEdit.Text = "Edit"
        '
        'btnConfig
        '
        Me.btnConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnConfig.Location = New System.Drawing.Point(12, 408)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.TabIndex = 16
        Me.btnConfig.Text = "Mass Config"
        Me.btnConfig.Visible = False
        '
        'frmReportExplorer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(618, 572)
        Me.Controls.Add(Me.lblReportName)
        Me.Controls.Add(Me.tvReport)
        Me.Name = "frmReportExplorer"
        Me.Text = "Report Explorer"
        Me.Controls.SetChildIndex(Me.tvReport, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
