Partial Public Class frmReportSubSectionsList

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportSubSectionsList))
        Me.lvSubRepSec = New System.Windows.Forms.ListView
        Me.Reports = New System.Windows.Forms.ColumnHeader
        Me.SequenceNo = New System.Windows.Forms.ColumnHeader
        Me.PrintDescription = New System.Windows.Forms.ColumnHeader
        Me.LblId = New System.Windows.Forms.ColumnHeader
        Me.subSecId = New System.Windows.Forms.ColumnHeader
        Me.lblSections = New melralin.solutions.swWindowControls.swLabel
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.lblReportName = New melralin.solutions.swWindowControls.swLabel
        Me.txtSectionName = New System.Windows.Forms.TextBox
        Me.Label1 = New melralin.solutions.swWindowControls.swLabel
        Me.btnDown = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnUp = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnConfig = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnEdit = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnDown)
        Me.pnlStandard.Controls.Add(Me.btnUp)
        Me.pnlStandard.Controls.Add(Me.btnConfig)
        Me.pnlStandard.Controls.Add(Me.btnEdit)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 384)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnConfig, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnUp, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnDown, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'lvSubRepSec
        '
        Me.lvSubRepSec.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Reports, Me.SequenceNo, Me.PrintDescription, Me.LblId, Me.subSecId})
        Me.lvSubRepSec.FullRowSelect = True
        Me.lvSubRepSec.GridLines = True
        Me.lvSubRepSec.Location = New System.Drawing.Point(96, 104)
        Me.lvSubRepSec.MultiSelect = False
        Me.lvSubRepSec.Name = "lvSubRepSec"
        Me.lvSubRepSec.Size = New System.Drawing.Size(560, 272)
        Me.lvSubRepSec.TabIndex = 0
        Me.lvSubRepSec.View = System.Windows.Forms.View.Details
        '
        'Reports
        '
        Me.Reports.Text = "Sub Sections Name"
        Me.Reports.Width = 295
        '
        'SequenceNo
        '
        Me.SequenceNo.Text = "Sequence No"
        Me.SequenceNo.Width = 111
        '
        'PrintDescription
        '
        Me.PrintDescription.Text = "Print Description"
        Me.PrintDescription.Width = 125
        '
        'LblId
        '
        Me.LblId.Text = "LabelId"
        Me.LblId.Width = 0
        '
        'subSecId
        '
        Me.subSecId.Text = "Sub Section Id"
        Me.subSecId.Width = 0
        '
        'lblSections
        '
        Me.lblSections.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSections.Location = New System.Drawing.Point(96, 80)
        Me.lblSections.Name = "lblSections"
        Me.lblSections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSections.Size = New System.Drawing.Size(122, 18)
        Me.lblSections.TabIndex = 10
        Me.lblSections.Text = "Sub Sections"
        Me.lblSections.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReportName
        '
        Me.txtReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.Location = New System.Drawing.Point(216, 13)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(408, 20)
        Me.txtReportName.TabIndex = 6
        Me.txtReportName.Text = ""
        '
        'lblReportName
        '
        Me.lblReportName.Location = New System.Drawing.Point(96, 13)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(112, 20)
        Me.lblReportName.TabIndex = 8
        Me.lblReportName.Text = "Report Name :"
        '
        'txtSectionName
        '
        Me.txtSectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSectionName.Location = New System.Drawing.Point(216, 40)
        Me.txtSectionName.Name = "txtSectionName"
        Me.txtSectionName.Size = New System.Drawing.Size(408, 20)
        Me.txtSectionName.TabIndex = 7
        Me.txtSectionName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(96, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Section Name :"
        '
        'btnDown
        '
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDown.Location = New System.Drawing.Point(13, 328)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(64, 48)
        Me.btnDown.TabIndex = 11
        Me.btnDown.Text = "Down"
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnUp
        '
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.Location = New System.Drawing.Point(13, 272)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(64, 48)
        Me.btnUp.TabIndex = 10
        Me.btnUp.Text = "Up"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnConfig
        '
        Me.btnConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnConfig.Location = New System.Drawing.Point(12, 176)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.TabIndex = 9
        Me.btnConfig.Text = "Config"
        '
        'btnEdit
        '
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(12, 96)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 8
        Me.btnEdit.Text = "Edit"
        '
        'frmReportSubSectionsList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(666, 384)
        Me.Controls.Add(Me.txtSectionName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSections)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lblReportName)
        Me.Controls.Add(Me.lvSubRepSec)
        Me.Name = "frmReportSubSectionsList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "List Report Sub Sections"
        Me.Controls.SetChildIndex(Me.lvSubRepSec, 0)
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.Controls.SetChildIndex(Me.txtReportName, 0)
        Me.Controls.SetChildIndex(Me.lblSections, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtSectionName, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
