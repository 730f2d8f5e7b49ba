<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportTextConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    'Form overrides dispose to clean up the component list.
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

    Private WithEvents txtSectionName As System.Windows.Forms.TextBox
    Private WithEvents Label1 As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents txtReportName As System.Windows.Forms.TextBox
    Private WithEvents lblReportName As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents Label2 As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents txtSubSectionName As System.Windows.Forms.TextBox
    Private WithEvents txtMessage As System.Windows.Forms.RichTextBox
    Private WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Private WithEvents lblStatus As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents TextHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents Status As System.Windows.Forms.ColumnHeader
    Private WithEvents CustomId As System.Windows.Forms.ColumnHeader
    Private WithEvents lvReportTextConfig As System.Windows.Forms.ListView
    Friend WithEvents btnSave As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnNew As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbBold As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbWrapUnwrap As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents lblLabelId As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblCustomId As Melralin.Solutions.swWindowControls.swLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtSectionName = New System.Windows.Forms.TextBox
        Me.Label1 = New melralin.solutions.swWindowControls.swLabel
        Me.lvReportTextConfig = New System.Windows.Forms.ListView
        Me.CustomId = New System.Windows.Forms.ColumnHeader
        Me.TextHeader = New System.Windows.Forms.ColumnHeader
        Me.Status = New System.Windows.Forms.ColumnHeader
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.lblReportName = New melralin.solutions.swWindowControls.swLabel
        Me.txtSubSectionName = New System.Windows.Forms.TextBox
        Me.Label2 = New melralin.solutions.swWindowControls.swLabel
        Me.txtMessage = New System.Windows.Forms.RichTextBox
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.lblStatus = New melralin.solutions.swWindowControls.swLabel
        Me.btnSave = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.btnNew = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.SwLabel1 = New melralin.solutions.swWindowControls.swLabel
        Me.pbBold = New melralin.solutions.swWindowControls.swButton
        Me.pbWrapUnwrap = New melralin.solutions.swWindowControls.swButton
        Me.lblLabelId = New melralin.solutions.swWindowControls.swLabel
        Me.lblCustomId = New melralin.solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.btnNew)
        Me.pnlStandard.Controls.Add(Me.btnSave)
        Me.pnlStandard.Size = New System.Drawing.Size(88, 568)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnSave, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnNew, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Size = New System.Drawing.Size(64, 74)
        '
        'txtSectionName
        '
        Me.txtSectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSectionName.Location = New System.Drawing.Point(258, 32)
        Me.txtSectionName.Name = "txtSectionName"
        Me.txtSectionName.Size = New System.Drawing.Size(470, 20)
        Me.txtSectionName.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(96, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 20)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Section Name :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvReportTextConfig
        '
        Me.lvReportTextConfig.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CustomId, Me.TextHeader, Me.Status})
        Me.lvReportTextConfig.FullRowSelect = True
        Me.lvReportTextConfig.GridLines = True
        Me.lvReportTextConfig.Location = New System.Drawing.Point(96, 80)
        Me.lvReportTextConfig.Name = "lvReportTextConfig"
        Me.lvReportTextConfig.Size = New System.Drawing.Size(632, 200)
        Me.lvReportTextConfig.TabIndex = 0
        Me.lvReportTextConfig.UseCompatibleStateImageBehavior = False
        Me.lvReportTextConfig.View = System.Windows.Forms.View.Details
        '
        'CustomId
        '
        Me.CustomId.Text = "Custom Id"
        Me.CustomId.Width = 100
        '
        'TextHeader
        '
        Me.TextHeader.Text = "Text"
        Me.TextHeader.Width = 395
        '
        'Status
        '
        Me.Status.Text = "Status"
        Me.Status.Width = 107
        '
        'txtReportName
        '
        Me.txtReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.Location = New System.Drawing.Point(258, 8)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(470, 20)
        Me.txtReportName.TabIndex = 6
        '
        'lblReportName
        '
        Me.lblReportName.BackColor = System.Drawing.Color.Transparent
        Me.lblReportName.Location = New System.Drawing.Point(96, 8)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(148, 20)
        Me.lblReportName.TabIndex = 9
        Me.lblReportName.Text = "Report Name :"
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSubSectionName
        '
        Me.txtSubSectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubSectionName.Location = New System.Drawing.Point(258, 56)
        Me.txtSubSectionName.Name = "txtSubSectionName"
        Me.txtSubSectionName.Size = New System.Drawing.Size(470, 20)
        Me.txtSubSectionName.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(96, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Sub Section Name :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMessage
        '
        Me.txtMessage.AcceptsTab = True
        Me.txtMessage.Location = New System.Drawing.Point(96, 320)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(632, 216)
        Me.txtMessage.TabIndex = 1
        Me.txtMessage.Text = ""
        Me.txtMessage.WordWrap = False
        '
        'cmbStatus
        '
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbStatus.Location = New System.Drawing.Point(168, 544)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(193, 21)
        Me.cmbStatus.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(96, 544)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(58, 18)
        Me.lblStatus.TabIndex = 12
        Me.lblStatus.Text = "Status :"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.Location = New System.Drawing.Point(11, 104)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(64, 64)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        '
        'btnNew
        '
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Location = New System.Drawing.Point(11, 176)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(64, 64)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "New"
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(96, 288)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(72, 23)
        Me.SwLabel1.TabIndex = 13
        Me.SwLabel1.Text = "Text"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbBold
        '
        Me.pbBold.Location = New System.Drawing.Point(184, 288)
        Me.pbBold.Name = "pbBold"
        Me.pbBold.Size = New System.Drawing.Size(32, 23)
        Me.pbBold.TabIndex = 14
        Me.pbBold.Text = "B"
        '
        'pbWrapUnwrap
        '
        Me.pbWrapUnwrap.Location = New System.Drawing.Point(312, 288)
        Me.pbWrapUnwrap.Name = "pbWrapUnwrap"
        Me.pbWrapUnwrap.Size = New System.Drawing.Size(72, 23)
        Me.pbWrapUnwrap.TabIndex = 15
        Me.pbWrapUnwrap.Text = "Wrap"
        '
        'lblLabelId
        '
        Me.lblLabelId.BackColor = System.Drawing.Color.Transparent
        Me.lblLabelId.Location = New System.Drawing.Point(552, 288)
        Me.lblLabelId.Name = "lblLabelId"
        Me.lblLabelId.Size = New System.Drawing.Size(136, 23)
        Me.lblLabelId.TabIndex = 16
        Me.lblLabelId.Text = "Label Id:"
        Me.lblLabelId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCustomId
        '
        Me.lblCustomId.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomId.Location = New System.Drawing.Point(692, 288)
        Me.lblCustomId.Name = "lblCustomId"
        Me.lblCustomId.Size = New System.Drawing.Size(31, 23)
        Me.lblCustomId.TabIndex = 17
        Me.lblCustomId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmReportTextConfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(738, 568)
        Me.Controls.Add(Me.lblCustomId)
        Me.Controls.Add(Me.lblLabelId)
        Me.Controls.Add(Me.pbWrapUnwrap)
        Me.Controls.Add(Me.pbBold)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtSubSectionName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSectionName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lblReportName)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lvReportTextConfig)
        Me.Name = "frmReportTextConfiguration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Text Configuration"
        Me.Controls.SetChildIndex(Me.lvReportTextConfig, 0)
        Me.Controls.SetChildIndex(Me.txtMessage, 0)
        Me.Controls.SetChildIndex(Me.cmbStatus, 0)
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.Controls.SetChildIndex(Me.txtReportName, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtSectionName, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.txtSubSectionName, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.pbBold, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.pbWrapUnwrap, 0)
        Me.Controls.SetChildIndex(Me.lblLabelId, 0)
        Me.Controls.SetChildIndex(Me.lblCustomId, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
