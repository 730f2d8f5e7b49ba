Imports System.Data.SqlClient
Imports System.IO
Imports melralin.solutions.globals

Public Class frmReportAdmin
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Created only for the open-with list load and released straight after.
    ''' </summary>
    Dim mainClass As main_class
    ''' <summary>
    ''' Set only while a save runs, so the delete and insert statements commit or roll back together.
    ''' </summary>
    Dim saveTransaction As SqlTransaction

#Region "Functions/Subs"
    ''' <summary>
    ''' Every row of report_admin is applied to the controls in turn, so the last row read wins.
    ''' Saving deletes all rows before inserting one, which keeps the table at a single row.
    ''' </summary>
    Private Function editRecord() As Boolean
        Dim sqlComm As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sqlCommText As String = "select * from report_admin"
        Try
            sqlComm = New SqlCommand(sqlCommText, gDBConnection1)
            sqlReader = sqlComm.ExecuteReader
            Do While sqlReader.Read
                ' CStr on a DBNull column throws. The catch then skips the remaining fields of
                ' that row, and those controls keep their designer defaults.
                Try
                    ' display the header information
                    ' the logo location align value
                    getAlignment(Me.rbLLRight, Me.rbLLLeft, Me.rbLLCenter, Me.rbLLNone, CInt(sqlReader("logo_loc_align")))  'display the logo location value
                    txtLFile.Text = CStr(sqlReader("logo_file"))
                    If System.IO.File.Exists(txtLFile.Text) = True Then
                        ' get image control data from the file name
                        Try
                            ' Image.FromFile keeps the file open while the image is in use.
                            PBImageDisplay.Image = Image.FromFile(txtLFile.Text)
                            ' DisplayScrollBars must run first, because SetScrollBarValues reads
                            ' the Visible flags it sets to extend each maximum.
                            DisplayScrollBars()
                            SetScrollBarValues()
                        Catch ex As Exception
                            ' in case of errors in getting the image set the visible property to false
                            HScrollBar1.Visible = False
                            VScrollBar1.Visible = False
                        End Try
                    Else
                        ' if the image does not exist set the visible property to false
                        HScrollBar1.Visible = False
                        VScrollBar1.Visible = False
                    End If
                    ' Clinic location has no None choice, so a stored 0 leaves all three buttons
                    ' unchecked.
                    getAlignment(Me.rbLRight, Me.rbLLeft, Me.rbLCenter, CInt(sqlReader("location_align")))  ' Clinic location
                    getAlignment(CType(Me.rbPhYes, RadioButton), Me.rbPhNo, CBool(sqlReader("print_phone_align")))   ' Phone number align
                    getAlignment(CType(Me.rbFaxYes, RadioButton), Me.rbFaxNo, CBool(sqlReader("print_fax_align")))   ' Fax number align
                    getAlignment(CType(Me.rbPDNYes, RadioButton), Me.rbPDNNo, CBool(sqlReader("print_doct_name")))   ' doctors name align
                    getAlignment(CType(Me.rbPAYes, RadioButton), Me.rbPANo, CBool(sqlReader("print_address")))   ' print address align
                    getAlignment(CType(Me.rbPatientAddressYes, RadioButton), Me.rbPatientAddressNo, CBool(sqlReader("print_patient_address")))   ' print patient address
                    ' The print_patient_file_no column backs the External Ref # option.
                    getAlignment(CType(Me.rbExternalRefYes, RadioButton), Me.rbExternalRefNo, CBool(sqlReader("print_patient_file_no")))   ' print patient's file no

                    ' display the report heading information
                    getAlignment(Me.rbRHRight, Me.rbRHLeft, Me.rbRHCenter, CInt(sqlReader("report_heading_align")))  ' report heading align
                    getDsiplayType(cbRHBold, CBool(sqlReader("report_heading_bold")))   ' report heading bold
                    getDsiplayType(cbRHItalic, CBool(sqlReader("report_heading_italic")))   ' report heading italic
                    getDsiplayType(cbRHUnderline, CBool(sqlReader("report_heading_underline")))   ' report heading underline

                    ' display the section heading information
                    getAlignment(rbSHRight, rbSHLeft, rbSHCenter, CInt(sqlReader("section_heading_align")))  ' section heading align
                    getDsiplayType(cbSHBold, CBool(sqlReader("section_heading_bold")))   ' section heading bold
                    getDsiplayType(cbSHItalic, CBool(sqlReader("section_heading_italic")))   ' section heading italic
                    getDsiplayType(cbSHUnderline, CBool(sqlReader("section_heading_underline")))   ' section heading underline

                    ' display the sub section heading information
                    getAlignment(Me.rbSSHRight, Me.rbSSHLeft, Me.rbSSHCenter, CInt(sqlReader("sub_section_heading_align")))  ' sub section heading align
                    getDsiplayType(cbSSHBold, CBool(sqlReader("sub_section_heading_bold")))   ' sub section heading bold
                    getDsiplayType(cbSSHItalic, CBool(sqlReader("sub_section_heading_italic")))  ' sub section heading italic
                    getDsiplayType(Me.cbSSHUnderline, CBool(sqlReader("sub_section_heading_underline")))  ' sub section heading underline

                    ' display the closeing information
                    txtCloseing.Text = CStr(sqlReader("closeing_text"))

                    'display the date 
                    getAlignment(Me.rbPDRight, Me.rbPDLeft, Me.rbPDCenter, Me.rbPDNone, CInt(sqlReader("date_align")))    'display the date value

                    ' display the page no data 
                    getAlignment(Me.rbPPRight, Me.rbPPLeft, Me.rbPPCenter, Me.rbPPNone, CInt(sqlReader("page_no_align")))    'display the page no data

                    ' display the footer text
                    txtFooter.Text = CStr(sqlReader("footer_text"))
                    ' The footer alignment buttons are hidden in the designer but are still loaded
                    ' and saved.
                    getAlignment(rbFTRight, rbFTLeft, rbFTCenter, CInt(sqlReader("footer_text_align"))) ' footer text alignment

                    ' display the open with data
                    cmbOpenWith.Text = CStr(sqlReader("open_with"))

                    ' display the footer print name setting
                    getDsiplayType(Me.cbFooterPrintName, CBool(sqlReader("footer_print_name")))    'print patient name in footer
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " + ex.Message)
                End Try
            Loop
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " + ex.Message)
            MessageBox(Handle, "The stored report settings could not be read ..!!", Me.Text, vbOKOnly + vbInformation)
        Finally
            If sqlReader IsNot Nothing Then sqlReader.Close()
            If sqlComm IsNot Nothing Then sqlComm.Dispose()
        End Try
    End Function

    Private Function addRecord() As Boolean
        Dim sqlCommand1 As SqlCommand
        ' display the header info values 
        Dim logoLocAlign, locationAlign, printPhoneAlign, printFaxAlign, printDocName, printAddAlign, printPatntAdd, printPatntFileNo As Integer
        '' display the body info values
        Dim reportHeadAlign, reportHeadPrntBold, reportHeadPrntItly, reportHeadPrntUnderl As Integer
        Dim sectionHeadAlign, sectionHeadPrntBold, sectionHeadPrntItly, sectionHeadPrntUnderl As Integer
        Dim subSectionHeadAlign, subSectionHeadPrntBold, subSectionHeadPrntItly, subSectionHeadPrntUnderl As Integer
        '' value for closeing and extra note is set in closeingTxt and extraNoteTxt
        Dim datAlign, pageNoAlign As Integer
        Dim footerTextAligngn As Integer
        ' display the footer info values 
        Dim printFooterName As Integer

        '' Update the image
        Dim imageFile As String = Me.openImage.FileName
        ' openImage.FileName is only non-empty after Browse picked a file during this session.
        ' Only then is the stored logo image replaced. Otherwise report_image is left as it was,
        ' and only the path in txtLFile is saved.
        If imageFile <> "" Then
            deleteRecord("report_image")
            ' Keeps the part after the last backslash and lowercases it. For example,
            ' C:\Logos\Clinic.JPG gives clinic.jpg. With no backslash, LastIndexOf returns -1 and
            ' the whole string is used.
            Dim imageName As String = imageFile.Substring(imageFile.LastIndexOf("\") + 1).ToLower
            If Not addImage(imageName, imageFile) Then
                addRecord = False
                Debug.WriteLine("Could not save image...!!!")
                Exit Function
            End If
        End If

        ' display the header info values 
        logoLocAlign = setAlignment(Me.rbLLRight, Me.rbLLLeft, Me.rbLLCenter, Me.rbLLNone)
        locationAlign = setAlignment(Me.rbLRight, Me.rbLLeft, Me.rbLCenter)
        printPhoneAlign = setAlignment(rbPhYes, rbPhNo)
        printFaxAlign = setAlignment(rbFaxYes, rbFaxNo)
        printDocName = setAlignment(rbPDNYes, rbPDNNo)
        printAddAlign = setAlignment(rbPAYes, rbPANo)
        printPatntAdd = setAlignment(rbPatientAddressYes, rbPatientAddressNo)
        printPatntFileNo = setAlignment(rbExternalRefYes, rbExternalRefNo)
        '' display the body info values
        reportHeadAlign = setAlignment(Me.rbRHRight, Me.rbRHLeft, Me.rbRHCenter)
        reportHeadPrntBold = setDsiplayType(Me.cbRHBold)
        reportHeadPrntItly = setDsiplayType(Me.cbRHItalic)
        reportHeadPrntUnderl = setDsiplayType(Me.cbRHUnderline)
        sectionHeadAlign = setAlignment(Me.rbSHRight, Me.rbSHLeft, Me.rbSHCenter)
        sectionHeadPrntBold = setDsiplayType(cbSHBold)
        sectionHeadPrntItly = setDsiplayType(Me.cbSHItalic)
        sectionHeadPrntUnderl = setDsiplayType(Me.cbSHUnderline)
        subSectionHeadAlign = setAlignment(Me.rbSSHRight, Me.rbSSHLeft, Me.rbSSHCenter)
        subSectionHeadPrntBold = setDsiplayType(cbSSHBold)
        subSectionHeadPrntItly = setDsiplayType(Me.cbSSHItalic)
        subSectionHeadPrntUnderl = setDsiplayType(Me.cbSSHUnderline)
        '' value for closeing and extra note is set in closeingTxt and extraNoteTxt
        datAlign = setAlignment(rbPDRight, rbPDLeft, rbPDCenter, rbPDNone)
        pageNoAlign = setAlignment(rbPPRight, rbPPLeft, rbPPCenter, rbPPNone)
        '' value for footer text is set
        footerTextAligngn = setAlignment(rbFTRight, rbFTLeft, rbFTCenter)

        ' display the footer info values 
        printFooterName = setDsiplayType(cbFooterPrintName)

        ' A disabled combo means the open-with list failed to load, and an empty open_with is then
        ' saved.
        If cmbOpenWith.Enabled = False Then
            cmbOpenWith.Text = ""
        End If

        ' Numeric codes are joined into the text and must stay in the same order as the column
        ' list. The text values go in as parameters. date_modified is computed in the statement from gTimeOffset.
        Dim sqlString As String = "INSERT INTO report_admin(logo_loc_align, logo_file, location_align, " & _
            "print_phone_align, print_fax_align, print_doct_name, print_address, print_patient_address, " & _
            "print_patient_file_no, report_heading_align, report_heading_bold, report_heading_italic, " & _
            "report_heading_underline,section_heading_align, section_heading_bold, section_heading_italic, " & _
            "section_heading_underline,sub_section_heading_align, sub_section_heading_bold, " & _
            "sub_section_heading_italic, sub_section_heading_underline,closeing_text, date_align, " & _
            "page_no_align, footer_text, footer_text_align, open_with, modified_by, date_modified, footer_print_name)" & _
            "Values(" & logoLocAlign & ",@logoFile," & locationAlign & "," & printPhoneAlign & "," & _
            printFaxAlign & "," & printDocName & "," & printAddAlign & "," & printPatntAdd & "," & printPatntFileNo & "," & _
            reportHeadAlign & "," & reportHeadPrntBold & "," & reportHeadPrntItly & "," & _
            reportHeadPrntUnderl & "," & sectionHeadAlign & "," & sectionHeadPrntBold & "," & sectionHeadPrntItly & "," & _
            sectionHeadPrntUnderl & "," & subSectionHeadAlign & "," & subSectionHeadPrntBold & "," & subSectionHeadPrntItly & "," & _
            subSectionHeadPrntUnderl & ",@closingText," & datAlign & "," & pageNoAlign & ",@footerText," & footerTextAligngn & _
            ",@openWith, @modifiedBy,dbo.offsetdate(" & gTimeOffset.ToString & ")," & printFooterName & ")"

        Try
            sqlCommand1 = New SqlCommand(sqlString, gDBConnection1)
            sqlCommand1.Transaction = saveTransaction
            sqlCommand1.Parameters.AddWithValue("@logoFile", Me.txtLFile.Text.Trim)
            sqlCommand1.Parameters.AddWithValue("@closingText", Me.txtCloseing.Text.Trim)
            sqlCommand1.Parameters.AddWithValue("@footerText", Me.txtFooter.Text.Trim)
            sqlCommand1.Parameters.AddWithValue("@openWith", Me.cmbOpenWith.Text.Trim)
            ' Substitutes an empty string when UserName is Nothing, so the parameter always has a
            ' value.
            sqlCommand1.Parameters.AddWithValue("@modifiedBy", If(UserName, ""))
            sqlCommand1.ExecuteNonQuery()
            addRecord = True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " + ex.Message)
            addRecord = False
        Finally
            sqlCommand1.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Removes every row of the named table. The only table names passed in are fixed names from
    ''' this form.
    ''' </summary>
    Private Function deleteRecord(ByVal tableName As String) As Boolean
        Dim sqlCommand1 As SqlCommand
        Dim sqlString As String = "Delete from " & tableName
        Try
            sqlCommand1 = New SqlCommand(sqlString, gDBConnection1)
            sqlCommand1.Transaction = saveTransaction
            sqlCommand1.ExecuteNonQuery()
            deleteRecord = True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " + ex.Message)
            deleteRecord = False
        Finally
            sqlCommand1.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Alignment codes shared with getAlignment: 0 none, 1 left, 2 center, 3 right. If no button is
    ''' checked, the function returns the Integer default of 0, so an empty group is saved as None.
    ''' </summary>
    Private Function setAlignment(ByVal rbRight As RadioButton, ByVal rbLeft As RadioButton, ByVal rbCenter As RadioButton, ByVal rbNone As RadioButton) As Integer
        If rbRight.Checked = True Then
            setAlignment = 3
        ElseIf rbLeft.Checked = True Then
            setAlignment = 1
        ElseIf rbCenter.Checked = True Then
            setAlignment = 2
        ElseIf rbNone.Checked = True Then
            setAlignment = 0
        End If
    End Function

    ''' <summary>
    ''' Same codes without None. If no button is checked this still returns 0, and the three-button
    ''' getAlignment ignores 0 on load, so the group comes back with nothing checked.
    ''' </summary>
    Private Function setAlignment(ByVal rbRight As RadioButton, ByVal rbLeft As RadioButton, ByVal rbCenter As RadioButton) As Integer
        If rbRight.Checked = True Then
            setAlignment = 3
        ElseIf rbLeft.Checked = True Then
            setAlignment = 1
        ElseIf rbCenter.Checked = True Then
            setAlignment = 2
        End If
    End Function

    ''' <summary>
    ''' Yes is 1 and No is 0. If neither is checked the result is 0, which is stored the same as No.
    ''' </summary>
    Private Function setAlignment(ByVal rbYes As RadioButton, ByVal rbNo As RadioButton) As Integer
        If rbYes.Checked = True Then
            setAlignment = 1
        ElseIf rbNo.Checked = True Then
            setAlignment = 0
        End If
    End Function

    ''' <summary>
    ''' A checked box is stored as 1 and an unchecked box as 0.
    ''' </summary>
    Private Function setDsiplayType(ByVal cbPrintBox As CheckBox) As Integer
        If cbPrintBox.Checked = True Then
            setDsiplayType = 1
        ElseIf cbPrintBox.Checked = False Then
            setDsiplayType = 0
        End If
    End Function

    ''' <summary>
    ''' Mirrors setAlignment. A value outside 0 to 3 leaves every button in the group as it was.
    ''' </summary>
    Private Function getAlignment(ByVal rbRight As RadioButton, ByVal rbLeft As RadioButton, ByVal rbCenter As RadioButton, ByVal rbNone As RadioButton, ByVal returnValue As Integer) As Integer
        If 3 = returnValue Then
            rbRight.Checked = True
        ElseIf 1 = returnValue Then
            rbLeft.Checked = True
        ElseIf 2 = returnValue Then
            rbCenter.Checked = True
        ElseIf 0 = returnValue Then
            rbNone.Checked = True
        End If
    End Function

    Private Function getAlignment(ByVal rbRight As RadioButton, ByVal rbLeft As RadioButton, ByVal rbCenter As RadioButton, ByVal returnValue As Integer) As Integer
        If 3 = returnValue Then
            rbRight.Checked = True
        ElseIf 1 = returnValue Then
            rbLeft.Checked = True
        ElseIf 2 = returnValue Then
            rbCenter.Checked = True
        End If
    End Function

    ''' <summary>
    ''' The column arrives through CBool, so any nonzero value selects Yes.
    ''' </summary>
    Private Function getAlignment(ByVal rbYes As RadioButton, ByVal rbNo As RadioButton, ByVal returnValue As Boolean) As Boolean
        If returnValue Then
            rbYes.Checked = True
        ElseIf returnValue = False Then
            rbNo.Checked = True
        End If
    End Function

    Private Function getDsiplayType(ByVal cbPrintBox As CheckBox, ByVal returnValue As Boolean) As Boolean
        ' a true value checks the box
        If returnValue Then
            cbPrintBox.Checked = True
        ElseIf returnValue = False Then
            cbPrintBox.Checked = False
        End If
    End Function

#End Region

    ''' <summary>
    ''' Saved settings are applied before the open-with list is filled from report_open_table.
    ''' </summary>
    Private Sub frmReportAdmin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        editRecord()
        mainClass = New main_class()
        ' A failed list load disables the combo, and addRecord relies on that to save an empty
        ' value.
        If mainClass.loadComboBox("report_open_table", "open_with", Me.cmbOpenWith, "") = False Then
            Me.cmbOpenWith.Enabled = False
        End If
        mainClass = Nothing
    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub pbSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave2.Click
        ' check the image displayer
        If Me.txtLFile.Text.Trim = "" Or Me.txtCloseing.Text.Trim = "" Or Me.txtFooter.Text.Trim = "" Then
            If Me.txtLFile.Text.Trim = "" Then
                MessageBox(Handle, "Select the proper image file ..!!", Me.Text, vbOKOnly + vbInformation)
                Exit Sub
            ElseIf Me.txtFooter.Text.Trim = "" Then
                MessageBox(Handle, "Enter the footer text ..!!", Me.Text, vbOKOnly + vbInformation)
                Exit Sub
            ElseIf Me.txtCloseing.Text.Trim = "" Then
                MessageBox(Handle, "Enter the closeing text ..!!", Me.Text, vbOKOnly + vbInformation)
                Exit Sub
            End If
        End If
        Try
            saveTransaction = gDBConnection1.BeginTransaction()
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " + ex.Message)
            MessageBox(Handle, "Error in saving ..!!", Me.Text, vbOKOnly + vbInformation)
            Exit Sub
        End Try
        ' delete all the records in the table
        ' insert the current data 
        Dim saved As Boolean = deleteRecord("report_admin") AndAlso addRecord()
        Try
            If saved Then
                saveTransaction.Commit()
            Else
                saveTransaction.Rollback()
            End If
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " + ex.Message)
            saved = False
        Finally
            saveTransaction = Nothing
        End Try
        If saved Then
            MessageBox(Handle, "Data is updated successfully ..!!", Me.Text, vbOKOnly + vbInformation)
        Else
            MessageBox(Handle, "Error in saving ..!!", Me.Text, vbOKOnly + vbInformation)
        End If
    End Sub

#Region "Image Handling Functions"
    Private Sub pbBrowse_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBrowse.Click
        Dim logoFileName As String
        Me.openImage.Filter = "Images|*jpg;*bmp"
        Me.openImage.FilterIndex = 2
        ' RestoreDirectory puts the process current directory back after the dialog closes.
        Me.openImage.RestoreDirectory = True
        If Me.openImage.ShowDialog() = DialogResult.OK Then
            logoFileName = Me.openImage.FileName
            If Not logoFileName.Trim = "" Then
                Me.txtLFile.Text = logoFileName.Trim
                Dim oldImage As Image = Me.PBImageDisplay.Image
                Me.PBImageDisplay.Image = Image.FromFile(logoFileName)
                If oldImage IsNot Nothing Then oldImage.Dispose()
                DisplayScrollBars()
                SetScrollBarValues()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: a 800 pixel wide image in a 303 pixel client area gives Maximum 497. With the
    ''' vertical bar visible (24 wide) it becomes 521. LargeChange is CInt(52.1) = 52 and
    ''' SmallChange is CInt(26.05) = 26. The final Maximum is 573, so the highest reachable Value is
    ''' 573 - 52 + 1 = 522. When the image is not wider than the box, Maximum keeps its previous
    ''' value before these additions.
    ''' </summary>
    Private Sub SetScrollBarValues()
        ' This method sets the scroll bar values.

        ' Set the Minimum, Maximum, and LargeChange properties 
        ' for both bars based on the imgage size.
        Me.VScrollBar1.Minimum = 0
        Me.HScrollBar1.Minimum = 0
        '
        ' If the image is wider than the picture box
        If Me.PBImageDisplay.Image.Size.Width - Me.PBImageDisplay.ClientSize.Width > 0 Then
            ' Set Horizontal Maximum so that the end of the scroll bar coincides
            ' with the end of the image.
            Me.HScrollBar1.Maximum = Me.PBImageDisplay.Image.Size.Width - Me.PBImageDisplay.ClientSize.Width
        End If
        ' If the vertical scroll bar is visible...
        If Me.VScrollBar1.Visible Then
            ' Adjust the maximum so the bar will scroll the width 
            ' of the vertical scroll bar past the edge of the image.
            Me.HScrollBar1.Maximum += Me.VScrollBar1.Width
        End If
        ' Set LargeChange to a tenth of the maximum.
        Me.HScrollBar1.LargeChange = CInt(Me.HScrollBar1.Maximum / 10)
        ' Set SmallChange to a twentieth of the maximum.
        Me.HScrollBar1.SmallChange = CInt(Me.HScrollBar1.Maximum / 20)
        ' Adjust the maximum so the bar will scroll the entire image width.
        Me.HScrollBar1.Maximum += Me.HScrollBar1.LargeChange

        ' If the image is taller than the picture box
        If Me.PBImageDisplay.Image.Size.Height - Me.PBImageDisplay.ClientSize.Height > 0 Then
            ' Set Vertical maximum so that the end of the scroll bar coincides
            ' with the end of the image.
            Me.VScrollBar1.Maximum = Me.PBImageDisplay.Image.Size.Height - Me.PBImageDisplay.ClientSize.Height
        End If
        ' If the horizontal scroll bar is visible...
        If Me.HScrollBar1.Visible Then
            ' Adjust the maximum so the bar will scroll the height
            ' of the horizontal scroll bar past the edge of the image.
            Me.VScrollBar1.Maximum += Me.HScrollBar1.Height
        End If
        ' Set LargeChange to a tenth of the maximum.
        Me.VScrollBar1.LargeChange = CInt(Me.VScrollBar1.Maximum / 10)
        ' Set SmallChange to a twentieth of the maximum.
        Me.VScrollBar1.SmallChange = CInt(Me.VScrollBar1.Maximum / 20)
        ' Adjust the maximum so the bar will scroll the entire image height.
        Me.VScrollBar1.Maximum += Me.VScrollBar1.LargeChange
    End Sub 'SetScrollBarValues

    ''' <summary>
    ''' Uses the outer Width and Height and subtracts the other bar's size whether or not that bar
    ''' is shown. With a 303 pixel wide box and a 24 pixel wide bar, the horizontal bar appears once
    ''' the image is 327 pixels wide or more. With an 82 pixel high box and a 21 pixel high bar, the
    ''' vertical bar appears at 103 pixels high. Each bar's Value is reset to 0 when it is shown.
    ''' </summary>
    Private Sub DisplayScrollBars()
        ' Shows or hides the scroll bars based upon the picture box size 
        ' and the size of the image it holds.
        If Me.PBImageDisplay.Width > (Me.PBImageDisplay.Image.Width - Me.VScrollBar1.Width) Then
            Me.HScrollBar1.Visible = False ' image is not wide enough to need a horizontal scroll bar
        Else
            Me.HScrollBar1.Visible = True
            Me.HScrollBar1.Value = 0
        End If
        ' check for height
        If Me.PBImageDisplay.Height > Me.PBImageDisplay.Image.Height - Me.HScrollBar1.Height Then
            Me.VScrollBar1.Visible = False ' image is not high enough to need a vertical scroll bar
        Else
            Me.VScrollBar1.Visible = True
            Me.VScrollBar1.Value = 0
        End If
    End Sub 'DisplayScrollBars

    ''' <summary>
    ''' Paints straight onto the picture box surface. The next normal repaint of the control draws
    ''' its Image at the origin again.
    ''' </summary>
    Private Sub HandleScroll(ByVal sender As Object, ByVal se As ScrollEventArgs) Handles VScrollBar1.Scroll, HScrollBar1.Scroll
        ' This method handles the Scroll events for both the horizontal
        ' and vertical scroll bars.
        Dim g As Graphics = Me.PBImageDisplay.CreateGraphics()
        Try
            ' Draw the image at a new location that is shifted by the current 
            ' location of the scroll bars.
            g.DrawImage(Me.PBImageDisplay.Image, New Rectangle(0, 0, (Me.PBImageDisplay.Right - Me.VScrollBar1.Width), (Me.PBImageDisplay.Bottom - Me.HScrollBar1.Height)), New Rectangle(Me.HScrollBar1.Value, Me.VScrollBar1.Value, (Me.PBImageDisplay.Right - Me.VScrollBar1.Width), (Me.PBImageDisplay.Bottom - Me.HScrollBar1.Height)), GraphicsUnit.Pixel)
            Me.PBImageDisplay.Update()
        Catch ex As ArgumentNullException
            Debug.WriteLine("There is no image")
        Finally
            g.Dispose()
        End Try

    End Sub 'HandleScroll

    Private Function addImage(ByVal imageName As String, ByVal imageFile As String) As Boolean
        Dim sqlCommand1 As SqlCommand
        Dim fs As FileStream
        addImage = True
        Try
            fs = New FileStream(imageFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim s As New StreamReader(fs)
            Dim imageData(CInt(fs.Length - 1)) As Byte
            fs.Read(imageData, 0, fs.Length)
            Dim sqlString As String = "INSERT INTO report_image(image_name,image) values(@imageName,@imageFile)"
            sqlCommand1 = New SqlCommand(sqlString, gDBConnection1)
            sqlCommand1.Transaction = saveTransaction
            sqlCommand1.Parameters.Add("@imageName", SqlDbType.VarChar, 50).Value = imageName
            sqlCommand1.Parameters.Add("@imageFile", SqlDbType.Image, CInt(fs.Length())).Value = imageData
            sqlCommand1.ExecuteNonQuery()
        Catch ex As Exception
            addImage = False
            Debug.WriteLine("Exception " + ex.Message)
        Finally
            If sqlCommand1 IsNot Nothing Then sqlCommand1.Dispose()
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function
#End Region

    Private Sub cmbOpenWith_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    Private Sub cmbOpenWith_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

End Class
