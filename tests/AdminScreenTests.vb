
''' <summary>
''' Prior reports, report administration, the report opener, the
''' report list with its editor and titles, and comments on a sent report.
''' </summary>
Public Class AdminScreenTests

    ' Patient 9500 (prior reports through the Run screen), 9501 (Mark / Unmark / Delete), 9502 (comments);
    ' report 95 (frmReport lists only ids below 100) with title 9500; opener entries viewer9500 and viewer9502.
    Private Shared ReadOnly Output As String = swglobals.gApplicationDirectory & "output\"

    ' A report file named as CreateReport names it, written as CreateReport writes it.
    Private Shared Function WriteReport(ByVal name As String, ByVal text As String) As String
        ' CreateDirectory does nothing when the folder already exists. Creating it first means a
        ' fresh application directory still accepts the file written next.
        Directory.CreateDirectory(swglobals.gApplicationDirectory & "output")
        ' Output already ends in a backslash, so the name is simply appended. The text is written
        ' in Encoding.Default, and the tests read it back in the same encoding, so a character
        ' such as ChrW(235) compares equal both ways.
        File.WriteAllText(Output & name, text, Encoding.Default)
        ' Only the bare name is returned. Row and the LIKE queries match on the name, whether a
        ' row or stored value shows it alone or behind a folder.
        Return name
    End Function

    ' The row whose first column is the key, or a path to the file of that name.
    Private Shared Function Row(ByVal lv As ListView, ByVal key As String) As ListViewItem
        ' Single throws when no row matches or when more than one does, so each lookup also
        ' asserts the row is unique. The slash before the key keeps "x/19500" from matching the
        ' key "9500".
        Return lv.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = key OrElse i.Text.EndsWith("/" & key) OrElse i.Text.EndsWith("\" & key))
    End Function

    ''' <summary>
    ''' Leaves at most the given row selected, so a click acts on exactly one row. Passing Nothing
    ''' leaves none selected.
    ''' </summary>
    Private Shared Sub SelectOnly(ByVal lv As ListView, ByVal item As ListViewItem)
        lv.SelectedItems.Clear()
        If item IsNot Nothing Then item.Selected = True
        ' DoEvents gives the message loop a turn so the selection change is handled before the
        ' next click.
        Application.DoEvents()
    End Sub

    ' The Run screen's View Prior Report lists the patient's report; Mark stores it as sent,
    ' and View writes the stored copy, a name outside ASCII included, back to its file.
    <Fact>
    Public Sub PriorReportMarkedAsSentIsRestoredByView()
        Start()
        ' ChrW(235) lies beyond ASCII, so the text only survives if the stored copy and the
        ' rewritten file keep the same encoding.
        Dim text = "{\rtf1 Report for Zo" & ChrW(235) & " Adams}"
        Dim file = WriteReport("9500_9500_SOAP_2024_01_02_10_11_12_AM.rtf", text)
        ' With no sent_reports row for 9500, the report first lists as "N" and Mark adds exactly
        ' one row.
        Exec("delete from sent_reports where patient_id = 9500")
        ' The Run screen lists reports for this global patient; the Finally block sets it back to
        ' 1.
        swglobals.gnCurrentPatientId = 9500
        Try
            Dim run = OpenRunScreen()
            Click(Field(Of Control)(run, "pbView"))
            ' Last() picks the most recently opened viewer, since earlier ones may still be in
            ' OpenForms.
            Dim frm = Application.OpenForms.OfType(Of ViewGeneratedReports)().Last()
            Dim lv = Field(Of ListView)(frm, "lvExistingReports")
            ' Column 2 holds the sent flag and column 5 the report type, read before anything is
            ' selected.
            Assert.Equal({"N", "SOAP Note"}, {Row(lv, file).SubItems(2).Text, Row(lv, file).SubItems(5).Text})
            SelectOnly(lv, Row(lv, file))
            Click(Field(Of Control)(frm, "pbMarkUnmark"))
            ' The stored name is matched with a leading wildcard, so a folder stored in front of
            ' the file name still matches.
            Assert.Equal(text, Scalar("select sent_file from sent_reports where patient_id = 9500 and sent_file_name like @p0", "%" & file))
            frm.Close()

            ' The file on disk is changed after marking, so only a restore from sent_file can
            ' bring back the original text.
            IO.File.WriteAllText(Output & file, "overwritten")
            Click(Field(Of Control)(run, "pbView"))
            frm = Application.OpenForms.OfType(Of ViewGeneratedReports)().Last()
            lv = Field(Of ListView)(frm, "lvExistingReports")
            Assert.Equal("Y", Row(lv, file).SubItems(2).Text)                  ' one row, marked
            SelectOnly(lv, Row(lv, file))
            Click(Field(Of Control)(frm, "btnView"))
            ' View must have replaced "overwritten" with the stored copy, ë included.
            Assert.Equal(text, IO.File.ReadAllText(Output & file, Encoding.Default))
            ' Shown holds the messages the screens displayed, in order; here none were.
            Assert.Empty(Shown)
            frm.Close() : run.Close()
        Finally
            ' This cleanup is in Finally, so a failed assertion still resets the patient and
            ' removes the rows and file.
            swglobals.gnCurrentPatientId = 1
            Exec("delete from sent_reports where patient_id = 9500")
            IO.File.Delete(Output & file)
        End Try
    End Sub

    ' Mark needs one row; a sent report can't be deleted until Unmark removes its sent_reports row;
    ' an unsent report's file is deleted.
    <Fact>
    Public Sub MarkUnmarkAndDeleteFollowTheSentFlag()
        Start()
        ' Clears leftover rows so the first Mark inserts the only sent_reports row for 9501.
        Exec("delete from sent_reports where patient_id = 9501")
        Dim sent = WriteReport("9501_1_SOAP_2024_02_01_09_00_00_AM.rtf", "{\rtf1 a}")
        Dim unsent = WriteReport("9501_1_DAILY_2024_02_02_09_00_00_AM_DATES_2024_02_02.rtf", "{\rtf1 b}")
        ' sameSecond shares the timestamp of sent and differs only in its second field. The
        ' reopened list must still show sent as a single row.
        Dim sameSecond = WriteReport("9501_2_SOAP_2024_02_01_09_00_00_AM.rtf", "{\rtf1 c}")
        Dim frm = Open(New ViewGeneratedReports(9501, "Test Patient"))
        Dim lv = Field(Of ListView)(frm, "lvExistingReports")
        ' Delete is the first item of the list's context menu, reached through the field that
        ' holds the menu.
        Dim delete = Field(Of ContextMenu)(lv, "ZMyContextMenu").MenuItems(0)
        ' Answer is set to Yes so any confirmation asked during the clicks below is accepted.
        Answer = DialogResult.Yes

        ' With nothing selected, Mark refuses and shows the first expected message.
        SelectOnly(lv, Nothing)
        Click(Field(Of Control)(frm, "pbMarkUnmark"))
        SelectOnly(lv, Row(lv, sent))
        Click(Field(Of Control)(frm, "pbMarkUnmark"))
        ' Delete on the just-marked report is refused, so the file stays and the one sent_reports
        ' row remains.
        Click(delete)
        Assert.True(File.Exists(Output & sent))
        Assert.Equal(1, Scalar("select count(*) from sent_reports where patient_id = 9501"))
        Assert.Equal({"Please select one row before trying to Mark a report.",
                      "You cannot delete a report that has been sent out."}, Shown)
        frm.Close()                   ' opened again, the marked report is listed once, beside another of its second
        ' A new form means new controls, so the list, its menu item and Answer are taken again
        ' before use.
        frm = Open(New ViewGeneratedReports(9501, "Test Patient"))
        lv = Field(Of ListView)(frm, "lvExistingReports")
        delete = Field(Of ContextMenu)(lv, "ZMyContextMenu").MenuItems(0)
        Answer = DialogResult.Yes
        ' The flag comes from sent_reports on load, so the earlier Mark still reads "Y".
        Assert.Equal("Y", Row(lv, sent).SubItems(2).Text)

        SelectOnly(lv, Row(lv, sent))
        ' On a marked row the same button unmarks after a confirmation. The row is deleted and the
        ' flag turns to "N" without reopening.
        Click(Field(Of Control)(frm, "pbMarkUnmark"))
        Assert.Equal(0, Scalar("select count(*) from sent_reports where patient_id = 9501"))
        Assert.Equal("N", Row(lv, sent).SubItems(2).Text)

        SelectOnly(lv, Row(lv, unsent))
        Click(delete)
        ' An unsent report's file is removed once the deletion is confirmed.
        Assert.False(File.Exists(Output & unsent))
        ' Only the two confirmation texts are expected here; the earlier messages are not part of
        ' this comparison.
        Assert.Equal({"Are you sure you with to unmark this report as having been sent out?",
                      "Are you sure you with to delete the selected Report?"}, Shown)
        frm.Close()
        ' The unsent file is already gone; the other two are removed by hand.
        File.Delete(Output & sent)
        File.Delete(Output & sameSecond)
    End Sub

    ' File > Report Administration shows report_admin; Save writes it and the chosen logo,
    ' and the screen opened again shows what was saved.
    <Fact>
    Public Sub ReportAdministrationSavesSettingsAndLogo()
        Dim mdi = Start()
        ' The current closing text is kept so the Finally block can put it back.
        Dim closing = Scalar("select closeing_text from report_admin")
        Dim logo = Path.Combine(Path.GetTempPath(), "logo9500.jpg")
        ' A 4x4 JPEG stands as the logo. Using disposes the bitmap once it is saved to disk.
        Using bmp As New Drawing.Bitmap(4, 4) : bmp.Save(logo, Drawing.Imaging.ImageFormat.Jpeg) : End Using
        Try
            Click(Field(Of MenuItem)(mdi, "reportAdmin"))
            Dim frm = mdi.MdiChildren.OfType(Of frmReportAdmin)().Last()
            Assert.Equal(closing, Field(Of TextBox)(frm, "txtCloseing").Text)
            ' The heading radio buttons map to report_heading_align: Center is 2 here, and picking
            ' Right below stores 3.
            Assert.True(Field(Of RadioButton)(frm, "rbRHCenter").Checked)            ' report heading 2
            ' The Open With list offers the opener entry "xdg-open", which the opener test shows
            ' is stored in report_open_table.
            Assert.Contains("xdg-open", Field(Of ComboBox)(frm, "cmbOpenWith").Items.Cast(Of String)())
            Field(Of TextBox)(frm, "txtCloseing").Text = "Yours, the clinic"
            Field(Of RadioButton)(frm, "rbRHRight").Checked = True
            ' Both the dialog's FileName and the text box are set. The later save shows the logo
            ' bytes are read from the dialog's FileName.
            Field(Of OpenFileDialog)(frm, "openImage").FileName = logo           ' as Browse leaves them
            Field(Of TextBox)(frm, "txtLFile").Text = logo
            Click(Field(Of Control)(frm, "pbSave2"))
            frm.Close()
            Assert.Equal({"Data is updated successfully ..!!"}, Shown)
            ' One row must carry the new closing text, align 3 and the logo path together.
            Assert.Equal(1, Scalar("select count(*) from report_admin where closeing_text = 'Yours, the clinic' and report_heading_align = 3 and logo_file = @p0", logo))
            ' report_image holds the logo file's bytes exactly.
            Assert.Equal(File.ReadAllBytes(logo), CType(Scalar("select image from report_image"), Byte()))

            Click(Field(Of MenuItem)(mdi, "reportAdmin"))
            frm = mdi.MdiChildren.OfType(Of frmReportAdmin)().Last()
            Assert.Equal("Yours, the clinic", Field(Of TextBox)(frm, "txtCloseing").Text)
            ' Reopening reads back what was saved: closing text and the Right heading.
            Assert.True(Field(Of RadioButton)(frm, "rbRHRight").Checked)
            ' A logo moved away after Browse fails the save, and the saved settings stay.
            Field(Of TextBox)(frm, "txtCloseing").Text = "Lost"
            ' txtLFile still holds the valid path, but the dialog now points to a file that does
            ' not exist. Reading the logo fails, and "Error in saving" follows the earlier success
            ' message.
            Field(Of OpenFileDialog)(frm, "openImage").FileName = logo & ".moved"
            Click(Field(Of Control)(frm, "pbSave2"))
            frm.Close()
            Assert.Equal({"Data is updated successfully ..!!", "Error in saving ..!!"}, Shown)
            ' The closing text "Lost" was not written; the earlier value is still the only one.
            Assert.Equal(1, Scalar("select count(*) from report_admin where closeing_text = 'Yours, the clinic'"))
            Assert.Equal(File.ReadAllBytes(logo), CType(Scalar("select image from report_image"), Byte()))
        Finally
            ' Restores closing text, align 2 and logo_file whether or not the test passed.
            Exec("update report_admin set closeing_text = @p0, report_heading_align = 2, logo_file = 'logo.png'", closing)
            Exec("delete from report_image")
        End Try
    End Sub

    ' Save is refused, leaving report_admin as it was, while the logo, footer or closing text is empty.
    <Fact>
    Public Sub ReportAdministrationRefusesEmptyLogoFooterOrClosing()
        Dim mdi = Start()
        ' Kept to show that no attempt below changed footer_text.
        Dim footer = Scalar("select footer_text from report_admin")
        ' Each pass reopens the screen, changes the footer and blanks one box with a single space.
        ' A space alone counts as empty.
        For Each box In {"txtLFile", "txtFooter", "txtCloseing"}
            Click(Field(Of MenuItem)(mdi, "reportAdmin"))
            Dim frm = mdi.MdiChildren.OfType(Of frmReportAdmin)().Last()
            Field(Of TextBox)(frm, "txtFooter").Text = "Changed footer"
            ' On the txtLFile pass the footer is "Changed footer", yet the save is still refused
            ' because the logo is blank.
            Field(Of TextBox)(frm, box).Text = " "
            Click(Field(Of Control)(frm, "pbSave2"))
            frm.Close()
        Next
        ' The three refusals appear in box order: logo, footer, closing.
        Assert.Equal({"Select the proper image file ..!!", "Enter the footer text ..!!", "Enter the closeing text ..!!"}, Shown)
        Assert.Equal(footer, Scalar("select footer_text from report_admin"))
    End Sub

    ' File > Report Opener adds a program, updates the entry picked and deletes it.
    <Fact>
    Public Sub ReportOpenerAddsUpdatesAndDeletesAProgram()
        Dim mdi = Start()
        ' Removing any earlier entry makes the first save an insert, shown by "Values Saved".
        Exec("delete from report_open_table where open_with = 'viewer9500'")
        Dim exe1 = Path.Combine(Path.GetTempPath(), "viewer9500.exe")
        Dim exe2 = Path.Combine(Path.GetTempPath(), "viewer9501.exe")
        ' The files can be empty, since the opener only checks that the path exists.
        File.WriteAllText(exe1, "") : File.WriteAllText(exe2, "")
        Click(Field(Of MenuItem)(mdi, "MenuItem2"))
        Dim frm = mdi.MdiChildren.OfType(Of frmReportOpen)().Last()
        Dim cmb = Field(Of ComboBox)(frm, "cmbOpenWith")
        Field(Of TextBox)(frm, "txtName").Text = "viewer9500"
        Field(Of TextBox)(frm, "txtExeFile").Text = exe1
        Click(Field(Of Control)(frm, "pbSave"))
        Assert.Equal(exe1, Scalar("select exe_location from report_open_table where open_with = 'viewer9500'"))

        ' Picking a listed name makes Save update that entry instead of adding one. The name can
        ' be picked only because the combo was reloaded with it after the first save.
        cmb.SelectedItem = "viewer9500"
        Field(Of TextBox)(frm, "txtExeFile").Text = exe2
        Click(Field(Of Control)(frm, "pbSave"))
        Assert.Equal(exe2, Scalar("select exe_location from report_open_table where open_with = 'viewer9500'"))

        cmb.SelectedItem = "viewer9500"
        ' Delete removes the entry picked in the combo.
        Click(Field(Of Control)(frm, "pbDelete"))
        Assert.Equal(0, Scalar("select count(*) from report_open_table where open_with = 'viewer9500'"))
        Assert.Equal({"Values Saved Sucessfully..!!", "Values Updated Sucessfully..!!", "Values Deleted Sucessfully..!!"}, Shown)
        frm.Close()
    End Sub

    ' A new entry with a name already listed, or a path to no file, is refused and nothing is stored.
    <Fact>
    Public Sub ReportOpenerRefusesADuplicateNameOrAMissingFile()
        Dim mdi = Start()
        Dim exe = Path.Combine(Path.GetTempPath(), "viewer9502.exe")
        File.WriteAllText(exe, "")
        Click(Field(Of MenuItem)(mdi, "MenuItem2"))
        Dim frm = mdi.MdiChildren.OfType(Of frmReportOpen)().Last()
        ' The first pair repeats the listed name "xdg-open" with a real file; the second has a new
        ' name with a path to no file.
        For Each entry In {New String() {"xdg-open", exe}, New String() {"viewer9502", exe & ".missing"}}
            Field(Of TextBox)(frm, "txtName").Text = entry(0)
            Field(Of TextBox)(frm, "txtExeFile").Text = entry(1)
            Click(Field(Of Control)(frm, "pbSave"))
        Next
        Assert.Equal({"Can not update duplicate record ..!!", "Location file does not exists ..!!"}, Shown)
        ' The existing xdg-open entry keeps its location, so the duplicate was not written over
        ' it.
        Assert.Equal("/usr/bin/xdg-open", Scalar("select exe_location from report_open_table where open_with = 'xdg-open'"))
        Assert.Equal(0, Scalar("select count(*) from report_open_table where open_with = 'viewer9502'"))
        frm.Close()
    End Sub

    ' frmReport, opened by its caller, lists report_master; Edit saves the report through
    ' frmReportEdit and the list reloads; Titles adds (key from GetKey), edits and deletes titles.
    <Fact>
    Public Sub ReportListEditsTheReportAndItsTitles()
        Start()
        ' Rows for report 95 are cleared first so the inserts cannot clash with leftovers.
        Exec("delete from report_master where rpt_id = 95")
        Exec("delete from report_titles where rpt_id = 95")
        Exec("insert into report_master (rpt_id, rpt_code, rpt_name, screen_name, rpt_file, visible, seq_no) values (95, 'ADM', 'Admin test', 'Admin test', 'VisitReport.rtf', 'Y', 95)")
        Exec("insert into report_titles (rpt_titles_id, rpt_id, rpt_title, rpt_file, status) values (9500, 95, 'First title', 'a.rtf', 'Active')")
        Try
            Dim frm = Open(New frmReport())
            Dim lv = Field(Of ListView)(frm, "lvReports")
            ' Row matches the key "95" exactly or as a path ending, and must find a single row.
            SelectOnly(lv, Row(lv, "95"))
            Click(Field(Of Control)(frm, "pbEdit"))
            Dim edit = Application.OpenForms.OfType(Of frmReportEdit)().Last()
            Field(Of TextBox)(edit, "txtScreenTitle").Text = "Admin test renamed"
            Click(Field(Of Control)(edit, "swButtonSave"))
            edit.Close()
            Assert.Equal("Admin test renamed", Scalar("select screen_name from report_master where rpt_id = 95"))
            ' Column 1 shows the screen name, so the list was reloaded after the edit.
            Assert.Equal("Admin test renamed", Row(lv, "95").SubItems(1).Text)

            ' Report 95 is selected again so Titles opens for it.
            SelectOnly(lv, Row(lv, "95"))
            Click(Field(Of Control)(frm, "pbTitles"))
            Dim titles = Application.OpenForms.OfType(Of frmReportTitles)().Last()
            Dim tl = Field(Of ListView)(titles, "lvReports")
            ' The expected key is one above the table-wide maximum, read before New. If the
            ' highest rpt_titles_id is 9500, the new title gets 9501.
            Dim key = CInt(Scalar("select max(rpt_titles_id) from report_titles")) + 1
            Click(Field(Of Control)(titles, "pbNew"))
            ' The title editor is found by its type name, as the last open form of that name.
            Dim titleEdit = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = "frmReportTitlesEdit")
            Field(Of TextBox)(titleEdit, "txtScreenTitle").Text = "Second title"
            Click(Field(Of Control)(titleEdit, "swButtonSave"))
            titleEdit.Close()
            ' The new title must be stored under report 95 with the key and status "Active".
            Assert.Equal("Second title", Scalar("select rpt_title from report_titles where rpt_id = 95 and rpt_titles_id = @p0 and status = 'Active'", key))

            SelectOnly(tl, Row(tl, "9500"))
            Click(Field(Of Control)(titles, "pbEdit"))
            titleEdit = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = "frmReportTitlesEdit")
            Field(Of TextBox)(titleEdit, "txtScreenTitle").Text = "First title edited"
            Click(Field(Of Control)(titleEdit, "swButtonSave"))
            titleEdit.Close()
            Assert.Equal("First title edited", Scalar("select rpt_title from report_titles where rpt_titles_id = 9500"))

            ' Yes answers the delete confirmation, so the context menu's first item removes the
            ' title.
            Answer = DialogResult.Yes
            SelectOnly(tl, Row(tl, key.ToString()))
            Click(Field(Of ContextMenu)(tl, "ZMyContextMenu").MenuItems(0))
            Assert.Equal(0, Scalar("select count(*) from report_titles where rpt_titles_id = @p0", key))
            ' Only 9500 is left, so the title list reloads after the delete.
            Assert.Equal({"9500"}, tl.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            titles.Close() : frm.Close()
        Finally
            ' Removes the report and every title added for it, including any left by a failure.
            Exec("delete from report_master where rpt_id = 95")
            Exec("delete from report_titles where rpt_id = 95")
        End Try
    End Sub

    ' frmReportEdit refuses to save without a screen title, printed title or template.
    <Fact>
    Public Sub ReportEditRequiresTitlesAndTemplate()
        Start()
        ' Report 12 already exists; its screen name is checked to show nothing was saved.
        Dim edit = Open(New frmReportEdit(12))
        For Each box In {"txtScreenTitle", "txtPrintedTitle", "txtTemplate"}
            Field(Of TextBox)(edit, box).Text = ""
        Next
        ' One click yields a single message, with the three required-field lines joined by vbCrLf.
        Click(Field(Of Control)(edit, "swButtonSave"))
        edit.Close()
        Assert.Equal({"Please enter a value for the Screen Title field." & vbCrLf &
                      "Please enter a value for the Printed Title field." & vbCrLf &
                      "Please enter a value for the Template Title field."}, Shown)
        ' screen_name is unchanged, so the refusal wrote nothing.
        Assert.Equal("SOAP Note", Scalar("select screen_name from report_master where rpt_id = 12"))
    End Sub

    ' EditComments, opened by its caller for a sent report, saves its comments and raises
    ' Populate when it closes.
    <Fact>
    Public Sub EditCommentsSavesTheSentReportsComments()
        Start()
        Exec("delete from sent_reports where patient_id = 9502")
        ' Two rows share patient and date and differ in file name and comments. Saving for one
        ' file must leave the other's comments alone.
        Exec("insert into sent_reports (patient_id, sent_file_name, sent_file_date, sent_file, comments) values (9502, 'a9502.rtf', '2024-03-01 00:00:00', 'x', 'Faxed'), (9502, 'b9502.rtf', '2024-03-01 00:00:00', 'x', 'Other')")
        ' The form takes the patient id, the sent file name and the database name of the open
        ' connection.
        Dim frm = Open(New EditComments(9502, "a9502.rtf", swglobals.gDBConnection1.Database))
        Dim populated = False
        ' The handler is attached before the form closes, since Populate is expected on close.
        AddHandler frm.Populate, Sub() populated = True
        Assert.Equal("Faxed", Field(Of TextBox)(frm, "txtEMBody").Text)
        ' The apostrophe checks that a quote in the text is stored exactly as typed.
        Field(Of TextBox)(frm, "txtEMBody").Text = "Faxed to Dr. O'Neil"
        Click(Field(Of Control)(frm, "swButtonSave"))
        frm.Close()
        Assert.Equal("Faxed to Dr. O'Neil", Scalar("select comments from sent_reports where sent_file_name = 'a9502.rtf'"))
        Assert.Equal("Other", Scalar("select comments from sent_reports where sent_file_name = 'b9502.rtf'"))
        ' populated is set only by the Populate handler, so it proves the event fired.
        Assert.True(populated)
        Exec("delete from sent_reports where patient_id = 9502")
    End Sub

End Class
