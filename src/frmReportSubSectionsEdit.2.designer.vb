Partial Class frmReportSubSectionsEdit
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportSubSectionsEdit))
        Me.cbPrintDesc = New melralin.solutions.swWindowControls.swCheckBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New melralin.solutions.swWindowControls.swLabel
        Me.txtReportName = New System.Windows.Forms.TextBox
        Me.lblReportName = New melralin.solutions.swWindowControls.swLabel
        Me.txtSubSecName = New System.Windows.Forms.TextBox
        Me.lblSubSecName = New melralin.solutions.swWindowControls.swLabel
        Me.pbSave1 = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSave1)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 176)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSave1, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(11, 10)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'cbPrintDesc
        '
        Me.cbPrintDesc.BackColor = System.Drawing.Color.Transparent
        Me.cbPrintDesc.Location = New System.Drawing.Point(256, 124)
        Me.cbPrintDesc.Name = "cbPrintDesc"
        Me.cbPrintDesc.Size = New System.Drawing.Size(369, 32)
        Me.cbPrintDesc.TabIndex = 1
        Me.cbPrintDesc.Text = "Print Section Description On Report"
        Me.cbPrintDesc.ZColumnName = Nothing
        Me.cbPrintDesc.ZControlId = 0
        Me.cbPrintDesc.ZDatabaseValue = Nothing
        Me.cbPrintDesc.ZIsKey = False
        Me.cbPrintDesc.ZSaveValue = Nothing
        Me.cbPrintDesc.ZTableName = Nothing
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(256, 48)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(400, 20)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.Text = ""
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(96, 48)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(102, 20)
        Me.lblDescription.TabIndex = 8
        Me.lblDescription.Text = "Section Name"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReportName
        '
        Me.txtReportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportName.Location = New System.Drawing.Point(256, 16)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(400, 20)
        Me.txtReportName.TabIndex = 5
        Me.txtReportName.Text = ""
        '
        'lblReportName
        '
        Me.lblReportName.BackColor = System.Drawing.Color.Transparent
        Me.lblReportName.Location = New System.Drawing.Point(96, 16)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(106, 20)
        Me.lblReportName.TabIndex = 7
        Me.lblReportName.Text = "Report Name :"
        Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubSecName
        '
        Me.txtSubSecName.Location = New System.Drawing.Point(256, 80)
        Me.txtSubSecName.MaxLength = 49
        Me.txtSubSecName.Name = "txtSubSecName"
        Me.txtSubSecName.Size = New System.Drawing.Size(400, 24)
        Me.txtSubSecName.TabIndex = 0
        Me.txtSubSecName.Text = ""
        '
        'lblSubSecName
        '
        Me.lblSubSecName.BackColor = System.Drawing.Color.Transparent
        Me.lblSubSecName.Location = New System.Drawing.Point(96, 80)
        Me.lblSubSecName.Name = "lblSubSecName"
        Me.lblSubSecName.Size = New System.Drawing.Size(142, 20)
        Me.lblSubSecName.TabIndex = 9
        Me.lblSubSecName.Text = "Sub Section Name :"
        Me.lblSubSecName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbSave1
        '
        Me.pbSave1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbSave1.Image = CType(resources.GetObject("pbSave1.Image"), System.Drawing.Image)
        Me.pbSave1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbSave1.Location = New System.Drawing.Point(11, 96)
        Me.pbSave1.Name = "pbSave1"
        Me.pbSave1.Size = New System.Drawing.Size(64, 72)
        Me.pbSave1.TabIndex = 1
        Me.pbSave1.Text = "Save"
        Me.pbSave1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'frmReportSubSectionsEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(666, 176)
        Me.Controls.Add(Me.txtSubSecName)
        Me.Controls.Add(Me.lblSubSecName)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lblReportName)
        Me.Controls.Add(Me.cbPrintDesc)
        Me.Name = "frmReportSubSectionsEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Report Sub Section"
        Me.Controls.SetChildIndex(Me.cbPrintDesc, 0)
        Me.Controls.SetChildIndex(Me.lblReportName, 0)
        Me.Controls.SetChildIndex(Me.txtReportName, 0)
        Me.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.Controls.SetChildIndex(Me.lblSubSecName, 0)
        Me.Controls.SetChildIndex(Me.txtSubSecName, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
