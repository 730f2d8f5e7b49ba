Partial Class frmReportExplorer
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

#Region " Windows Form Designer generated code "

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

    Friend WithEvents tvReport As System.Windows.Forms.TreeView
    Friend WithEvents lblReportName As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents miNewSubItem As System.Windows.Forms.MenuItem
    Friend WithEvents miEdit As System.Windows.Forms.MenuItem
    Friend WithEvents btnDown As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnUp As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnEdit As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnConfig As Melralin.Solutions.swWindowControls.swButtonGeneric

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportExplorer))
		Me.tvReport = New System.Windows.Forms.TreeView()
		Me.lblReportName = New Melralin.Solutions.swWindowControls.swLabel()
		Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
		Me.miEdit = New System.Windows.Forms.MenuItem()
		Me.miNewSubItem = New System.Windows.Forms.MenuItem()
		Me.btnDown = New Melralin.Solutions.swWindowControls.swButtonGeneric()
		Me.btnUp = New Melralin.Solutions.swWindowControls.swButtonGeneric()
		Me.btnEdit = New Melralin.Solutions.swWindowControls.swButtonGeneric()
		Me.btnConfig = New Melralin.Solutions.swWindowControls.swButtonGeneric()
		Me.pnlStandard.SuspendLayout()
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlStandard
		'
		Me.pnlStandard.Controls.Add(Me.btnConfig)
		Me.pnlStandard.Controls.Add(Me.btnDown)
		Me.pnlStandard.Controls.Add(Me.btnUp)
		Me.pnlStandard.Controls.Add(Me.btnEdit)
		Me.pnlStandard.Size = New System.Drawing.Size(88, 572)
		Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.btnEdit, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.btnUp, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.btnDown, 0)
		Me.pnlStandard.Controls.SetChildIndex(Me.btnConfig, 0)
		'
		'swButtonClose
		'
		Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
		'
		'tvReport
		'
		Me.tvReport.FullRowSelect = True
		Me.tvReport.HideSelection = False
		Me.tvReport.Location = New System.Drawing.Point(104, 40)
		Me.tvReport.Name = "tvReport"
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
		Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.lblReportName.ZControlId = 0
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
		Me.btnDown.ZControlId = 0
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
		Me.btnUp.ZControlId = 0
		'
		'btnEdit
		'
		Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnEdit.Location = New System.Drawing.Point(11, 104)
		Me.btnEdit.Name = "btnEdit"
		Me.btnEdit.Size = New System.Drawing.Size(64, 64)
		Me.btnEdit.TabIndex = 12
		Me.btnEdit.Text = "Edit"
		Me.btnEdit.ZControlId = 0
		'
		'btnConfig
		'
		Me.btnConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnConfig.Location = New System.Drawing.Point(12, 408)
		Me.btnConfig.Name = "btnConfig"
		Me.btnConfig.Size = New System.Drawing.Size(64, 64)
		Me.btnConfig.TabIndex = 16
		Me.btnConfig.Text = "Mass Config"
		Me.btnConfig.Visible = False
		Me.btnConfig.ZControlId = 0
		'
		'frmReportExplorer
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
		Me.ClientSize = New System.Drawing.Size(618, 572)
		Me.Controls.Add(Me.lblReportName)
		Me.Controls.Add(Me.tvReport)
		Me.Name = "frmReportExplorer"
		Me.Text = "Report Explorer"
		Me.ZScreenId = 212
		Me.Controls.SetChildIndex(Me.tvReport, 0)
		Me.Controls.SetChildIndex(Me.pnlStandard, 0)
		Me.Controls.SetChildIndex(Me.lblReportName, 0)
		Me.pnlStandard.ResumeLayout(False)
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

#End Region

End Class
