' Edits the stored report layout: the logo file and its placement, which header fields print,
' heading alignment and font styles, closing and footer text, and the program used to open
' reports. On load, editRecord reads report_admin and sets the controls through the getAlignment
' and getDsiplayType overloads, which map stored numbers back to control states. Saving runs the
' other way: setAlignment and setDsiplayType turn the controls into numbers, and pbSave2_Click
' wraps a delete of report_admin and addRecord's insert in one server-side transaction on the
' shared gDBConnection1. When a new logo has been browsed, addRecord also replaces the
' report_image row with the file's bytes. The preview calls DisplayScrollBars before
' SetScrollBarValues, because the second reads the Visible flags the first sets; HandleScroll then
' paints the scrolled part.
Imports System.data.SqlClient
Imports System.IO
Imports melralin.solutions.swWindowControls.swButtonGeneric
Imports melralin.solutions.globals.swglobals

Public Class frmReportAdmin
    Inherits melralin.solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Holds a main_class only while the Load handler runs; the handler creates it, fills the combo
    ''' box and clears it again.
    ''' </summary>
    Private mainClass As main_class

    ''' <summary>
    ''' InitializeComponent creates the controls, so it must run before any handler here touches
    ''' them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Copies the stored settings into the controls. Every returned row is applied in turn, so if
    ''' there were several rows the last one's values would remain; the save path keeps at most one
    ''' row.
    ''' </summary>
    Private Function editRecord() As Boolean
        Dim selectCmd As SqlCommand
        Dim sdread As SqlDataReader
        Dim selectText As String

        selectText = "select * from report_admin"
        Try
            selectCmd = New SqlCommand(selectText, gDBConnection1)
            sdread = selectCmd.ExecuteReader
            While sdread.Read
                ' A DBNull or unconvertible column throws inside this block. The fields before it
                ' stay set, and the fields after it keep whatever the controls already held.
                Try
                    getAlignment(rbLLRight, rbLLLeft, rbLLCenter, rbLLNone, sdread("logo_loc_align"))
                    txtLFile.Text = sdread("logo_file")
                    ' The logo is previewed only when the stored path exists on this machine.
                    ' Otherwise, or if the file cannot be loaded as an image, both scroll bars are
                    ' hidden while the text box still shows the path.
                    If File.Exists(txtLFile.Text) Then
                        Try
                            PBImageDisplay.Image = Image.FromFile(txtLFile.Text)
                            DisplayScrollBars()
                            SetScrollBarValues()
                        Catch ex As Exception
                            HScrollBar1.Visible = False
                            VScrollBar1.Visible = False
                        End Try
                    Else
                        HScrollBar1.Visible = False
                        VScrollBar1.Visible = False
                    End If
                    getAlignment(rbLRight, rbLLeft, rbLCenter, sdread("location_align"))
                    ' These yes/no columns hold the 1 or 0 written by setAlignment. The value is
                    ' converted to Boolean on the call, so a stored 1 checks rbPhYes and 0 checks
                    ' rbPhNo.
                    getAlignment(rbPhYes, rbPhNo, sdread("print_phone_align"))
                    getAlignment(rbFaxYes, rbFaxNo, sdread("print_fax_align"))
                    getAlignment(rbPDNYes, rbPDNNo, sdread("print_doct_name"))
                    getAlignment(rbPAYes, rbPANo, sdread("print_address"))
                    getAlignment(rbRHRight, rbRHLeft, rbRHCenter, sdread("report_heading_align"))
                    getDsiplayType(cbRHBold, sdread("report_heading_bold"))
                    getDsiplayType(cbRHItalic, sdread("report_heading_italic"))
                    getDsiplayType(cbRHUnderline, sdread("report_heading_underline"))
                    getAlignment(rbSHRight, rbSHLeft, rbSHCenter, sdread("section_heading_align"))
                    getDsiplayType(cbSHBold, sdread("section_heading_bold"))
                    getDsiplayType(cbSHItalic, sdread("section_heading_italic"))
                    getDsiplayType(cbSHUnderline, sdread("section_heading_underline"))
                    getAlignment(rbSSHRight, rbSSHLeft, rbSSHCenter, sdread("sub_section_heading_align"))
                    getDsiplayType(cbSSHBold, sdread("sub_section_heading_bold"))
                    getDsiplayType(cbSSHItalic, sdread("sub_section_heading_italic"))
                    getDsiplayType(cbSSHUnderline, sdread("sub_section_heading_underline"))
                    txtCloseing.Text = sdread("closeing_text")
                    getAlignment(rbPDRight, rbPDLeft, rbPDCenter, rbPDNone, sdread("date_align"))
                    getAlignment(rbPPRight, rbPPLeft, rbPPCenter, rbPPNone, sdread("page_no_align"))
                    txtFooter.Text = sdread("footer_text")
                    getAlignment(rbFTRight, rbFTLeft, rbFTCenter, sdread("footer_text_align"))
                    cmbOpenWith.Text = sdread("open_with")
                    getDsiplayType(cbFooterPrintName, sdread("footer_print_name"))
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
        Finally
            ' The reader is closed here so the shared connection is free for the later commands
            ' this form runs on it.
            If sdread IsNot Nothing Then sdread.Close()
            selectCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Builds one report_admin row from the controls and inserts it; pbSave2_Click calls it after
    ''' deleting the old row inside its transaction. The numeric choices are written into the SQL
    ''' text directly, since they can only be integers from setAlignment and setDsiplayType. The
    ''' path, the free text, the open-with entry and the user name go through parameters. Returns
    ''' False when the image upload or the insert fails.
    ''' </summary>
    Private Function addRecord() As Boolean
        Dim insertCmd As SqlCommand
        Dim imageName, imageFile As String
        Dim logoAlign, locationAlign, phoneAlign, faxAlign, doctorNameAlign, reportHeadingAlign, openWithAlign As Integer
        Dim pdfImageFile As String

        imageFile = openImage.FileName
        ' openImage.FileName stays empty until a file is picked in the browse dialog, so saving
        ' with an unchanged logo leaves report_image untouched.
        If imageFile <> "" Then
            deleteRecord("report_image")
            ' Keeps only the part after the last backslash, in lower case: "C:\Logos\Clinic.JPG"
            ' gives "clinic.jpg". With no backslash, LastIndexOf returns -1, so the whole string
            ' is kept.
            imageName = imageFile.Substring(imageFile.LastIndexOf("\") + 1).ToLower
            If addImage(imageName, imageFile) = False Then
                Debug.WriteLine("Could not save image...!!!")
                Return False
            End If
        End If
        logoAlign = setAlignment(rbLLRight, rbLLLeft, rbLLCenter, rbLLNone)
        locationAlign = setAlignment(rbLRight, rbLLeft, rbLCenter)
        phoneAlign = setAlignment(rbPhYes, rbPhNo)
        faxAlign = setAlignment(rbFaxYes, rbFaxNo)
        doctorNameAlign = setAlignment(rbPDNYes, rbPDNNo)
        ' openWithAlign holds the print-address Yes/No choice. In the VALUES list it fills the
        ' seventh slot, which is print_address, not open_with.
        openWithAlign = setAlignment(rbPAYes, rbPANo)
        Dim reportHeadingBold, reportHeadingItalic, reportHeadingUnderline As Integer
        Dim sectionHeadingAlign, sectionHeadingBold, sectionHeadingItalic, sectionHeadingUnderline As Integer
        Dim subSectionHeadingAlign, subSectionHeadingBold, subSectionHeadingItalic, subSectionHeadingUnderline As Integer
        reportHeadingAlign = setAlignment(rbRHRight, rbRHLeft, rbRHCenter)
        reportHeadingBold = setDsiplayType(cbRHBold)
        reportHeadingItalic = setDsiplayType(cbRHItalic)
        reportHeadingUnderline = setDsiplayType(cbRHUnderline)
        sectionHeadingAlign = setAlignment(rbSHRight, rbSHLeft, rbSHCenter)
        sectionHeadingBold = setDsiplayType(cbSHBold)
        sectionHeadingItalic = setDsiplayType(cbSHItalic)
        sectionHeadingUnderline = setDsiplayType(cbSHUnderline)
        subSectionHeadingAlign = setAlignment(rbSSHRight, rbSSHLeft, rbSSHCenter)
        subSectionHeadingBold = setDsiplayType(cbSSHBold)
        subSectionHeadingItalic = setDsiplayType(cbSSHItalic)
        subSectionHeadingUnderline = setDsiplayType(cbSSHUnderline)
        Dim dateAlign, pageAlign, footerTextAlign, printNameAlign As Integer
        dateAlign = setAlignment(rbPDRight, rbPDLeft, rbPDCenter, rbPDNone)
        pageAlign = setAlignment(rbPPRight, rbPPLeft, rbPPCenter, rbPPNone)
        footerTextAlign = setAlignment(rbFTRight, rbFTLeft, rbFTCenter)
        printNameAlign = setDsiplayType(cbFooterPrintName)
        ' When the Load handler disabled the combo because its list could not be loaded, an empty
        ' open_with is stored.
        If cmbOpenWith.Enabled = False Then cmbOpenWith.Text = ""
        Dim insertText As String

        ' The column list and the VALUES list must stay in the same order. date_modified is filled
        ' by the server's getDate(), not by the client clock.
        insertText = "INSERT INTO report_admin(logo_loc_align, logo_file, location_align, " & _
        "print_phone_align, print_fax_align, print_doct_name, print_address, report_heading_align, report_heading_bold, report_heading_italic, report_heading_underline," & _
        "section_heading_align, section_heading_bold, section_heading_italic, section_heading_underline," & _
        "sub_section_heading_align, sub_section_heading_bold, sub_section_heading_italic, sub_section_heading_underline," & _
        "closeing_text, date_align, page_no_align, footer_text, footer_text_align, open_with, modified_by, date_modified, footer_print_name)" & _
        "Values(" & logoAlign & ",@logoFile," & locationAlign & "," & phoneAlign & "," & faxAlign & "," & doctorNameAlign & "," & openWithAlign & "," & _
        reportHeadingAlign & "," & reportHeadingBold & "," & reportHeadingItalic & "," & reportHeadingUnderline & "," & _
        sectionHeadingAlign & "," & sectionHeadingBold & "," & sectionHeadingItalic & "," & sectionHeadingUnderline & "," & _
        subSectionHeadingAlign & "," & subSectionHeadingBold & "," & subSectionHeadingItalic & "," & subSectionHeadingUnderline & "," & _
        "@closingText," & dateAlign & "," & pageAlign & _
        ",@footerText," & footerTextAlign & ",@openWith,@modifiedBy,getDate()," & printNameAlign & ")"
        Try
            insertCmd = New SqlCommand(insertText, gDBConnection1)
            insertCmd.Parameters.AddWithValue("@logoFile", txtLFile.Text.Trim)
            insertCmd.Parameters.AddWithValue("@closingText", txtCloseing.Text.Trim)
            insertCmd.Parameters.AddWithValue("@footerText", txtFooter.Text.Trim)
            insertCmd.Parameters.AddWithValue("@openWith", cmbOpenWith.Text.Trim)
            ' Appending an empty string turns a Nothing user name into "", so the parameter always
            ' carries a value.
            insertCmd.Parameters.AddWithValue("@modifiedBy", UserName & "")
            insertCmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            insertCmd.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Removes every row of the named table. Only literal table names are passed in. addRecord does
    ''' not stop when this returns False.
    ''' </summary>
    Private Function deleteRecord(ByVal tableName As String) As Boolean
        Dim deleteCmd As SqlCommand
        Dim deleteText As String

        deleteText = "Delete from " & tableName
        Try
            deleteCmd = New SqlCommand(deleteText, gDBConnection1)
            deleteCmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            deleteCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Maps the four-way choice to a stored code: left 1, center 2, right 3, none 0. For example,
    ''' rbLLCenter checked gives 2 in logo_loc_align. With no button checked, the function's default
    ''' 0 is returned, the same as none.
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
    ''' Uses the same codes without a none option. With no button checked it still returns 0, which
    ''' the three-button getAlignment ignores on reload.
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
    ''' Yes gives 1 and No gives 0; no selection also gives 0.
    ''' </summary>
    Private Function setAlignment(ByVal rbYes As RadioButton, ByVal rbNo As RadioButton) As Integer

        If rbYes.Checked = True Then
            setAlignment = 1
        ElseIf rbNo.Checked = True Then
            setAlignment = 0
        End If

    End Function

    ''' <summary>
    ''' Returns 1 for a checked box and 0 otherwise, because the ElseIf covers every remaining case.
    ''' </summary>
    Private Function setDsiplayType(ByVal cbPrintBox As CheckBox) As Integer

        If cbPrintBox.Checked = True Then
            setDsiplayType = 1
        ElseIf cbPrintBox.Checked = False Then
            setDsiplayType = 0
        End If

    End Function

    ''' <summary>
    ''' Reverse of the four-button setAlignment: it checks the button that matches the stored code.
    ''' Codes outside 0 to 3 change nothing. Return Nothing yields 0, and every caller discards it.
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
        Return Nothing
    End Function
    ''' <summary>
    ''' A stored 0 matches no branch here, so these buttons keep their current state.
    ''' </summary>
    Private Function getAlignment(ByVal rbRight As RadioButton, ByVal rbLeft As RadioButton, ByVal rbCenter As RadioButton, ByVal returnValue As Integer) As Integer
        If 3 = returnValue Then
            rbRight.Checked = True
        ElseIf 1 = returnValue Then
            rbLeft.Checked = True
        ElseIf 2 = returnValue Then
            rbCenter.Checked = True
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A True value checks rbYes and False checks rbNo. The result is Nothing, that is False, and
    ''' is ignored.
    ''' </summary>
    Private Function getAlignment(ByVal rbYes As RadioButton, ByVal rbNo As RadioButton, ByVal returnValue As Boolean) As Boolean
        If returnValue = True Then
            rbYes.Checked = True
        ElseIf returnValue = False Then
            rbNo.Checked = True
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the check box straight from the converted column value; the returned False is ignored.
    ''' </summary>
    Private Function getDsiplayType(ByVal cbPrintBox As CheckBox, ByVal returnValue As Boolean) As Boolean
        If returnValue = True Then
            cbPrintBox.Checked = True
        ElseIf returnValue = False Then
            cbPrintBox.Checked = False
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' editRecord runs before the combo list is loaded, so cmbOpenWith.Text is set from the stored
    ''' value first. If loadComboBox reports failure, the combo is disabled, and addRecord later
    ''' saves an empty open_with.
    ''' </summary>
    Private Sub frmReportAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        editRecord()
        mainClass = New main_class
        If mainClass.loadComboBox("report_open_table", "open_with", cmbOpenWith, "") = False Then
            cmbOpenWith.Enabled = False
        End If
        mainClass = Nothing

    End Sub

    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only one message is shown per click. The logo path is checked first, then the footer, then
    ''' the closing text, although the outer test lists closing before footer.
    ''' </summary>
    Private Sub pbSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave2.Click
        If txtLFile.Text.Trim = "" Or txtCloseing.Text.Trim = "" Or txtFooter.Text.Trim = "" Then
            If txtLFile.Text.Trim = "" Then
                MessageBox(Me.Handle, "Select the proper image file ..!!", Me.Text, 64)
                Exit Sub
            ElseIf txtFooter.Text.Trim = "" Then
                MessageBox(Me.Handle, "Enter the footer text ..!!", Me.Text, 64)
                Exit Sub
            ElseIf txtCloseing.Text.Trim = "" Then
                MessageBox(Me.Handle, "Enter the closeing text ..!!", Me.Text, 64)
                Exit Sub
            End If

        End If

        ' The delete runs before the insert, so the table keeps at most one row. Both run in one
        ' transaction, so if either fails the previous settings and image are kept.
        Dim tranCmd As New SqlCommand("BEGIN TRANSACTION", gDBConnection1)
        Try
            tranCmd.ExecuteNonQuery()
            ' AndAlso stops after a failed delete, so addRecord does not run and the rollback
            ' branch is taken.
            If deleteRecord("report_admin") = True AndAlso addRecord() = True Then
                tranCmd.CommandText = "COMMIT TRANSACTION"
                tranCmd.ExecuteNonQuery()
                MessageBox(Me.Handle, "Data is updated successfully ..!!", Me.Text, 64)
            Else
                ' The @@TRANCOUNT test keeps ROLLBACK from raising an error when no transaction is
                ' open any more, for example after an error the server rolled back itself.
                tranCmd.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION"
                tranCmd.ExecuteNonQuery()
                MessageBox(Me.Handle, "Error in saving ..!!", Me.Text, 64)
            End If
        Catch ex As Exception
            Debug.WriteLine("Error in saving " & ex.Message)
            MessageBox(Me.Handle, "Error in saving ..!!", Me.Text, 64)
        Finally
            tranCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Picks a logo file and previews it at once. The path goes into txtLFile, and
    ''' openImage.FileName keeps the choice for addRecord to upload on save.
    ''' </summary>
    Private Sub pbBrowse_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBrowse.Click
        openImage.Filter = "Images|*jpg;*bmp"
        openImage.FilterIndex = 2
        openImage.RestoreDirectory = True

        If openImage.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fileName As String
            fileName = openImage.FileName()
            If fileName.Trim <> "" Then
                txtLFile.Text = fileName.Trim
                PBImageDisplay.Image = Bitmap.FromFile(fileName)
                DisplayScrollBars()
                SetScrollBarValues()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Requires an image in PBImageDisplay and the Visible flags set by DisplayScrollBars. Example:
    ''' image 800 wide, client area 300, vertical bar visible and 17 wide. Maximum is 500, then 517;
    ''' LargeChange 517/10 rounds to 52 and SmallChange 517/20 to 26; Maximum becomes 569. The user
    ''' can scroll to at most Maximum minus LargeChange plus 1, here 518, just past the 517 hidden
    ''' pixels.
    ''' </summary>
    Private Sub SetScrollBarValues()

        ' Set properties of scroll bars.
        VScrollBar1.Minimum = 0
        HScrollBar1.Minimum = 0

        ' If the offscreen part of the image is wider than the picture box,
        ' then set the Maximum property of the horizontal scroll bar.
        If PBImageDisplay.Image.Size.Width - PBImageDisplay.ClientSize.Width > 0 Then
            HScrollBar1.Maximum = PBImageDisplay.Image.Size.Width - PBImageDisplay.ClientSize.Width
        End If
        If VScrollBar1.Visible = True Then
            HScrollBar1.Maximum = HScrollBar1.Maximum + VScrollBar1.Width
        End If
        ' The / operator gives a Double, which is rounded to Integer on assignment.
        HScrollBar1.LargeChange = HScrollBar1.Maximum / 10
        HScrollBar1.SmallChange = HScrollBar1.Maximum / 20
        HScrollBar1.Maximum = HScrollBar1.Maximum + HScrollBar1.LargeChange
        ' If the offscreen part of the image is taller than the picture box,
        ' then set the Maximum property of the vertical scroll bar.
        If PBImageDisplay.Image.Size.Height - _
            PBImageDisplay.ClientSize.Height > 0 Then
            VScrollBar1.Maximum = PBImageDisplay.Image.Size.Height - PBImageDisplay.ClientSize.Height
        End If
        If HScrollBar1.Visible = True Then
            VScrollBar1.Maximum = VScrollBar1.Maximum + HScrollBar1.Height
        End If
        VScrollBar1.LargeChange = VScrollBar1.Maximum / 10
        VScrollBar1.SmallChange = VScrollBar1.Maximum / 20
        VScrollBar1.Maximum = VScrollBar1.Maximum + VScrollBar1.LargeChange
    End Sub 'SetScrollBarValues
    ''' <summary>
    ''' A bar appears once the image is at least the box size plus the other bar's thickness. With a
    ''' box 300 wide and a vertical bar 17 wide, an image 310 wide gives 300 &gt; 293, so there is
    ''' no horizontal bar; an image 317 wide gives 300 &gt; 300, which is false, so the bar shows.
    ''' The other bar's size is subtracted whether or not that bar is visible.
    ''' </summary>
    Private Sub DisplayScrollBars()

        ' Check whether the image fits into the picture box.
        If (PBImageDisplay.Width > PBImageDisplay.Image.Width - VScrollBar1.Width) Then
            HScrollBar1.Visible = False
        Else
            ' The image is too wide for the picture box, so the horizontal 
            ' scroll bar is visible.
            HScrollBar1.Visible = True
            ' Reset the scroll bar values.
            HScrollBar1.Value = 0
        End If
        If (PBImageDisplay.Height > PBImageDisplay.Image.Height - HScrollBar1.Height) Then
            VScrollBar1.Visible = False
        Else
            ' The image is too tall for the picture box, so the vertical 
            ' scroll bar is visible.
            VScrollBar1.Visible = True
            ' Reset the scroll bar values.
            VScrollBar1.Value = 0
        End If
    End Sub 'DisplayScrollBars

    ''' <summary>
    ''' Paints the part of the image at the scroll offsets into the area left of and above the bars.
    ''' Drawing goes through a temporary Graphics, so nothing is stored in the Image, and a repaint
    ''' of the picture box shows its normal drawing again.
    ''' </summary>
    Private Sub HandleScroll(ByVal sender As Object, ByVal se As ScrollEventArgs) Handles HScrollBar1.Scroll, VScrollBar1.Scroll
        ' Create graphics object.
        Dim g As Graphics = PBImageDisplay.CreateGraphics()

        Dim vsbRef As Rectangle, vsbSrc As Rectangle

        ' Set destination rectangle.
        vsbRef = New Rectangle(0, 0, PBImageDisplay.Right _
            - VScrollBar1.Width, PBImageDisplay.Bottom - _
            HScrollBar1.Height)

        ' Set source rectangle.
        vsbSrc = New Rectangle(HScrollBar1.Value, VScrollBar1.Value, _
            PBImageDisplay.Right - VScrollBar1.Width, _
            PBImageDisplay.Bottom - HScrollBar1.Height)

        ' Draw the part of the image that's in the vsbSrc rectangle
        ' into the vsbRef rectangle.
        Try
            g.DrawImage(PBImageDisplay.Image, vsbRef, vsbSrc, GraphicsUnit.Pixel)
            PBImageDisplay.Update()
        Catch ex As ArgumentNullException
            Debug.WriteLine("There is no image")
        Finally
            g.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the whole file into memory and inserts it with its name as one report_image row. Any
    ''' failure, from opening the file to the insert, is logged and returns False.
    ''' </summary>
    Private Function addImage(ByVal imageName As String, ByVal imageFile As String) As Boolean
        Dim insertCmd As SqlCommand
        Dim insertText As String
        Dim retValue As Boolean = True

        Try
            Dim fileStream As New FileStream(imageFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' Closing this reader also closes the file stream it wraps.
            Dim fileReader As New StreamReader(fileStream)
            ' VB array bounds are upper indexes, so Length - 1 gives an array of exactly Length
            ' bytes.
            Dim imageByte(fileStream.Length - 1) As Byte
            fileStream.Read(imageByte, 0, fileStream.Length)
            fileReader.Close()
            insertText = "INSERT INTO report_image(image_name,image) values(@imageName,@imageFile)"
            insertCmd = New SqlCommand(insertText, gDBConnection1)
            ' The name is sent as varchar of up to 50 characters, and the bytes as an image-typed
            ' value sized to the array.
            insertCmd.Parameters.Add("@imageName", SqlDbType.VarChar, 50).Value = imageName
            insertCmd.Parameters.Add("@imageFile", SqlDbType.Image, imageByte.Length).Value = imageByte
            insertCmd.ExecuteNonQuery()

        Catch ex As Exception
            retValue = False
            Debug.WriteLine("Exception " & ex.Message)
        Finally
            If insertCmd IsNot Nothing Then insertCmd.Dispose()
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' Switches back to the editable DropDown style when focus leaves, so the text can be typed
    ''' again.
    ''' </summary>
    Private Sub cmbOpenWith_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDown
    End Sub
    ''' <summary>
    ''' The DropDownList style limits the selection to the items already in the list.
    ''' </summary>
    Private Sub cmbOpenWith_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub


End Class
