<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompareVisits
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

    Friend WithEvents cmbVisit1 As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbVisit2 As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents pbCompare As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents lbl1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lbl2 As Melralin.Solutions.swWindowControls.swLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbVisit1 = New Melralin.Solutions.swWindowControls.swComboBox
        Me.cmbVisit2 = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lbl2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbCompare = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbCompare)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 176)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCompare, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Location = New System.Drawing.Point(88, 40)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(120, 23)
        Me.lbl1.TabIndex = 1
        Me.lbl1.Text = "Compare Visit:"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl1.ZControlId = 0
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
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.Color.Transparent
        Me.lbl2.Location = New System.Drawing.Point(88, 80)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(120, 23)
        Me.lbl2.TabIndex = 3
        Me.lbl2.Text = "To Visit:"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl2.ZControlId = 0
        '
        'pbCompare
        '
        Me.pbCompare.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCompare.Location = New System.Drawing.Point(8, 96)
        Me.pbCompare.Name = "pbCompare"
        Me.pbCompare.Size = New System.Drawing.Size(64, 64)
        Me.pbCompare.TabIndex = 1
        Me.pbCompare.Text = "Compare"
        Me.pbCompare.ZControlId = 0
        '
        'frmCompareVisits
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(682, 176)
        Me.Controls.Add(Me.cmbVisit2)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.cmbVisit1)
        Me.Controls.Add(Me.lbl1)
        Me.Name = "frmCompareVisits"
        Me.Text = "frmCompareVisits"
        Me.ZScreenId = 210
        Me.Controls.SetChildIndex(Me.lbl1, 0)
        Me.Controls.SetChildIndex(Me.cmbVisit1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lbl2, 0)
        Me.Controls.SetChildIndex(Me.cmbVisit2, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
