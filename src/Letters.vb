' Lets the user pick a letter template and a recipient, edit the filled-in fields, and then hands
' the assembled letter to whatever handles GenLetter. On load, two queries fill the letter and
' contact combo boxes. In the same loops they fill parallel ArrayLists whose positions match the
' combo item positions. Selecting an entry copies the cached values at that position into the edit
' boxes, but only once bLoadComplete is set. The create button merges edited box text with cached
' per-letter flags and per-contact data into structLetter, writes an audit entry, raises GenLetter
' and closes the form.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Imports melralin.solutions.globals.swglobals

Public Class Letters

    ''' <summary>
    ''' Each letter-side list holds one entry per cmbLetters item, and each contact-side list holds
    ''' one entry per cmbContacts item, at the same index. Adding, removing or sorting combo items
    ''' without doing the same to these lists would misalign every lookup by SelectedIndex.
    ''' </summary>
    Dim _LetterId As New ArrayList
    Dim _PatientId As New ArrayList
    Dim _Title As New ArrayList
    Dim _FirstName As New ArrayList
    Dim _LastName As New ArrayList
    Dim _CompanyName As New ArrayList
    Dim _Credentials As New ArrayList
    Dim _Address1 As New ArrayList
    Dim _Address2 As New ArrayList
    Dim _City As New ArrayList
    Dim _State As New ArrayList
    Dim _Zip As New ArrayList
    Dim _LetterText As New ArrayList
    Dim _ReDescription As New ArrayList
    Dim _CenterHeader As New ArrayList
    Dim _NoPrintHeader As New ArrayList
    Dim _NoPrintRecipientAddress As New ArrayList
    Dim _PrintProviderSignature As New ArrayList
    ''' <summary>
    ''' Set only after both lists are filled, so any selection event raised while they are still
    ''' being built is ignored rather than indexing into partial lists.
    ''' </summary>
    Dim bLoadComplete As Boolean = False
    ''' <summary>
    ''' Filled field by field in pbCreateLetter_Click and passed whole to GenLetter.
    ''' </summary>
    Dim structLetter As globals.swglobals.structLetters
    Dim _PrintRecipientPhone As New ArrayList
    Dim _PrintRecipientFax As New ArrayList
    Dim _Phone1 As New ArrayList
    Dim _Fax1 As New ArrayList

    ''' <summary>
    ''' Raised once per completed create, just before the form closes; nothing in this form renders
    ''' the letter itself.
    ''' </summary>
    Public Event GenLetter(ByVal LetterData As swglobals.structLetters)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Either regional setting swaps the captions for province and postal code.
        If globals.swglobals.gEnableCanadianSettings Or globals.swglobals.gEnableAustralianSettings Then
            lblState.Text = "Prov:"
            lblZip.Text = "Postal:"
        End If

        cmbTitle.LoadComboBox()
        cmbState.LoadComboBox()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Letters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadLetters()
        LoadContacts()

        bLoadComplete = True

    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        ' Clearing the mask and turning validation off lets the zip box accept any text; a new
        ' record also starts with the box empty.
        txtZip.Z_Val_MaskEdit = ""
        txtZip.Z_Val_ValidationMode = swWindowControls.swTextBox.ValidationModes.NONE

        If bNew Then
            txtZip.Text = ""
        End If

    End Function

    Private Sub LoadLetters()

        Dim ldrGet As SqlDataReader, CommandString As String, iY As Integer

        ' Rows arrive in sequence_no order, which becomes the cmbLetters item order. Description
        ' goes only to the combo, while the other columns are cached by the same position. Flag
        ' columns stay strings and are later compared with "Y".
        CommandString = "select letter_id, description, letter_text, re_description, center_header, no_print_header, no_print_recipient_address, print_provider_signature, print_recipient_phone, print_recipient_fax  from letters order by sequence_no"
        ldrGet = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(melralin.solutions.globals.swglobals.gDBConnection1, CommandType.Text, CommandString)

        iY = 0

        While ldrGet.Read
            _LetterId.Add(ldrGet("letter_id"))
            _LetterText.Add(swglobals.sNullToEmpty(ldrGet("letter_text")))
            _ReDescription.Add(swglobals.sNullToEmpty(ldrGet("re_description")))
            _CenterHeader.Add(swglobals.sNullToEmpty(ldrGet("center_header")))
            _NoPrintHeader.Add(swglobals.sNullToEmpty(ldrGet("no_print_header")))
            _NoPrintRecipientAddress.Add(swglobals.sNullToEmpty(ldrGet("no_print_recipient_address")))
            _PrintProviderSignature.Add(swglobals.sNullToEmpty(ldrGet("print_provider_signature")))
            _PrintRecipientPhone.Add(swglobals.sNullToEmpty(ldrGet("print_recipient_phone")))
            _PrintRecipientFax.Add(swglobals.sNullToEmpty(ldrGet("print_recipient_fax")))

            cmbLetters.Items.Add(ldrGet("description"))

            iY = iY + 1

        End While

        ldrGet.Close()

    End Sub

    Private Sub LoadContacts()

        Dim ldrGet As System.Data.SqlClient.SqlDataReader, CommandString As String, iY As Integer

        ' Returns every referral contact plus the current patient, even when that patient is not a
        ' referral. Ordering by referral desc puts the 'Y' rows first, then sorts by last and
        ' first name.
        CommandString = "select patient_id, title, last_name, first_name, credentials, address_1, address_2, city, state, zip, phone_1, fax1, company_name from patient where (referral = 'Y' or patient_id = " + globals.swglobals.gnCurrentPatientId.ToString + ") order by referral desc, last_name, first_name"
        ldrGet = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(melralin.solutions.globals.swglobals.gDBConnection1, CommandType.Text, CommandString)

        iY = 0

        While ldrGet.Read
            _PatientId.Add(ldrGet("patient_id"))

            ' Example: a last name with an empty first name gives "Lastname, ", which Trim turns
            ' into "Lastname," and TrimEnd into "Lastname". Company is inserted only when
            ' non-empty, and the address part always follows.
            cmbContacts.Items.Add(Trim(swglobals.sNullToEmpty(ldrGet("last_name")) + ", " + swglobals.sNullToEmpty(ldrGet("first_name"))).TrimEnd(","c) + If(swglobals.sNullToEmpty(ldrGet("company_name")) <> "", " - " + swglobals.sNullToEmpty(ldrGet("company_name")), "") + " - " + swglobals.sNullToEmpty(ldrGet("address_1")) + ", " + swglobals.sNullToEmpty(ldrGet("city")) + ", " + swglobals.sNullToEmpty(ldrGet("state")) + ", " + swglobals.sNullToEmpty(ldrGet("zip")))

            ' Title and both names are cached as read, without sNullToEmpty, and are converted
            ' with ToString only when shown.
            _Title.Add(ldrGet("title"))
            _LastName.Add(ldrGet("last_name"))
            _FirstName.Add(ldrGet("first_name"))
            _CompanyName.Add(swglobals.sNullToEmpty(ldrGet("company_name")))
            _Credentials.Add(swglobals.sNullToEmpty(ldrGet("credentials")))

            _Address1.Add(swglobals.sNullToEmpty(ldrGet("address_1")))
            _Address2.Add(swglobals.sNullToEmpty(ldrGet("address_2")))
            _City.Add(swglobals.sNullToEmpty(ldrGet("city")))
            _State.Add(swglobals.sNullToEmpty(ldrGet("state")))
            _Zip.Add(swglobals.sNullToEmpty(ldrGet("zip")))
            _Phone1.Add(swglobals.sNullToEmpty(ldrGet("phone_1")))
            _Fax1.Add(swglobals.sNullToEmpty(ldrGet("fax1")))

            iY = iY + 1

        End While

        ldrGet.Close()

    End Sub

    Private Sub cmbLetters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLetters.SelectedIndexChanged

        If bLoadComplete Then
            If Not cmbLetters.Text = "" Then
                ' Body and subject are only seeded here; the user may edit both before creating
                ' the letter.
                txtLetterText.Text = _LetterText.Item(cmbLetters.SelectedIndex).ToString
                txtSubject.Text = _ReDescription.Item(cmbLetters.SelectedIndex).ToString
            End If
        End If

    End Sub

    Private Sub cmbContacts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbContacts.SelectedIndexChanged

        If bLoadComplete Then
            If Not cmbContacts.Text = "" Then
                ' Only these boxes are filled. Company, phone and fax are read from the cached
                ' lists at create time, so they always follow the selected contact and cannot be
                ' edited.
                cmbTitle.Text = _Title.Item(cmbContacts.SelectedIndex).ToString
                txtFirstName.Text = _FirstName.Item(cmbContacts.SelectedIndex).ToString
                txtLastName.Text = _LastName.Item(cmbContacts.SelectedIndex).ToString
                txtCredentials.Text = _Credentials.Item(cmbContacts.SelectedIndex).ToString
                txtAddress1.Text = _Address1.Item(cmbContacts.SelectedIndex).ToString
                txtAddress2.Text = _Address2.Item(cmbContacts.SelectedIndex).ToString
                txtCity.Text = _City.Item(cmbContacts.SelectedIndex).ToString
                ' Uses SelectedValue so the stored state code is matched against the combo's value
                ' rather than its display text.
                cmbState.SelectedValue = _State.Item(cmbContacts.SelectedIndex).ToString
                txtZip.Text = _Zip.Item(cmbContacts.SelectedIndex).ToString
            End If
        End If


    End Sub

    Private Sub pbCreateLetter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCreateLetter.Click

        ' Both a template and a contact are required, because the per-letter flags and contact
        ' company, phone and fax are looked up by these indexes.
        If cmbLetters.SelectedIndex < 0 Or cmbContacts.SelectedIndex < 0 Then
            Exit Sub
        End If

        structLetter.Title = cmbTitle.Text
        structLetter.FirstName = txtFirstName.Text
        structLetter.LastName = txtLastName.Text
        structLetter.Credentials = txtCredentials.Text

        structLetter.Address1 = txtAddress1.Text
        structLetter.Address2 = txtAddress2.Text
        structLetter.City = txtCity.Text

        structLetter.CenterHeader = _CenterHeader.Item(cmbLetters.SelectedIndex).ToString
        structLetter.NoPrintHeader = _NoPrintHeader.Item(cmbLetters.SelectedIndex).ToString
        structLetter.NoPrintRecipientAddress = _NoPrintRecipientAddress.Item(cmbLetters.SelectedIndex).ToString
        structLetter.PrintProviderSignature = _PrintProviderSignature.Item(cmbLetters.SelectedIndex).ToString
        structLetter.CompanyName = _CompanyName.Item(cmbContacts.SelectedIndex).ToString

        ' Takes the bound value when a listed state is selected, otherwise whatever text was typed
        ' into the combo.
        If cmbState.SelectedValue <> Nothing Then
            structLetter.State = cmbState.SelectedValue
        Else
            structLetter.State = cmbState.Text
        End If

        structLetter.Zip = txtZip.Text

        structLetter.Subject = txtSubject.Text
        structLetter.LetterText = txtLetterText.Text

        ' Example: an empty last name gives "First " trimmed to "First". TrimEnd also drops a
        ' trailing comma left in the last name.
        structLetter.RecipientName = Trim(structLetter.FirstName + " " + structLetter.LastName).TrimEnd(","c)
        structLetter.RecipientAddress = structLetter.Address1
        If Not structLetter.Address2 = Nothing Then
            ' \par is the RTF paragraph control word, so Address2 prints on its own line; the CRLF
            ' after it only breaks the text source.
            structLetter.RecipientAddress = structLetter.RecipientAddress + " \par " & vbCrLf + structLetter.Address2
        End If

        ' With an empty City, this line is not built, so any phone or fax lines below are appended
        ' to whatever value the field already holds.
        If Not structLetter.City = "" Then
            structLetter.RecipientCityStateZip = structLetter.City + ", " + structLetter.State + " " + structLetter.Zip
        End If

        ' Each flag equal to exactly "Y" adds one more RTF line. With both set, the block reads
        ' city line, then "Phone: …", then "Fax: …".
        If _PrintRecipientPhone.Item(cmbLetters.SelectedIndex).ToString = "Y" Then
            structLetter.RecipientCityStateZip = structLetter.RecipientCityStateZip + " \par " & vbCrLf + "Phone: " + _Phone1.Item(cmbContacts.SelectedIndex).ToString
        End If

        If _PrintRecipientFax.Item(cmbLetters.SelectedIndex).ToString = "Y" Then
            structLetter.RecipientCityStateZip = structLetter.RecipientCityStateZip + " \par " & vbCrLf + "Fax: " + _Fax1.Item(cmbContacts.SelectedIndex).ToString
        End If

        ' The audit text uses the edited name boxes, not the contact combo text, so it records the
        ' name actually printed.
        AuditInsert(Me.ZScreenId, gnCurrentPatientId, 0, 0, "Create Letter - " + cmbLetters.Text + " to " + txtLastName.Text + ", " + txtFirstName.Text, "", "patient", "Create Letter", "C")

        ' Raised before Close so handlers receive the data while the form is still open.
        RaiseEvent GenLetter(structLetter)
        Me.Close()

    End Sub

End Class
