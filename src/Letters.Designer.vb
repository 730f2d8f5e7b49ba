Partial Class Letters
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

    Friend WithEvents cmbTitle As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel16 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtLastName As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel11 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents cmbState As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents txtZip As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtCity As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel5 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtAddress2 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel6 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtAddress1 As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtFirstName As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel2 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblState As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents lblZip As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel3 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel4 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbCreateLetter As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents cmbLetters As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbContacts As Melralin.Solutions.swWindowControls.swComboBox
    Friend WithEvents txtLetterText As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel7 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtSubject As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents txtCredentials As Melralin.Solutions.swWindowControls.swTextBox
    Friend WithEvents SwLabel8 As Melralin.Solutions.swWindowControls.swLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmbTitle = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel16 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtLastName = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel11 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbState = New Melralin.Solutions.swWindowControls.swComboBox
        Me.lblState = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtZip = New Melralin.Solutions.swWindowControls.swTextBox
        Me.lblZip = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtCity = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtAddress2 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel6 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtAddress1 = New Melralin.Solutions.swWindowControls.swTextBox
        Me.txtFirstName = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbLetters = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel3 = New Melralin.Solutions.swWindowControls.swLabel
        Me.cmbContacts = New Melralin.Solutions.swWindowControls.swComboBox
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtLetterText = New Melralin.Solutions.swWindowControls.swTextBox
        Me.pbCreateLetter = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.txtSubject = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel7 = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtCredentials = New Melralin.Solutions.swWindowControls.swTextBox
        Me.SwLabel8 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.pbCreateLetter)
        Me.pnlStandard.Size = New System.Drawing.Size(80, 584)
        Me.pnlStandard.Controls.SetChildIndex(Me.swButtonClose, 0)
        Me.pnlStandard.Controls.SetChildIndex(Me.pbCreateLetter, 0)
        '
        'cmbTitle
        '
        Me.cmbTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTitle.Location = New System.Drawing.Point(168, 80)
        Me.cmbTitle.Name = "cmbTitle"
        Me.cmbTitle.Size = New System.Drawing.Size(64, 26)
        Me.cmbTitle.TabIndex = 5
        Me.cmbTitle.ZColumnName = "title"
        Me.cmbTitle.ZComboBoxId = 1
        Me.cmbTitle.ZControlId = 0
        Me.cmbTitle.ZDataType = "String"
        Me.cmbTitle.ZIsKey = False
        Me.cmbTitle.ZTableName = Nothing
        '
        'SwLabel16
        '
        Me.SwLabel16.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel16.Location = New System.Drawing.Point(88, 80)
        Me.SwLabel16.Name = "SwLabel16"
        Me.SwLabel16.Size = New System.Drawing.Size(56, 23)
        Me.SwLabel16.TabIndex = 4
        Me.SwLabel16.Text = "Title:"
        Me.SwLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel16.ZControlId = 0
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(552, 80)
        Me.txtLastName.MaxLength = 60
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(208, 24)
        Me.txtLastName.TabIndex = 9
        Me.txtLastName.Z_Val_FieldReference = Nothing
        Me.txtLastName.Z_Val_MaskEdit = ""
        Me.txtLastName.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtLastName.Z_Val_Required = False
        Me.txtLastName.Z_Val_ShowErrorIcon = False
        Me.txtLastName.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtLastName.Z_Val_ValidText = Nothing
        Me.txtLastName.ZColumnName = "last_name"
        Me.txtLastName.ZControlId = 0
        Me.txtLastName.ZDataType = Nothing
        Me.txtLastName.ZIsKey = False
        Me.txtLastName.ZNotesMiscKey = False
        Me.txtLastName.ZScreenPartId = 0
        Me.txtLastName.ZTableName = Nothing
        '
        'SwLabel11
        '
        Me.SwLabel11.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel11.Location = New System.Drawing.Point(464, 80)
        Me.SwLabel11.Name = "SwLabel11"
        Me.SwLabel11.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel11.TabIndex = 8
        Me.SwLabel11.Text = "Last Name:"
        Me.SwLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel11.ZControlId = 0
        '
        'cmbState
        '
        Me.cmbState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbState.Location = New System.Drawing.Point(552, 144)
        Me.cmbState.Name = "cmbState"
        Me.cmbState.Size = New System.Drawing.Size(128, 26)
        Me.cmbState.TabIndex = 17
        Me.cmbState.ZColumnName = "state"
        Me.cmbState.ZComboBoxId = 2
        Me.cmbState.ZControlId = 0
        Me.cmbState.ZDataType = "String"
        Me.cmbState.ZIsKey = False
        Me.cmbState.ZTableName = Nothing
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.Color.Transparent
        Me.lblState.Location = New System.Drawing.Point(464, 144)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(56, 23)
        Me.lblState.TabIndex = 16
        Me.lblState.Text = "State:"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblState.ZControlId = 0
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(800, 144)
        Me.txtZip.MaxLength = 10
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(104, 24)
        Me.txtZip.TabIndex = 19
        Me.txtZip.Text = "_____"
        Me.txtZip.Z_Val_FieldReference = Nothing
        Me.txtZip.Z_Val_MaskEdit = "#####"
        Me.txtZip.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtZip.Z_Val_Required = False
        Me.txtZip.Z_Val_ShowErrorIcon = False
        Me.txtZip.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONNEGATIVEINTEGER
        Me.txtZip.Z_Val_ValidText = Nothing
        Me.txtZip.ZColumnName = "zip"
        Me.txtZip.ZControlId = 0
        Me.txtZip.ZDataType = Nothing
        Me.txtZip.ZIsKey = False
        Me.txtZip.ZNotesMiscKey = False
        Me.txtZip.ZScreenPartId = 0
        Me.txtZip.ZTableName = Nothing
        '
        'lblZip
        '
        Me.lblZip.BackColor = System.Drawing.Color.Transparent
        Me.lblZip.Location = New System.Drawing.Point(720, 144)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(72, 23)
        Me.lblZip.TabIndex = 18
        Me.lblZip.Text = "ZIP:"
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblZip.ZControlId = 0
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(168, 144)
        Me.txtCity.MaxLength = 40
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(288, 24)
        Me.txtCity.TabIndex = 15
        Me.txtCity.Z_Val_FieldReference = Nothing
        Me.txtCity.Z_Val_MaskEdit = ""
        Me.txtCity.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtCity.Z_Val_Required = False
        Me.txtCity.Z_Val_ShowErrorIcon = False
        Me.txtCity.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtCity.Z_Val_ValidText = Nothing
        Me.txtCity.ZColumnName = "city"
        Me.txtCity.ZControlId = 0
        Me.txtCity.ZDataType = Nothing
        Me.txtCity.ZIsKey = False
        Me.txtCity.ZNotesMiscKey = False
        Me.txtCity.ZScreenPartId = 0
        Me.txtCity.ZTableName = Nothing
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(88, 144)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel5.TabIndex = 14
        Me.SwLabel5.Text = "City:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel5.ZControlId = 0
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(552, 112)
        Me.txtAddress2.MaxLength = 40
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(352, 24)
        Me.txtAddress2.TabIndex = 13
        Me.txtAddress2.Z_Val_FieldReference = Nothing
        Me.txtAddress2.Z_Val_MaskEdit = ""
        Me.txtAddress2.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtAddress2.Z_Val_Required = False
        Me.txtAddress2.Z_Val_ShowErrorIcon = False
        Me.txtAddress2.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtAddress2.Z_Val_ValidText = Nothing
        Me.txtAddress2.ZColumnName = "address_2"
        Me.txtAddress2.ZControlId = 0
        Me.txtAddress2.ZDataType = Nothing
        Me.txtAddress2.ZIsKey = False
        Me.txtAddress2.ZNotesMiscKey = False
        Me.txtAddress2.ZScreenPartId = 0
        Me.txtAddress2.ZTableName = Nothing
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Location = New System.Drawing.Point(464, 112)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel6.TabIndex = 12
        Me.SwLabel6.Text = "Address 2:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel6.ZControlId = 0
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(168, 112)
        Me.txtAddress1.MaxLength = 40
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(288, 24)
        Me.txtAddress1.TabIndex = 11
        Me.txtAddress1.Z_Val_FieldReference = Nothing
        Me.txtAddress1.Z_Val_MaskEdit = ""
        Me.txtAddress1.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtAddress1.Z_Val_Required = False
        Me.txtAddress1.Z_Val_ShowErrorIcon = False
        Me.txtAddress1.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtAddress1.Z_Val_ValidText = Nothing
        Me.txtAddress1.ZColumnName = "address_1"
        Me.txtAddress1.ZControlId = 0
        Me.txtAddress1.ZDataType = Nothing
        Me.txtAddress1.ZIsKey = False
        Me.txtAddress1.ZNotesMiscKey = False
        Me.txtAddress1.ZScreenPartId = 0
        Me.txtAddress1.ZTableName = Nothing
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(320, 80)
        Me.txtFirstName.MaxLength = 60
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(136, 24)
        Me.txtFirstName.TabIndex = 7
        Me.txtFirstName.Z_Val_FieldReference = Nothing
        Me.txtFirstName.Z_Val_MaskEdit = ""
        Me.txtFirstName.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtFirstName.Z_Val_Required = False
        Me.txtFirstName.Z_Val_ShowErrorIcon = False
        Me.txtFirstName.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtFirstName.Z_Val_ValidText = Nothing
        Me.txtFirstName.ZColumnName = "first_name"
        Me.txtFirstName.ZControlId = 0
        Me.txtFirstName.ZDataType = Nothing
        Me.txtFirstName.ZIsKey = False
        Me.txtFirstName.ZNotesMiscKey = False
        Me.txtFirstName.ZScreenPartId = 0
        Me.txtFirstName.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(88, 112)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel2.TabIndex = 10
        Me.SwLabel2.Text = "Address 1:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel2.ZControlId = 0
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(232, 80)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(88, 23)
        Me.SwLabel1.TabIndex = 6
        Me.SwLabel1.Text = "First Name:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = 0
        '
        'cmbLetters
        '
        Me.cmbLetters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLetters.Location = New System.Drawing.Point(168, 8)
        Me.cmbLetters.Name = "cmbLetters"
        Me.cmbLetters.Size = New System.Drawing.Size(464, 26)
        Me.cmbLetters.TabIndex = 1
        Me.cmbLetters.ZColumnName = "title"
        Me.cmbLetters.ZComboBoxId = 1
        Me.cmbLetters.ZControlId = 0
        Me.cmbLetters.ZDataType = "String"
        Me.cmbLetters.ZIsKey = False
        Me.cmbLetters.ZTableName = Nothing
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(88, 8)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(56, 23)
        Me.SwLabel3.TabIndex = 0
        Me.SwLabel3.Text = "Letter:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel3.ZControlId = 0
        '
        'cmbContacts
        '
        Me.cmbContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContacts.Location = New System.Drawing.Point(168, 40)
        Me.cmbContacts.Name = "cmbContacts"
        Me.cmbContacts.Size = New System.Drawing.Size(464, 26)
        Me.cmbContacts.TabIndex = 3
        Me.cmbContacts.ZColumnName = "title"
        Me.cmbContacts.ZComboBoxId = 1
        Me.cmbContacts.ZControlId = 0
        Me.cmbContacts.ZDataType = "String"
        Me.cmbContacts.ZIsKey = False
        Me.cmbContacts.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(88, 40)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(64, 23)
        Me.SwLabel4.TabIndex = 2
        Me.SwLabel4.Text = "Contact:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel4.ZControlId = 0
        '
        'txtLetterText
        '
        Me.txtLetterText.Location = New System.Drawing.Point(88, 208)
        Me.txtLetterText.MaxLength = 30000
        Me.txtLetterText.Multiline = True
        Me.txtLetterText.Name = "txtLetterText"
        Me.txtLetterText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLetterText.Size = New System.Drawing.Size(816, 368)
        Me.txtLetterText.TabIndex = 22
        Me.txtLetterText.Z_Val_FieldReference = Nothing
        Me.txtLetterText.Z_Val_MaskEdit = ""
        Me.txtLetterText.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtLetterText.Z_Val_Required = False
        Me.txtLetterText.Z_Val_ShowErrorIcon = False
        Me.txtLetterText.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtLetterText.Z_Val_ValidText = Nothing
        Me.txtLetterText.ZColumnName = "letter_text"
        Me.txtLetterText.ZControlId = 0
        Me.txtLetterText.ZDataType = Nothing
        Me.txtLetterText.ZIsKey = False
        Me.txtLetterText.ZNotesMiscKey = False
        Me.txtLetterText.ZScreenPartId = 0
        Me.txtLetterText.ZTableName = Nothing
        '
        'pbCreateLetter
        '
        Me.pbCreateLetter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCreateLetter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCreateLetter.Location = New System.Drawing.Point(8, 128)
        Me.pbCreateLetter.Name = "pbCreateLetter"
        Me.pbCreateLetter.Size = New System.Drawing.Size(64, 64)
        Me.pbCreateLetter.TabIndex = 3
        Me.pbCreateLetter.Text = "Create Letter"
        Me.pbCreateLetter.ZControlId = 0
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(168, 176)
        Me.txtSubject.MaxLength = 40
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(736, 24)
        Me.txtSubject.TabIndex = 21
        Me.txtSubject.Z_Val_FieldReference = Nothing
        Me.txtSubject.Z_Val_MaskEdit = ""
        Me.txtSubject.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtSubject.Z_Val_Required = False
        Me.txtSubject.Z_Val_ShowErrorIcon = False
        Me.txtSubject.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtSubject.Z_Val_ValidText = Nothing
        Me.txtSubject.ZColumnName = "city"
        Me.txtSubject.ZControlId = 0
        Me.txtSubject.ZDataType = Nothing
        Me.txtSubject.ZIsKey = False
        Me.txtSubject.ZNotesMiscKey = False
        Me.txtSubject.ZScreenPartId = 0
        Me.txtSubject.ZTableName = Nothing
        '
        'SwLabel7
        '
        Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel7.Location = New System.Drawing.Point(88, 176)
        Me.SwLabel7.Name = "SwLabel7"
        Me.SwLabel7.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel7.TabIndex = 20
        Me.SwLabel7.Text = "Re:"
        Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel7.ZControlId = 0
        '
        'txtCredentials
        '
        Me.txtCredentials.Location = New System.Drawing.Point(816, 80)
        Me.txtCredentials.MaxLength = 60
        Me.txtCredentials.Name = "txtCredentials"
        Me.txtCredentials.Size = New System.Drawing.Size(88, 24)
        Me.txtCredentials.TabIndex = 24
        Me.txtCredentials.Z_Val_FieldReference = Nothing
        Me.txtCredentials.Z_Val_MaskEdit = ""
        Me.txtCredentials.Z_Val_RegExPattern = Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
        Me.txtCredentials.Z_Val_Required = False
        Me.txtCredentials.Z_Val_ShowErrorIcon = False
        Me.txtCredentials.Z_Val_ValidationMode = Melralin.Solutions.swWindowControls.swTextBox.ValidationModes.NONE
        Me.txtCredentials.Z_Val_ValidText = Nothing
        Me.txtCredentials.ZColumnName = "first_name"
        Me.txtCredentials.ZControlId = 0
        Me.txtCredentials.ZDataType = Nothing
        Me.txtCredentials.ZIsKey = False
        Me.txtCredentials.ZNotesMiscKey = False
        Me.txtCredentials.ZScreenPartId = 0
        Me.txtCredentials.ZTableName = Nothing
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(768, 80)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(48, 23)
        Me.SwLabel8.TabIndex = 23
        Me.SwLabel8.Text = "Cred:"
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel8.ZControlId = 0
        '
        'Letters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(914, 584)
        Me.Controls.Add(Me.txtCredentials)
        Me.Controls.Add(Me.SwLabel8)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.SwLabel7)
        Me.Controls.Add(Me.txtLetterText)
        Me.Controls.Add(Me.cmbContacts)
        Me.Controls.Add(Me.SwLabel4)
        Me.Controls.Add(Me.cmbLetters)
        Me.Controls.Add(Me.SwLabel3)
        Me.Controls.Add(Me.cmbTitle)
        Me.Controls.Add(Me.SwLabel16)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.SwLabel11)
        Me.Controls.Add(Me.cmbState)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.txtZip)
        Me.Controls.Add(Me.lblZip)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.SwLabel5)
        Me.Controls.Add(Me.txtAddress2)
        Me.Controls.Add(Me.SwLabel6)
        Me.Controls.Add(Me.txtAddress1)
        Me.Controls.Add(Me.txtFirstName)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.SwLabel1)
        Me.Name = "Letters"
        Me.Text = "Create New Letter"
        Me.ZScreenId = 209
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtFirstName, 0)
        Me.Controls.SetChildIndex(Me.txtAddress1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel6, 0)
        Me.Controls.SetChildIndex(Me.txtAddress2, 0)
        Me.Controls.SetChildIndex(Me.SwLabel5, 0)
        Me.Controls.SetChildIndex(Me.txtCity, 0)
        Me.Controls.SetChildIndex(Me.lblZip, 0)
        Me.Controls.SetChildIndex(Me.txtZip, 0)
        Me.Controls.SetChildIndex(Me.lblState, 0)
        Me.Controls.SetChildIndex(Me.cmbState, 0)
        Me.Controls.SetChildIndex(Me.SwLabel11, 0)
        Me.Controls.SetChildIndex(Me.txtLastName, 0)
        Me.Controls.SetChildIndex(Me.SwLabel16, 0)
        Me.Controls.SetChildIndex(Me.cmbTitle, 0)
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.cmbLetters, 0)
        Me.Controls.SetChildIndex(Me.SwLabel4, 0)
        Me.Controls.SetChildIndex(Me.cmbContacts, 0)
        Me.Controls.SetChildIndex(Me.txtLetterText, 0)
        Me.Controls.SetChildIndex(Me.SwLabel7, 0)
        Me.Controls.SetChildIndex(Me.txtSubject, 0)
        Me.Controls.SetChildIndex(Me.SwLabel8, 0)
        Me.Controls.SetChildIndex(Me.txtCredentials, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
