Partial Class frmEditMassText
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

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

    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents SwButtonGeneric1 As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents SwPanel1 As Melralin.Solutions.swWindowControls.swPanel
    Friend WithEvents pbTab As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbReturn As Melralin.Solutions.swWindowControls.swButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.SwButtonGeneric1 = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.SwPanel1 = New Melralin.Solutions.swWindowControls.swPanel
        Me.pbTab = New Melralin.Solutions.swWindowControls.swButton
        Me.pbReturn = New Melralin.Solutions.swWindowControls.swButton
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SwPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbReturn)
        Me.pnlStandard.Controls.Add(Me.pbTab)
        Me.pnlStandard.Controls.Add(Me.SwButtonGeneric1)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(80, 472)
        Me.pnlStandard.Controls.SetChildIndex(Me.SwButtonGeneric1, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbTab, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbReturn, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Name = "swButtonClose"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGrid1.AutoResize = False
        Me.C1FlexGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexGrid1.ColumnInfo = "6,0,0,0,0,115,Columns:0{Caption:""label_id"";Visible:False;TextAlign:LeftTop;TextAl" & _
            "ignFixed:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""lang_id"";Visible:False;TextAlign:LeftTop;TextAlignFixed:LeftTop" & _
            ";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:65;Caption:""Version"";TextAlign:LeftTop;TextAlignFixed:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:150" & _
            ";Caption:""Sub Section"";TextAlign:LeftTop;TextAlignFixed:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:214;Cap" & _
            "tion:""Report Text"";DataType:System.String;TextAlign:LeftTop;TextAlignFixed:Lef" & _
            "tTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Caption:""Edited?"";Visible:False;TextAlign:LeftTop;TextAlignFixed:LeftTop;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.ExtendLastCol = True
        Me.C1FlexGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1FlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Size = New System.Drawing.Size(792, 472)
        Me.C1FlexGrid1.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 12pt;TextAlign:LeftTop;WordWrap:True;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDa" & _
            "rk,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;Fo" & _
            "reColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkD" & _
            "ark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Su" & _
            "btotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{Bac" & _
            "kColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal" & _
            "5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.C1FlexGrid1.TabIndex = 1
        '
        'SwButtonGeneric1
        '
        Me.SwButtonGeneric1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SwButtonGeneric1.Location = New System.Drawing.Point(8, 128)
        Me.SwButtonGeneric1.Name = "SwButtonGeneric1"
        Me.SwButtonGeneric1.TabIndex = 1
        Me.SwButtonGeneric1.Text = "Update"
        '
        'SwPanel1
        '
        Me.SwPanel1.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel1.Controls.Add(Me.C1FlexGrid1)
        Me.SwPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.SwPanel1.Location = New System.Drawing.Point(82, 0)
        Me.SwPanel1.Name = "SwPanel1"
        Me.SwPanel1.Size = New System.Drawing.Size(792, 472)
        Me.SwPanel1.TabIndex = 2
        Me.SwPanel1.ZPanelType = CType(1, Short)
        '
        'pbTab
        '
        Me.pbTab.Location = New System.Drawing.Point(8, 208)
        Me.pbTab.Name = "pbTab"
        Me.pbTab.Size = New System.Drawing.Size(64, 23)
        Me.pbTab.TabIndex = 2
        Me.pbTab.Text = "Tab"
        '
        'pbReturn
        '
        Me.pbReturn.Location = New System.Drawing.Point(8, 240)
        Me.pbReturn.Name = "pbReturn"
        Me.pbReturn.Size = New System.Drawing.Size(64, 23)
        Me.pbReturn.TabIndex = 3
        Me.pbReturn.Text = "Return"
        '
        'frmEditMassText
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(874, 472)
        Me.Controls.Add(Me.SwPanel1)
        Me.Name = "frmEditMassText"
        Me.Text = "Mass Edit"
        Me.Controls.SetChildIndex(Me.SwPanel1, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SwPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
