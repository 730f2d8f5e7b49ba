<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSectionsEdit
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

    Private WithEvents lblReportName As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents lblDescription As Melralin.Solutions.swWindowControls.swLabel
    Private WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents chPrintDesc As Melralin.Solutions.swWindowControls.swCheckBox
    Private WithEvents pbSave As System.Windows.Forms.Button
    Private WithEvents txtReportName As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportSectionsEdit))
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.lblReportName = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New Melralin.Solutions.swWindowControls.swLabel
        Me.chPrintDesc = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.pbSave = New System.Windows.Forms.Button
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSave)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 176)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSave, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'txtReportName
        '
        Me.txtReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.Location = New System.Drawing.Point(224, 12)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(451, 20)
        Me.txtReportName.TabIndex = 4
        Me.txtReportName.Text = ""
        '
        'lblReportName
        '
        Me.lblReportName.AutoSize = True
        Me.lblReportName.BackColor = System.Drawing.Color.Transparent
        Me.lblReportName.Location = New System.Drawing.Point(96, 17)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(106, 20)
        Me.lblReportName.TabIndex = 5
        Me.lblReportName.Text = "Report Name :"
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(224, 47)
        Me.txtDescription.MaxLength = 49
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(451, 24)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.Text = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(96, 51)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(111, 20)
        Me.lblDescription.TabIndex = 6
        Me.lblDescription.Text = "Section Name :"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chPrintDesc
        '
        Me.chPrintDesc.BackColor = System.Drawing.Color.Transparent
        Me.chPrintDesc.Location = New System.Drawing.Point(224, 89)
        Me.chPrintDesc.Name = "chPrintDesc"
        Me.chPrintDesc.Size = New System.Drawing.Size(370, 31)
        Me.chPrintDesc.TabIndex = 1
        Me.chPrintDesc.Text = "Print Section Description On Report"
        Me.chPrintDesc.ZColumnName = Nothing
        Me.chPrintDesc.ZControlId = 0
        Me.chPrintDesc.ZDatabaseValue = Nothing
        Me.chPrintDesc.ZIsKey = False
        Me.chPrintDesc.ZSaveValue = Nothing
        Me.chPrintDesc.ZTableName = Nothing
        '
        'pbSave
        '
        Me.pbSave.Image = CType(resources.GetObject("pbSave.Image"), System.Drawing.Image)
        Me.pbSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbSave.Location = New System.Drawing.Point(11, 96)
        Me.pbSave.Name = "pbSave"
        Me.pbSave.Size = New System.Drawing.Size(64, 72)
        Me.pbSave.TabIndex = 3
        Me.pbSave.Text = "Save"
        Me.pbSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'frmReportSectionsEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(682, 176)
        Me.Controls.Add(Me.chPrintDesc)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lblReportName)
        Me.Name = "frmReportSectionsEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Report Section"
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.Controls.SetChildIndex(Me.txtReportName, 0)
        Me.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.Controls.SetChildIndex(Me.chPrintDesc, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
