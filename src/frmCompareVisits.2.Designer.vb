Partial Class frmCompareVisits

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SwLabel1 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel2 As melralin.solutions.swWindowControls.swLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SwLabel1 = New melralin.solutions.swWindowControls.swLabel
        Me.cmbVisit1 = New melralin.solutions.swWindowControls.swComboBox
        Me.cmbVisit2 = New melralin.solutions.swWindowControls.swComboBox
        Me.SwLabel2 = New melralin.solutions.swWindowControls.swLabel
        Me.pbCompare = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbCompare)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(80, 176)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCompare, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Name = "swButtonClose"
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(88, 40)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel1.TabIndex = 1
        Me.SwLabel1.Text = "Compare Visit:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbVisit1
        '
        Me.cmbVisit1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVisit1.Location = New System.Drawing.Point(216, 38)
        Me.cmbVisit1.Name = "cmbVisit1"
        Me.cmbVisit1.Size = New System.Drawing.Size(440, 26)
        Me.cmbVisit1.TabIndex = 2
        Me.cmbVisit1.ZColumnName = Nothing
        Me.cmbVisit1.ZComboBoxId = 0
        Me.cmbVisit1.ZControlId = 0
        Me.cmbVisit1.ZDataType = Nothing
        Me.cmbVisit1.ZIsKey = False
        Me.cmbVisit1.ZTableName = Nothing
        '
        'cmbVisit2
        '
        Me.cmbVisit2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVisit2.Location = New System.Drawing.Point(216, 80)
        Me.cmbVisit2.Name = "cmbVisit2"
        Me.cmbVisit2.Size = New System.Drawing.Size(440, 26)
        Me.cmbVisit2.TabIndex = 4
        Me.cmbVisit2.ZColumnName = Nothing
        Me.cmbVisit2.ZComboBoxId = 0
        Me.cmbVisit2.ZControlId = 0
        Me.cmbVisit2.ZDataType = Nothing
        Me.cmbVisit2.ZIsKey = False
        Me.cmbVisit2.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(88, 80)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel2.TabIndex = 3
        Me.SwLabel2.Text = "To Visit:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbCompare
        '
        Me.pbCompare.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCompare.Location = New System.Drawing.Point(8, 96)
        Me.pbCompare.Name = "pbCompare"
        Me.pbCompare.TabIndex = 1
        Me.pbCompare.Text = "Compare"
        '
        'frmCompareVisits
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(682, 176)
        Me.Controls.Add(Me.cmbVisit2)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.cmbVisit1)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "frmCompareVisits"
        Me.Text = "frmCompareVisits"
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.cmbVisit1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.cmbVisit2, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
