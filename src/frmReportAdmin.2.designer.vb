<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportAdmin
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportAdmin))
        Me.lblHeaderInfo = New System.Windows.Forms.Label
        Me.lblBodyInfo = New System.Windows.Forms.Label
        Me.lblFooterInfo = New System.Windows.Forms.Label
        Me.openImage = New System.Windows.Forms.OpenFileDialog
        Me.Panel1 = New melralin.solutions.swWindowControls.swPanel
        Me.rbLLRight = New System.Windows.Forms.RadioButton
        Me.rbLLCenter = New System.Windows.Forms.RadioButton
        Me.rbLLLeft = New System.Windows.Forms.RadioButton
        Me.rbLLNone = New System.Windows.Forms.RadioButton
        Me.lblLogoLocation = New System.Windows.Forms.Label
        Me.Panel2 = New melralin.solutions.swWindowControls.swPanel
        Me.pbBrowse = New System.Windows.Forms.Button
        Me.txtLFile = New System.Windows.Forms.TextBox
        Me.lblLogoFile = New System.Windows.Forms.Label
        Me.Panel3 = New melralin.solutions.swWindowControls.swPanel
        Me.rbLRight = New System.Windows.Forms.RadioButton
        Me.rbLCenter = New System.Windows.Forms.RadioButton
        Me.rbLLeft = New System.Windows.Forms.RadioButton
        Me.lblLocation = New System.Windows.Forms.Label
        Me.Panel4 = New melralin.solutions.swWindowControls.swPanel
        Me.rbPhNo = New System.Windows.Forms.RadioButton
        Me.rbPhYes = New System.Windows.Forms.RadioButton
        Me.lblPhNumber = New System.Windows.Forms.Label
        Me.Panel5 = New melralin.solutions.swWindowControls.swPanel
        Me.rbFaxNo = New System.Windows.Forms.RadioButton
        Me.rbFaxYes = New System.Windows.Forms.RadioButton
        Me.lblFaxNo = New System.Windows.Forms.Label
        Me.Panel6 = New melralin.solutions.swWindowControls.swPanel
        Me.rbPDNNo = New System.Windows.Forms.RadioButton
        Me.rbPDNYes = New System.Windows.Forms.RadioButton
        Me.lblDoctorsName = New System.Windows.Forms.Label
        Me.Panel7 = New melralin.solutions.swWindowControls.swPanel
        Me.rbPANo = New System.Windows.Forms.RadioButton
        Me.rbPAYes = New System.Windows.Forms.RadioButton
        Me.lblPrintAddress = New System.Windows.Forms.Label
        Me.Panel8 = New melralin.solutions.swWindowControls.swPanel
        Me.cbRHUnderline = New System.Windows.Forms.CheckBox
        Me.cbRHItalic = New System.Windows.Forms.CheckBox
        Me.cbRHBold = New System.Windows.Forms.CheckBox
        Me.rbRHRight = New System.Windows.Forms.RadioButton
        Me.rbRHCenter = New System.Windows.Forms.RadioButton
        Me.rbRHLeft = New System.Windows.Forms.RadioButton
        Me.lblReportHeading = New System.Windows.Forms.Label
        Me.Panel9 = New melralin.solutions.swWindowControls.swPanel
        Me.cbSHUnderline = New System.Windows.Forms.CheckBox
        Me.cbSHItalic = New System.Windows.Forms.CheckBox
        Me.cbSHBold = New System.Windows.Forms.CheckBox
        Me.rbSHRight = New System.Windows.Forms.RadioButton
        Me.rbSHCenter = New System.Windows.Forms.RadioButton
        Me.rbSHLeft = New System.Windows.Forms.RadioButton
        Me.lblSectionHeading = New System.Windows.Forms.Label
        Me.Panel10 = New melralin.solutions.swWindowControls.swPanel
        Me.txtCloseing = New System.Windows.Forms.TextBox
        Me.lblCloseing = New System.Windows.Forms.Label
        Me.Panel11 = New melralin.solutions.swWindowControls.swPanel
        Me.rbPDRight = New System.Windows.Forms.RadioButton
        Me.rbPDCenter = New System.Windows.Forms.RadioButton
        Me.rbPDLeft = New System.Windows.Forms.RadioButton
        Me.rbPDNone = New System.Windows.Forms.RadioButton
        Me.lblPrintDate = New System.Windows.Forms.Label
        Me.Panel12 = New melralin.solutions.swWindowControls.swPanel
        Me.rbPPRight = New System.Windows.Forms.RadioButton
        Me.rbPPCenter = New System.Windows.Forms.RadioButton
        Me.rbPPLeft = New System.Windows.Forms.RadioButton
        Me.rbPPNone = New System.Windows.Forms.RadioButton
        Me.lblPrintPageNo = New System.Windows.Forms.Label
        Me.Panel13 = New melralin.solutions.swWindowControls.swPanel
        Me.cbFooterPrintName = New System.Windows.Forms.CheckBox
        Me.txtFooter = New System.Windows.Forms.TextBox
        Me.rbFTRight = New System.Windows.Forms.RadioButton
        Me.rbFTCenter = New System.Windows.Forms.RadioButton
        Me.rbFTLeft = New System.Windows.Forms.RadioButton
        Me.lblFooterTxt = New System.Windows.Forms.Label
        Me.PBImageDisplay = New System.Windows.Forms.PictureBox
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.Panel14 = New melralin.solutions.swWindowControls.swPanel
        Me.cbSSHUnderline = New System.Windows.Forms.CheckBox
        Me.cbSSHItalic = New System.Windows.Forms.CheckBox
        Me.cbSSHBold = New System.Windows.Forms.CheckBox
        Me.rbSSHRight = New System.Windows.Forms.RadioButton
        Me.rbSSHCenter = New System.Windows.Forms.RadioButton
        Me.rbSSHLeft = New System.Windows.Forms.RadioButton
        Me.lblSubSectionHeading = New System.Windows.Forms.Label
        Me.pbSave2 = New melralin.solutions.swWindowControls.swButtonGeneric
        Me.cmbOpenWith = New System.Windows.Forms.ComboBox
        Me.lblOpenWith = New System.Windows.Forms.Label
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbSave2)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(88, 512)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbSave2, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        '
        'swButtonClose
        '
        Me.swButtonClose.Location = New System.Drawing.Point(8, 96)
        Me.swButtonClose.Name = "swButtonClose"
        '
        'lblHeaderInfo
        '
        Me.lblHeaderInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeaderInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderInfo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblHeaderInfo.Location = New System.Drawing.Point(96, 10)
        Me.lblHeaderInfo.Name = "lblHeaderInfo"
        Me.lblHeaderInfo.Size = New System.Drawing.Size(632, 21)
        Me.lblHeaderInfo.TabIndex = 0
        Me.lblHeaderInfo.Text = "Header Information"
        '
        'lblBodyInfo
        '
        Me.lblBodyInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblBodyInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBodyInfo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblBodyInfo.Location = New System.Drawing.Point(96, 160)
        Me.lblBodyInfo.Name = "lblBodyInfo"
        Me.lblBodyInfo.Size = New System.Drawing.Size(624, 21)
        Me.lblBodyInfo.TabIndex = 105
        Me.lblBodyInfo.Text = "Body Information"
        '
        'lblFooterInfo
        '
        Me.lblFooterInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblFooterInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFooterInfo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblFooterInfo.Location = New System.Drawing.Point(96, 416)
        Me.lblFooterInfo.Name = "lblFooterInfo"
        Me.lblFooterInfo.Size = New System.Drawing.Size(632, 21)
        Me.lblFooterInfo.TabIndex = 109
        Me.lblFooterInfo.Text = "Footer Information"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.rbLLRight)
        Me.Panel1.Controls.Add(Me.rbLLCenter)
        Me.Panel1.Controls.Add(Me.rbLLLeft)
        Me.Panel1.Controls.Add(Me.rbLLNone)
        Me.Panel1.Controls.Add(Me.lblLogoLocation)
        Me.Panel1.Location = New System.Drawing.Point(680, 31)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 25)
        Me.Panel1.TabIndex = 115
        Me.Panel1.Visible = False
        Me.Panel1.ZPanelType = 1
        '
        'rbLLRight
        '
        Me.rbLLRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLLRight.Location = New System.Drawing.Point(408, 5)
        Me.rbLLRight.Name = "rbLLRight"
        Me.rbLLRight.Size = New System.Drawing.Size(80, 21)
        Me.rbLLRight.TabIndex = 72
        Me.rbLLRight.Text = "Right"
        '
        'rbLLCenter
        '
        Me.rbLLCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLLCenter.Location = New System.Drawing.Point(320, 5)
        Me.rbLLCenter.Name = "rbLLCenter"
        Me.rbLLCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbLLCenter.TabIndex = 71
        Me.rbLLCenter.Text = "Center"
        '
        'rbLLLeft
        '
        Me.rbLLLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLLLeft.Location = New System.Drawing.Point(232, 5)
        Me.rbLLLeft.Name = "rbLLLeft"
        Me.rbLLLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbLLLeft.TabIndex = 70
        Me.rbLLLeft.Text = "Left"
        '
        'rbLLNone
        '
        Me.rbLLNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLLNone.Location = New System.Drawing.Point(144, 5)
        Me.rbLLNone.Name = "rbLLNone"
        Me.rbLLNone.Size = New System.Drawing.Size(80, 21)
        Me.rbLLNone.TabIndex = 69
        Me.rbLLNone.Text = "None"
        '
        'lblLogoLocation
        '
        Me.lblLogoLocation.AutoSize = True
        Me.lblLogoLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoLocation.Location = New System.Drawing.Point(15, 5)
        Me.lblLogoLocation.Name = "lblLogoLocation"
        Me.lblLogoLocation.Size = New System.Drawing.Size(78, 16)
        Me.lblLogoLocation.TabIndex = 68
        Me.lblLogoLocation.Text = "Logo Location:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.pbBrowse)
        Me.Panel2.Controls.Add(Me.txtLFile)
        Me.Panel2.Controls.Add(Me.lblLogoFile)
        Me.Panel2.Location = New System.Drawing.Point(680, 56)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(632, 31)
        Me.Panel2.TabIndex = 116
        Me.Panel2.Visible = False
        Me.Panel2.ZPanelType = 1
        '
        'pbBrowse
        '
        Me.pbBrowse.Location = New System.Drawing.Point(552, 0)
        Me.pbBrowse.Name = "pbBrowse"
        Me.pbBrowse.Size = New System.Drawing.Size(72, 31)
        Me.pbBrowse.TabIndex = 64
        Me.pbBrowse.Text = "Browse"
        '
        'txtLFile
        '
        Me.txtLFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLFile.Location = New System.Drawing.Point(144, 3)
        Me.txtLFile.Name = "txtLFile"
        Me.txtLFile.Size = New System.Drawing.Size(400, 20)
        Me.txtLFile.TabIndex = 63
        Me.txtLFile.Text = ""
        '
        'lblLogoFile
        '
        Me.lblLogoFile.AutoSize = True
        Me.lblLogoFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoFile.Location = New System.Drawing.Point(15, 8)
        Me.lblLogoFile.Name = "lblLogoFile"
        Me.lblLogoFile.Size = New System.Drawing.Size(54, 16)
        Me.lblLogoFile.TabIndex = 62
        Me.lblLogoFile.Text = "Logo File:"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.rbLRight)
        Me.Panel3.Controls.Add(Me.rbLCenter)
        Me.Panel3.Controls.Add(Me.rbLLeft)
        Me.Panel3.Controls.Add(Me.lblLocation)
        Me.Panel3.Location = New System.Drawing.Point(96, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(632, 26)
        Me.Panel3.TabIndex = 117
        Me.Panel3.ZPanelType = 1
        '
        'rbLRight
        '
        Me.rbLRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLRight.Location = New System.Drawing.Point(320, 5)
        Me.rbLRight.Name = "rbLRight"
        Me.rbLRight.Size = New System.Drawing.Size(80, 21)
        Me.rbLRight.TabIndex = 80
        Me.rbLRight.Text = "Right"
        '
        'rbLCenter
        '
        Me.rbLCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLCenter.Location = New System.Drawing.Point(232, 5)
        Me.rbLCenter.Name = "rbLCenter"
        Me.rbLCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbLCenter.TabIndex = 79
        Me.rbLCenter.Text = "Center"
        '
        'rbLLeft
        '
        Me.rbLLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLLeft.Location = New System.Drawing.Point(144, 5)
        Me.rbLLeft.Name = "rbLLeft"
        Me.rbLLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbLLeft.TabIndex = 78
        Me.rbLLeft.Text = "Left"
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(15, 7)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(50, 16)
        Me.lblLocation.TabIndex = 77
        Me.lblLocation.Text = "Location:"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.rbPhNo)
        Me.Panel4.Controls.Add(Me.rbPhYes)
        Me.Panel4.Controls.Add(Me.lblPhNumber)
        Me.Panel4.Location = New System.Drawing.Point(96, 56)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(312, 28)
        Me.Panel4.TabIndex = 118
        Me.Panel4.ZPanelType = 1
        '
        'rbPhNo
        '
        Me.rbPhNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPhNo.Location = New System.Drawing.Point(232, 5)
        Me.rbPhNo.Name = "rbPhNo"
        Me.rbPhNo.Size = New System.Drawing.Size(80, 21)
        Me.rbPhNo.TabIndex = 80
        Me.rbPhNo.Text = "No"
        '
        'rbPhYes
        '
        Me.rbPhYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPhYes.Location = New System.Drawing.Point(144, 5)
        Me.rbPhYes.Name = "rbPhYes"
        Me.rbPhYes.Size = New System.Drawing.Size(80, 21)
        Me.rbPhYes.TabIndex = 79
        Me.rbPhYes.Text = "Yes"
        '
        'lblPhNumber
        '
        Me.lblPhNumber.AutoSize = True
        Me.lblPhNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhNumber.Location = New System.Drawing.Point(16, 5)
        Me.lblPhNumber.Name = "lblPhNumber"
        Me.lblPhNumber.Size = New System.Drawing.Size(76, 16)
        Me.lblPhNumber.TabIndex = 78
        Me.lblPhNumber.Text = "Print Phone #:"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.rbFaxNo)
        Me.Panel5.Controls.Add(Me.rbFaxYes)
        Me.Panel5.Controls.Add(Me.lblFaxNo)
        Me.Panel5.Location = New System.Drawing.Point(96, 80)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(312, 28)
        Me.Panel5.TabIndex = 119
        Me.Panel5.ZPanelType = 1
        '
        'rbFaxNo
        '
        Me.rbFaxNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFaxNo.Location = New System.Drawing.Point(232, 5)
        Me.rbFaxNo.Name = "rbFaxNo"
        Me.rbFaxNo.Size = New System.Drawing.Size(80, 21)
        Me.rbFaxNo.TabIndex = 82
        Me.rbFaxNo.Text = "No"
        '
        'rbFaxYes
        '
        Me.rbFaxYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFaxYes.Location = New System.Drawing.Point(144, 5)
        Me.rbFaxYes.Name = "rbFaxYes"
        Me.rbFaxYes.Size = New System.Drawing.Size(80, 21)
        Me.rbFaxYes.TabIndex = 81
        Me.rbFaxYes.Text = "Yes"
        '
        'lblFaxNo
        '
        Me.lblFaxNo.AutoSize = True
        Me.lblFaxNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaxNo.Location = New System.Drawing.Point(15, 5)
        Me.lblFaxNo.Name = "lblFaxNo"
        Me.lblFaxNo.Size = New System.Drawing.Size(62, 16)
        Me.lblFaxNo.TabIndex = 80
        Me.lblFaxNo.Text = "Print Fax #:"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.Controls.Add(Me.rbPDNNo)
        Me.Panel6.Controls.Add(Me.rbPDNYes)
        Me.Panel6.Controls.Add(Me.lblDoctorsName)
        Me.Panel6.Location = New System.Drawing.Point(96, 104)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(312, 29)
        Me.Panel6.TabIndex = 120
        Me.Panel6.ZPanelType = 1
        '
        'rbPDNNo
        '
        Me.rbPDNNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDNNo.Location = New System.Drawing.Point(232, 5)
        Me.rbPDNNo.Name = "rbPDNNo"
        Me.rbPDNNo.Size = New System.Drawing.Size(80, 21)
        Me.rbPDNNo.TabIndex = 84
        Me.rbPDNNo.Text = "No"
        '
        'rbPDNYes
        '
        Me.rbPDNYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDNYes.Location = New System.Drawing.Point(144, 5)
        Me.rbPDNYes.Name = "rbPDNYes"
        Me.rbPDNYes.Size = New System.Drawing.Size(80, 21)
        Me.rbPDNYes.TabIndex = 83
        Me.rbPDNYes.Text = "Yes"
        '
        'lblDoctorsName
        '
        Me.lblDoctorsName.AutoSize = True
        Me.lblDoctorsName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoctorsName.Location = New System.Drawing.Point(15, 5)
        Me.lblDoctorsName.Name = "lblDoctorsName"
        Me.lblDoctorsName.Size = New System.Drawing.Size(106, 16)
        Me.lblDoctorsName.TabIndex = 82
        Me.lblDoctorsName.Text = "Print Doctors Name:"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.Controls.Add(Me.rbPANo)
        Me.Panel7.Controls.Add(Me.rbPAYes)
        Me.Panel7.Controls.Add(Me.lblPrintAddress)
        Me.Panel7.Location = New System.Drawing.Point(96, 128)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(312, 22)
        Me.Panel7.TabIndex = 121
        Me.Panel7.ZPanelType = 1
        '
        'rbPANo
        '
        Me.rbPANo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPANo.Location = New System.Drawing.Point(232, 5)
        Me.rbPANo.Name = "rbPANo"
        Me.rbPANo.Size = New System.Drawing.Size(80, 21)
        Me.rbPANo.TabIndex = 86
        Me.rbPANo.Text = "No"
        '
        'rbPAYes
        '
        Me.rbPAYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPAYes.Location = New System.Drawing.Point(144, 5)
        Me.rbPAYes.Name = "rbPAYes"
        Me.rbPAYes.Size = New System.Drawing.Size(80, 21)
        Me.rbPAYes.TabIndex = 85
        Me.rbPAYes.Text = "Yes"
        '
        'lblPrintAddress
        '
        Me.lblPrintAddress.AutoSize = True
        Me.lblPrintAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintAddress.Location = New System.Drawing.Point(15, 5)
        Me.lblPrintAddress.Name = "lblPrintAddress"
        Me.lblPrintAddress.Size = New System.Drawing.Size(75, 16)
        Me.lblPrintAddress.TabIndex = 84
        Me.lblPrintAddress.Text = "Print Address:"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Transparent
        Me.Panel8.Controls.Add(Me.cbRHUnderline)
        Me.Panel8.Controls.Add(Me.cbRHItalic)
        Me.Panel8.Controls.Add(Me.cbRHBold)
        Me.Panel8.Controls.Add(Me.rbRHRight)
        Me.Panel8.Controls.Add(Me.rbRHCenter)
        Me.Panel8.Controls.Add(Me.rbRHLeft)
        Me.Panel8.Controls.Add(Me.lblReportHeading)
        Me.Panel8.Location = New System.Drawing.Point(96, 184)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(632, 54)
        Me.Panel8.TabIndex = 122
        Me.Panel8.ZPanelType = 1
        '
        'cbRHUnderline
        '
        Me.cbRHUnderline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRHUnderline.Location = New System.Drawing.Point(320, 32)
        Me.cbRHUnderline.Name = "cbRHUnderline"
        Me.cbRHUnderline.Size = New System.Drawing.Size(80, 21)
        Me.cbRHUnderline.TabIndex = 147
        Me.cbRHUnderline.Text = "Underline"
        '
        'cbRHItalic
        '
        Me.cbRHItalic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRHItalic.Location = New System.Drawing.Point(232, 32)
        Me.cbRHItalic.Name = "cbRHItalic"
        Me.cbRHItalic.Size = New System.Drawing.Size(80, 21)
        Me.cbRHItalic.TabIndex = 146
        Me.cbRHItalic.Text = "Italic"
        '
        'cbRHBold
        '
        Me.cbRHBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRHBold.Location = New System.Drawing.Point(144, 32)
        Me.cbRHBold.Name = "cbRHBold"
        Me.cbRHBold.Size = New System.Drawing.Size(80, 18)
        Me.cbRHBold.TabIndex = 145
        Me.cbRHBold.Text = "Bold"
        '
        'rbRHRight
        '
        Me.rbRHRight.AccessibleName = ""
        Me.rbRHRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbRHRight.Location = New System.Drawing.Point(320, 7)
        Me.rbRHRight.Name = "rbRHRight"
        Me.rbRHRight.Size = New System.Drawing.Size(80, 20)
        Me.rbRHRight.TabIndex = 144
        Me.rbRHRight.Text = "Right"
        '
        'rbRHCenter
        '
        Me.rbRHCenter.AccessibleName = ""
        Me.rbRHCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbRHCenter.Location = New System.Drawing.Point(232, 7)
        Me.rbRHCenter.Name = "rbRHCenter"
        Me.rbRHCenter.Size = New System.Drawing.Size(80, 20)
        Me.rbRHCenter.TabIndex = 143
        Me.rbRHCenter.Text = "Center"
        '
        'rbRHLeft
        '
        Me.rbRHLeft.AccessibleName = ""
        Me.rbRHLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbRHLeft.Location = New System.Drawing.Point(144, 7)
        Me.rbRHLeft.Name = "rbRHLeft"
        Me.rbRHLeft.Size = New System.Drawing.Size(80, 20)
        Me.rbRHLeft.TabIndex = 142
        Me.rbRHLeft.Text = "Left"
        '
        'lblReportHeading
        '
        Me.lblReportHeading.AutoSize = True
        Me.lblReportHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportHeading.Location = New System.Drawing.Point(15, 7)
        Me.lblReportHeading.Name = "lblReportHeading"
        Me.lblReportHeading.Size = New System.Drawing.Size(87, 16)
        Me.lblReportHeading.TabIndex = 141
        Me.lblReportHeading.Text = "Report Heading:"
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Panel9.Controls.Add(Me.cbSHUnderline)
        Me.Panel9.Controls.Add(Me.cbSHItalic)
        Me.Panel9.Controls.Add(Me.cbSHBold)
        Me.Panel9.Controls.Add(Me.rbSHRight)
        Me.Panel9.Controls.Add(Me.rbSHCenter)
        Me.Panel9.Controls.Add(Me.rbSHLeft)
        Me.Panel9.Controls.Add(Me.lblSectionHeading)
        Me.Panel9.Location = New System.Drawing.Point(96, 240)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(632, 55)
        Me.Panel9.TabIndex = 123
        Me.Panel9.ZPanelType = 1
        '
        'cbSHUnderline
        '
        Me.cbSHUnderline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSHUnderline.Location = New System.Drawing.Point(320, 32)
        Me.cbSHUnderline.Name = "cbSHUnderline"
        Me.cbSHUnderline.Size = New System.Drawing.Size(80, 21)
        Me.cbSHUnderline.TabIndex = 150
        Me.cbSHUnderline.Text = "Underline"
        '
        'cbSHItalic
        '
        Me.cbSHItalic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSHItalic.Location = New System.Drawing.Point(232, 32)
        Me.cbSHItalic.Name = "cbSHItalic"
        Me.cbSHItalic.Size = New System.Drawing.Size(80, 21)
        Me.cbSHItalic.TabIndex = 149
        Me.cbSHItalic.Text = "Italic"
        '
        'cbSHBold
        '
        Me.cbSHBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSHBold.Location = New System.Drawing.Point(144, 32)
        Me.cbSHBold.Name = "cbSHBold"
        Me.cbSHBold.Size = New System.Drawing.Size(80, 21)
        Me.cbSHBold.TabIndex = 148
        Me.cbSHBold.Text = "Bold"
        '
        'rbSHRight
        '
        Me.rbSHRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSHRight.Location = New System.Drawing.Point(320, 5)
        Me.rbSHRight.Name = "rbSHRight"
        Me.rbSHRight.Size = New System.Drawing.Size(80, 21)
        Me.rbSHRight.TabIndex = 147
        Me.rbSHRight.Text = "Right"
        '
        'rbSHCenter
        '
        Me.rbSHCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSHCenter.Location = New System.Drawing.Point(232, 5)
        Me.rbSHCenter.Name = "rbSHCenter"
        Me.rbSHCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbSHCenter.TabIndex = 146
        Me.rbSHCenter.Text = "Center"
        '
        'rbSHLeft
        '
        Me.rbSHLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSHLeft.Location = New System.Drawing.Point(144, 5)
        Me.rbSHLeft.Name = "rbSHLeft"
        Me.rbSHLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbSHLeft.TabIndex = 145
        Me.rbSHLeft.Text = "Left"
        '
        'lblSectionHeading
        '
        Me.lblSectionHeading.AutoSize = True
        Me.lblSectionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSectionHeading.Location = New System.Drawing.Point(15, 5)
        Me.lblSectionHeading.Name = "lblSectionHeading"
        Me.lblSectionHeading.Size = New System.Drawing.Size(90, 16)
        Me.lblSectionHeading.TabIndex = 144
        Me.lblSectionHeading.Text = "Section Heading:"
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Panel10.Controls.Add(Me.txtCloseing)
        Me.Panel10.Controls.Add(Me.lblCloseing)
        Me.Panel10.Location = New System.Drawing.Point(96, 352)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(632, 64)
        Me.Panel10.TabIndex = 124
        Me.Panel10.ZPanelType = 1
        '
        'txtCloseing
        '
        Me.txtCloseing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCloseing.Location = New System.Drawing.Point(144, 6)
        Me.txtCloseing.MaxLength = 500
        Me.txtCloseing.Multiline = True
        Me.txtCloseing.Name = "txtCloseing"
        Me.txtCloseing.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCloseing.Size = New System.Drawing.Size(472, 50)
        Me.txtCloseing.TabIndex = 141
        Me.txtCloseing.Text = ""
        '
        'lblCloseing
        '
        Me.lblCloseing.AutoSize = True
        Me.lblCloseing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloseing.Location = New System.Drawing.Point(15, 8)
        Me.lblCloseing.Name = "lblCloseing"
        Me.lblCloseing.Size = New System.Drawing.Size(45, 16)
        Me.lblCloseing.TabIndex = 140
        Me.lblCloseing.Text = "Closing:"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Transparent
        Me.Panel11.Controls.Add(Me.rbPDRight)
        Me.Panel11.Controls.Add(Me.rbPDCenter)
        Me.Panel11.Controls.Add(Me.rbPDLeft)
        Me.Panel11.Controls.Add(Me.rbPDNone)
        Me.Panel11.Controls.Add(Me.lblPrintDate)
        Me.Panel11.Location = New System.Drawing.Point(656, 416)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(632, 31)
        Me.Panel11.TabIndex = 125
        Me.Panel11.ZPanelType = 1
        '
        'rbPDRight
        '
        Me.rbPDRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDRight.Location = New System.Drawing.Point(408, 5)
        Me.rbPDRight.Name = "rbPDRight"
        Me.rbPDRight.Size = New System.Drawing.Size(80, 21)
        Me.rbPDRight.TabIndex = 100
        Me.rbPDRight.Text = "Right"
        '
        'rbPDCenter
        '
        Me.rbPDCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDCenter.Location = New System.Drawing.Point(320, 5)
        Me.rbPDCenter.Name = "rbPDCenter"
        Me.rbPDCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbPDCenter.TabIndex = 99
        Me.rbPDCenter.Text = "Center"
        '
        'rbPDLeft
        '
        Me.rbPDLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDLeft.Location = New System.Drawing.Point(232, 5)
        Me.rbPDLeft.Name = "rbPDLeft"
        Me.rbPDLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbPDLeft.TabIndex = 98
        Me.rbPDLeft.Text = "Left"
        '
        'rbPDNone
        '
        Me.rbPDNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPDNone.Location = New System.Drawing.Point(144, 5)
        Me.rbPDNone.Name = "rbPDNone"
        Me.rbPDNone.Size = New System.Drawing.Size(80, 21)
        Me.rbPDNone.TabIndex = 97
        Me.rbPDNone.Text = "None"
        '
        'lblPrintDate
        '
        Me.lblPrintDate.AutoSize = True
        Me.lblPrintDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintDate.Location = New System.Drawing.Point(15, 5)
        Me.lblPrintDate.Name = "lblPrintDate"
        Me.lblPrintDate.Size = New System.Drawing.Size(58, 16)
        Me.lblPrintDate.TabIndex = 96
        Me.lblPrintDate.Text = "Print Date:"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.Transparent
        Me.Panel12.Controls.Add(Me.rbPPRight)
        Me.Panel12.Controls.Add(Me.rbPPCenter)
        Me.Panel12.Controls.Add(Me.rbPPLeft)
        Me.Panel12.Controls.Add(Me.rbPPNone)
        Me.Panel12.Controls.Add(Me.lblPrintPageNo)
        Me.Panel12.Location = New System.Drawing.Point(656, 448)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(632, 31)
        Me.Panel12.TabIndex = 126
        Me.Panel12.Visible = False
        Me.Panel12.ZPanelType = 1
        '
        'rbPPRight
        '
        Me.rbPPRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPPRight.Location = New System.Drawing.Point(408, 5)
        Me.rbPPRight.Name = "rbPPRight"
        Me.rbPPRight.Size = New System.Drawing.Size(80, 21)
        Me.rbPPRight.TabIndex = 104
        Me.rbPPRight.Text = "Right"
        '
        'rbPPCenter
        '
        Me.rbPPCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPPCenter.Location = New System.Drawing.Point(320, 5)
        Me.rbPPCenter.Name = "rbPPCenter"
        Me.rbPPCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbPPCenter.TabIndex = 103
        Me.rbPPCenter.Text = "Center"
        '
        'rbPPLeft
        '
        Me.rbPPLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPPLeft.Location = New System.Drawing.Point(232, 5)
        Me.rbPPLeft.Name = "rbPPLeft"
        Me.rbPPLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbPPLeft.TabIndex = 102
        Me.rbPPLeft.Text = "Left"
        '
        'rbPPNone
        '
        Me.rbPPNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPPNone.Location = New System.Drawing.Point(144, 5)
        Me.rbPPNone.Name = "rbPPNone"
        Me.rbPPNone.Size = New System.Drawing.Size(80, 21)
        Me.rbPPNone.TabIndex = 101
        Me.rbPPNone.Text = "None"
        '
        'lblPrintPageNo
        '
        Me.lblPrintPageNo.AutoSize = True
        Me.lblPrintPageNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintPageNo.Location = New System.Drawing.Point(15, 5)
        Me.lblPrintPageNo.Name = "lblPrintPageNo"
        Me.lblPrintPageNo.Size = New System.Drawing.Size(69, 16)
        Me.lblPrintPageNo.TabIndex = 100
        Me.lblPrintPageNo.Text = "Print Page #:"
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.Transparent
        Me.Panel13.Controls.Add(Me.cbFooterPrintName)
        Me.Panel13.Controls.Add(Me.txtFooter)
        Me.Panel13.Controls.Add(Me.rbFTRight)
        Me.Panel13.Controls.Add(Me.rbFTCenter)
        Me.Panel13.Controls.Add(Me.rbFTLeft)
        Me.Panel13.Controls.Add(Me.lblFooterTxt)
        Me.Panel13.Location = New System.Drawing.Point(96, 440)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(632, 32)
        Me.Panel13.TabIndex = 127
        Me.Panel13.ZPanelType = 1
        '
        'cbFooterPrintName
        '
        Me.cbFooterPrintName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFooterPrintName.Location = New System.Drawing.Point(320, 8)
        Me.cbFooterPrintName.Name = "cbFooterPrintName"
        Me.cbFooterPrintName.Size = New System.Drawing.Size(168, 24)
        Me.cbFooterPrintName.TabIndex = 151
        Me.cbFooterPrintName.Text = "Print Patient Name In Footer"
        '
        'txtFooter
        '
        Me.txtFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFooter.Location = New System.Drawing.Point(144, 8)
        Me.txtFooter.MaxLength = 25
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(144, 20)
        Me.txtFooter.TabIndex = 115
        Me.txtFooter.Text = ""
        '
        'rbFTRight
        '
        Me.rbFTRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFTRight.Location = New System.Drawing.Point(608, 8)
        Me.rbFTRight.Name = "rbFTRight"
        Me.rbFTRight.Size = New System.Drawing.Size(56, 24)
        Me.rbFTRight.TabIndex = 114
        Me.rbFTRight.Text = "Right"
        Me.rbFTRight.Visible = False
        '
        'rbFTCenter
        '
        Me.rbFTCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFTCenter.Location = New System.Drawing.Point(520, 8)
        Me.rbFTCenter.Name = "rbFTCenter"
        Me.rbFTCenter.Size = New System.Drawing.Size(80, 24)
        Me.rbFTCenter.TabIndex = 113
        Me.rbFTCenter.Text = "Center"
        Me.rbFTCenter.Visible = False
        '
        'rbFTLeft
        '
        Me.rbFTLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFTLeft.Location = New System.Drawing.Point(432, 8)
        Me.rbFTLeft.Name = "rbFTLeft"
        Me.rbFTLeft.Size = New System.Drawing.Size(80, 24)
        Me.rbFTLeft.TabIndex = 112
        Me.rbFTLeft.Text = "Left"
        Me.rbFTLeft.Visible = False
        '
        'lblFooterTxt
        '
        Me.lblFooterTxt.AutoSize = True
        Me.lblFooterTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFooterTxt.Location = New System.Drawing.Point(8, 8)
        Me.lblFooterTxt.Name = "lblFooterTxt"
        Me.lblFooterTxt.Size = New System.Drawing.Size(65, 16)
        Me.lblFooterTxt.TabIndex = 111
        Me.lblFooterTxt.Text = "Footer Text:"
        '
        'PBImageDisplay
        '
        Me.PBImageDisplay.Location = New System.Drawing.Point(416, 126)
        Me.PBImageDisplay.Name = "PBImageDisplay"
        Me.PBImageDisplay.Size = New System.Drawing.Size(303, 82)
        Me.PBImageDisplay.TabIndex = 128
        Me.PBImageDisplay.TabStop = False
        Me.PBImageDisplay.Visible = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(408, 184)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(314, 21)
        Me.HScrollBar1.TabIndex = 129
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(696, 126)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(24, 58)
        Me.VScrollBar1.TabIndex = 130
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Transparent
        Me.Panel14.Controls.Add(Me.cbSSHUnderline)
        Me.Panel14.Controls.Add(Me.cbSSHItalic)
        Me.Panel14.Controls.Add(Me.cbSSHBold)
        Me.Panel14.Controls.Add(Me.rbSSHRight)
        Me.Panel14.Controls.Add(Me.rbSSHCenter)
        Me.Panel14.Controls.Add(Me.rbSSHLeft)
        Me.Panel14.Controls.Add(Me.lblSubSectionHeading)
        Me.Panel14.Location = New System.Drawing.Point(96, 296)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(632, 56)
        Me.Panel14.TabIndex = 131
        Me.Panel14.ZPanelType = 1
        '
        'cbSSHUnderline
        '
        Me.cbSSHUnderline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSSHUnderline.Location = New System.Drawing.Point(320, 32)
        Me.cbSSHUnderline.Name = "cbSSHUnderline"
        Me.cbSSHUnderline.Size = New System.Drawing.Size(80, 21)
        Me.cbSSHUnderline.TabIndex = 150
        Me.cbSSHUnderline.Text = "Underline"
        '
        'cbSSHItalic
        '
        Me.cbSSHItalic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSSHItalic.Location = New System.Drawing.Point(232, 32)
        Me.cbSSHItalic.Name = "cbSSHItalic"
        Me.cbSSHItalic.Size = New System.Drawing.Size(80, 21)
        Me.cbSSHItalic.TabIndex = 149
        Me.cbSSHItalic.Text = "Italic"
        '
        'cbSSHBold
        '
        Me.cbSSHBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSSHBold.Location = New System.Drawing.Point(144, 32)
        Me.cbSSHBold.Name = "cbSSHBold"
        Me.cbSSHBold.Size = New System.Drawing.Size(80, 21)
        Me.cbSSHBold.TabIndex = 148
        Me.cbSSHBold.Text = "Bold"
        '
        'rbSSHRight
        '
        Me.rbSSHRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSSHRight.Location = New System.Drawing.Point(320, 5)
        Me.rbSSHRight.Name = "rbSSHRight"
        Me.rbSSHRight.Size = New System.Drawing.Size(80, 21)
        Me.rbSSHRight.TabIndex = 147
        Me.rbSSHRight.Text = "Right"
        '
        'rbSSHCenter
        '
        Me.rbSSHCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSSHCenter.Location = New System.Drawing.Point(232, 5)
        Me.rbSSHCenter.Name = "rbSSHCenter"
        Me.rbSSHCenter.Size = New System.Drawing.Size(80, 21)
        Me.rbSSHCenter.TabIndex = 146
        Me.rbSSHCenter.Text = "Center"
        '
        'rbSSHLeft
        '
        Me.rbSSHLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSSHLeft.Location = New System.Drawing.Point(144, 5)
        Me.rbSSHLeft.Name = "rbSSHLeft"
        Me.rbSSHLeft.Size = New System.Drawing.Size(80, 21)
        Me.rbSSHLeft.TabIndex = 145
        Me.rbSSHLeft.Text = "Left"
        '
        'lblSubSectionHeading
        '
        Me.lblSubSectionHeading.AutoSize = True
        Me.lblSubSectionHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubSectionHeading.Location = New System.Drawing.Point(15, 5)
        Me.lblSubSectionHeading.Name = "lblSubSectionHeading"
        Me.lblSubSectionHeading.Size = New System.Drawing.Size(114, 16)
        Me.lblSubSectionHeading.TabIndex = 144
        Me.lblSubSectionHeading.Text = "Sub Section Heading:"
        '
        'pbSave2
        '
        Me.pbSave2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbSave2.Image = CType(resources.GetObject("pbSave2.Image"), System.Drawing.Image)
        Me.pbSave2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.pbSave2.Location = New System.Drawing.Point(8, 16)
        Me.pbSave2.Name = "pbSave2"
        Me.pbSave2.Size = New System.Drawing.Size(64, 72)
        Me.pbSave2.TabIndex = 1
        Me.pbSave2.Text = "&Save"
        Me.pbSave2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmbOpenWith
        '
        Me.cmbOpenWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOpenWith.Location = New System.Drawing.Point(200, 480)
        Me.cmbOpenWith.Name = "cmbOpenWith"
        Me.cmbOpenWith.Size = New System.Drawing.Size(193, 21)
        Me.cmbOpenWith.Sorted = True
        Me.cmbOpenWith.TabIndex = 145
        '
        'lblOpenWith
        '
        Me.lblOpenWith.AutoSize = True
        Me.lblOpenWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenWith.Location = New System.Drawing.Point(96, 480)
        Me.lblOpenWith.Name = "lblOpenWith"
        Me.lblOpenWith.Size = New System.Drawing.Size(95, 16)
        Me.lblOpenWith.TabIndex = 144
        Me.lblOpenWith.Text = "Open Report With"
        '
        'frmReportAdmin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(738, 512)
        Me.Controls.Add(Me.cmbOpenWith)
        Me.Controls.Add(Me.lblOpenWith)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.PBImageDisplay)
        Me.Controls.Add(Me.Panel13)
        Me.Controls.Add(Me.Panel12)
        Me.Controls.Add(Me.Panel11)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblFooterInfo)
        Me.Controls.Add(Me.lblBodyInfo)
        Me.Controls.Add(Me.lblHeaderInfo)
        Me.Name = "frmReportAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Admin"
        Me.Controls.SetChildIndex(Me.lblHeaderInfo, 0)
        Me.Controls.SetChildIndex(Me.lblBodyInfo, 0)
        Me.Controls.SetChildIndex(Me.lblFooterInfo, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.Controls.SetChildIndex(Me.Panel4, 0)
        Me.Controls.SetChildIndex(Me.Panel5, 0)
        Me.Controls.SetChildIndex(Me.Panel6, 0)
        Me.Controls.SetChildIndex(Me.Panel7, 0)
        Me.Controls.SetChildIndex(Me.Panel8, 0)
        Me.Controls.SetChildIndex(Me.Panel9, 0)
        Me.Controls.SetChildIndex(Me.Panel10, 0)
        Me.Controls.SetChildIndex(Me.Panel11, 0)
        Me.Controls.SetChildIndex(Me.Panel12, 0)
        Me.Controls.SetChildIndex(Me.Panel13, 0)
        Me.Controls.SetChildIndex(Me.PBImageDisplay, 0)
        Me.Controls.SetChildIndex(Me.HScrollBar1, 0)
        Me.Controls.SetChildIndex(Me.VScrollBar1, 0)
        Me.Controls.SetChildIndex(Me.Panel14, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.lblOpenWith, 0)
        Me.Controls.SetChildIndex(Me.cmbOpenWith, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
