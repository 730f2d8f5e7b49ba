Partial Public Class frmReportSectionsList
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

    Friend WithEvents lblReportName As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents txtReportName As System.Windows.Forms.TextBox
    Private WithEvents lvRepSections As System.Windows.Forms.ListView
    Private WithEvents Reports As System.Windows.Forms.ColumnHeader
    Private WithEvents SequenceNo As System.Windows.Forms.ColumnHeader
    Private WithEvents PrintDescription As System.Windows.Forms.ColumnHeader
    Private WithEvents SecId As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnUp As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnEdit1 As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnConfig As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnDown As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportSectionsList))
        Me.lvRepSections = New System.Windows.Forms.ListView
        Me.Reports = New System.Windows.Forms.ColumnHeader
        Me.SequenceNo = New System.Windows.Forms.ColumnHeader
        Me.PrintDescription = New System.Windows.Forms.ColumnHeader
        Me.SecId = New System.Windows.Forms.ColumnHeader
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.lblReportName = New Melralin.Solutions.swWindowControls.swLabel
        Me.btnEdit1 = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnConfig = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnDown = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnUp = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnDown)
        Me.pnlStandard.Controls.Add(Me.btnUp)
        Me.pnlStandard.Controls.Add(Me.btnConfig)
        Me.pnlStandard.Controls.Add(Me.btnEdit1)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 408)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnEdit1, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnConfig, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnUp, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnDown, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'lvRepSections
        '
        Me.lvRepSections.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Reports, Me.SequenceNo, Me.PrintDescription, Me.SecId})
        Me.lvRepSections.FullRowSelect = True
        Me.lvRepSections.GridLines = True
        Me.lvRepSections.Location = New System.Drawing.Point(104, 80)
        Me.lvRepSections.MultiSelect = False
        Me.lvRepSections.Name = "lvRepSections"
        Me.lvRepSections.Size = New System.Drawing.Size(592, 320)
        Me.lvRepSections.TabIndex = 0
        Me.lvRepSections.View = System.Windows.Forms.View.Details
        '
        'Reports
        '
        Me.Reports.Text = "Section Name"
        Me.Reports.Width = 318
        '
        'SequenceNo
        '
        Me.SequenceNo.Text = "Sequence No"
        Me.SequenceNo.Width = 110
        '
        'PrintDescription
        '
        Me.PrintDescription.Text = "Print Description"
        Me.PrintDescription.Width = 137
        '
        'SecId
        '
        Me.SecId.Text = "SectionId"
        Me.SecId.Width = 0
        '
        'txtReportName
        '
        Me.txtReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.Location = New System.Drawing.Point(208, 16)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(480, 20)
        Me.txtReportName.TabIndex = 6
        Me.txtReportName.Text = ""
        '
        'lblReportName
        '
        Me.lblReportName.BackColor = System.Drawing.Color.Transparent
        Me.lblReportName.Location = New System.Drawing.Point(104, 16)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReportName.Size = New System.Drawing.Size(104, 20)
        Me.lblReportName.TabIndex = 10
        Me.lblReportName.Text = "Report Name:"
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEdit1
        '
        Me.btnEdit1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit1.Location = New System.Drawing.Point(11, 104)
        Me.btnEdit1.Name = "btnEdit1"
        Me.btnEdit1.TabIndex = 1
        Me.btnEdit1.Text = "Edit"
        '
        'btnConfig
        '
        Me.btnConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnConfig.Location = New System.Drawing.Point(11, 184)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.TabIndex = 2
        Me.btnConfig.Text = "Config"
        '
        'btnDown
        '
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDown.Location = New System.Drawing.Point(12, 352)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(64, 48)
        Me.btnDown.TabIndex = 7
        Me.btnDown.Text = "Down"
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnUp
        '
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.Location = New System.Drawing.Point(12, 296)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(64, 48)
        Me.btnUp.TabIndex = 6
        Me.btnUp.Text = "Up"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(104, 48)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.TabIndex = 11
        Me.SwLabel1.Text = "Sections"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmReportSectionsList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(706, 408)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.lblReportName)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lvRepSections)
        Me.Name = "frmReportSectionsList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List Report Sections"
        Me.Controls.SetChildIndex(Me.lvRepSections, 0)
        Me.Controls.SetChildIndex(Me.txtReportName, 0)
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
