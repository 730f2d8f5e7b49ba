Partial Class ViewGeneratedReports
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtProdReport As System.Windows.Forms.TextBox
    Friend WithEvents lblProdRepFor As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvExistingReports As melralin.solutions.swWindowControls.swListView
    Friend WithEvents btnView As melralin.solutions.swWindowControls.swButtonGeneric
    Friend WithEvents pbMarkUnmark As melralin.solutions.swWindowControls.swButtonGeneric
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbPrint As melralin.solutions.swWindowControls.swButtonGeneric
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtProdReport = New System.Windows.Forms.TextBox
        Me.lblProdRepFor = New System.Windows.Forms.Label
        Me.lvExistingReports = New melralin.solutions.swWindowControls.swListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.btnView = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pbMarkUnmark = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pbPrint = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'swButtonClose
        '
        Me.swButtonClose.Name = "swButtonClose"
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbPrint)
        Me.pnlStandard.Controls.Add(Me.pbMarkUnmark)
        Me.pnlStandard.Controls.Add(Me.btnView)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(80, 384)
        Me.pnlStandard.Controls.SetChildIndex(Me.btnView, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbMarkUnmark, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbPrint, 0)
        '
        'txtProdReport
        '
        Me.txtProdReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProdReport.Enabled = False
        Me.txtProdReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProdReport.Location = New System.Drawing.Point(192, 8)
        Me.txtProdReport.Name = "txtProdReport"
        Me.txtProdReport.Size = New System.Drawing.Size(440, 19)
        Me.txtProdReport.TabIndex = 9
        Me.txtProdReport.Text = ""
        '
        'lblProdRepFor
        '
        Me.lblProdRepFor.Location = New System.Drawing.Point(80, 8)
        Me.lblProdRepFor.Name = "lblProdRepFor"
        Me.lblProdRepFor.Size = New System.Drawing.Size(104, 20)
        Me.lblProdRepFor.TabIndex = 10
        Me.lblProdRepFor.Text = "Reports For :"
        '
        'lvExistingReports
        '
        Me.lvExistingReports.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader7})
        Me.lvExistingReports.FullRowSelect = True
        Me.lvExistingReports.GridLines = True
        Me.lvExistingReports.HideSelection = False
        Me.lvExistingReports.Location = New System.Drawing.Point(88, 40)
        Me.lvExistingReports.Name = "lvExistingReports"
        Me.lvExistingReports.Size = New System.Drawing.Size(744, 336)
        Me.lvExistingReports.TabIndex = 11
        Me.lvExistingReports.View = System.Windows.Forms.View.Details
        Me.lvExistingReports.ZAllowDelete = True
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Name"
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date"
        Me.ColumnHeader2.Width = 110
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Time"
        Me.ColumnHeader3.Width = 122
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Report Name"
        Me.ColumnHeader4.Width = 276
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Contains"
        Me.ColumnHeader7.Width = 208
        '
        'btnView
        '
        Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnView.Location = New System.Drawing.Point(8, 152)
        Me.btnView.Name = "btnView"
        Me.btnView.TabIndex = 1
        Me.btnView.Text = "View"
        '
        'pbMarkUnmark
        '
        Me.pbMarkUnmark.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbMarkUnmark.Location = New System.Drawing.Point(8, 224)
        Me.pbMarkUnmark.Name = "pbMarkUnmark"
        Me.pbMarkUnmark.TabIndex = 2
        Me.pbMarkUnmark.Text = "Mark As Sent"
        '
        'pbPrint
        '
        Me.pbPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbPrint.Location = New System.Drawing.Point(8, 296)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.TabIndex = 3
        Me.pbPrint.Text = "Print"
        '
        'ViewGeneratedReports
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(842, 384)
        Me.Controls.Add(Me.lvExistingReports)
        Me.Controls.Add(Me.txtProdReport)
        Me.Controls.Add(Me.lblProdRepFor)
        Me.Name = "ViewGeneratedReports"
        Me.Text = "View Existing Reports"
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lblProdRepFor, 0)
        Me.Controls.SetChildIndex(Me.txtProdReport, 0)
        Me.Controls.SetChildIndex(Me.lvExistingReports, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
