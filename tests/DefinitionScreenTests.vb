''' <summary>The screens that define a report's sections, sub-sections and texts.</summary>
Public Class DefinitionScreenTests
    Implements IDisposable

    ' Report 94 (the Run screen lists only ids below 100): sections Intro 9401, Body 9402, End 9403;
    ' Intro holds sub-sections Greeting 9411 (label 9421: texts 1 Hello, 2 Hi) and Reason 9412
    ' (label 9422: text 1 Because).
    Public Sub New()
        ' xUnit builds a new instance for each test, so the rows are cleared and inserted again
        ' before every test.
        Exec("delete from report_master where rpt_id = 94")
        Exec("delete from report_section where rpt_id = 94")
        Exec("delete from report_sub_section where rpt_id = 94")
        Exec("delete from report_custom_label where label_id in (9421, 9422)")
        Exec("insert into report_master (rpt_id, rpt_code, rpt_name, screen_name, rpt_file, visible, seq_no) values (94, 'DEF', 'Definition', 'Definition test', 'Letter.rtf', 'Y', 94)")
        ' Sections start in seq_no order 1, 2, 3. The Up, Down and edit tests compare against
        ' these values.
        Exec("insert into report_section (rpt_id, sect_id, sect_desc, print_heading, seq_no) values (94, 9401, 'Intro', 'Y', 1), (94, 9402, 'Body', 'N', 2), (94, 9403, 'End', 'Y', 3)")
        Exec("insert into report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) values (94, 9401, 9411, 'Greeting', 9421, 'Y', 1), (94, 9401, 9412, 'Reason', 9422, 'N', 2)")
        ' Label 9421 has texts 1 and 2 and label 9422 has text 1. A new text for 9421 gets id 3.
        Exec("insert into report_custom_label (label_id, lang_id, custom_txt_id, label_code, label_desc, active) values (9421, 1, 1, 'Ref', 'Hello', 'Y'), (9421, 1, 2, 'Ref', 'Hi', 'Y'), (9422, 1, 1, 'Ref', 'Because', 'Y')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every MDI child is closed so the next test's Last and LastOrDefault find only new
        ' screens. Only report_master is cleared here; the constructor removes the other rows.
        For Each f In Start().MdiChildren : f.Close() : Next
        Exec("delete from report_master where rpt_id = 94")
    End Sub

    ' The Run screen as File > Report Configuration opens it, with report 94 selected, and the
    ' screen its button (btnExplorer or pbConfigure1) opens.
    Private Function FromRunScreen(Of T As Form)(ByVal button As String) As T
        Dim run = OpenRunScreen()
        ' Report 94 is picked first, so the button opens its screen.
        PickReport(run, 94)
        Click(Field(Of Control)(run, button))
        ' The new screen is the last MDI child of its type and is activated so its list or tree
        ' loads.
        Return Activated(run.MdiParent.MdiChildren.OfType(Of T)().Last())
    End Function

    ' Raises Activated as the window system does when a screen comes to the front (the lists and the
    ' explorer load there); Mono under Xvfb has no window manager to do it.
    Private Function Activated(Of T As Form)(ByVal frm As T) As T
        ' OnActivated is protected on Form, so it is called by name with empty event arguments.
        Invoke(frm, "OnActivated", EventArgs.Empty)
        Return frm
    End Function

    Private Function Opened(Of T As Form)() As T
        ' Returns Nothing when no form of that type is open, so a screen that failed to open shows
        ' up as a failure at Field.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Private Function Rows(ByVal lv As ListView) As String
        ' The first column joined by commas, as in "Intro,Body,End".
        Return String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    Private Sub SelectRow(ByVal lv As ListView, ByVal text As String)
        For Each it As ListViewItem In lv.Items
            ' Every row's selection is set, so only rows with that text stay selected and any
            ' earlier selection is cleared.
            it.Selected = (it.Text = text)
        Next
    End Sub

    <Fact>
    Public Sub ExplorerShowsTheTreeSwapsSeqNoAndOpensTheEditors()
        Dim ex = FromRunScreen(Of frmReportExplorer)("btnExplorer")
        Dim tv = Field(Of TreeView)(ex, "tvReport")
        Dim root = tv.Nodes(0)
        ' Up is disabled on the first section and Down on the last.
        tv.SelectedNode = root.Nodes(0)
        Assert.False(Field(Of Control)(ex, "btnUp").Enabled)
        tv.SelectedNode = root.Nodes(2)
        Assert.False(Field(Of Control)(ex, "btnDown").Enabled)
        ' Body, the middle section, is selected before Down is clicked.
        tv.SelectedNode = root.Nodes(1)
        Assert.Equal({"Intro", "Body", "End"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal({"Greeting", "Reason"}, root.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Text nodes are labelled "V" plus custom_txt_id with label code Ref, not with the texts
        ' Hello and Hi.
        Assert.Equal({"V1 - Ref Text", "V2 - Ref Text"}, root.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))

        ' Down swaps seq_no with the next section: Body 2→3 and End 3→2.
        Click(Field(Of Control)(ex, "btnDown"))
        Assert.Equal(3, Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = 9402"))
        Assert.Equal(2, Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = 9403"))
        tv.SelectedNode = root.Nodes(0).Nodes(1)
        ' Up swaps Reason with Greeting: Reason 2→1 and Greeting 1→2.
        Click(Field(Of Control)(ex, "btnUp"))
        Assert.Equal(1, Scalar("select seq_no from report_sub_section where rpt_id = 94 and sub_sect_id = 9412"))
        Assert.Equal(2, Scalar("select seq_no from report_sub_section where rpt_id = 94 and sub_sect_id = 9411"))
        ' The tree is rebuilt in the new order, which the node paths below depend on.
        Assert.Equal({"Intro", "End", "Body"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))

        tv.SelectedNode = root.Nodes(0)
        Click(Field(Of Control)(ex, "btnEdit"))
        Assert.Equal("Intro", Field(Of Control)(Opened(Of frmReportSectionsEdit)(), "txtDescription").Text)
        ' After the move Reason is Intro's first sub-section, hence "Reason".
        tv.SelectedNode = root.Nodes(0).Nodes(0)
        Click(Field(Of MenuItem)(ex, "miEdit"))
        Assert.Equal("Reason", Field(Of Control)(Opened(Of frmReportSubSectionsEdit)(), "txtSubSecName").Text)
        ' Greeting is now second, and its second text is Hi.
        tv.SelectedNode = root.Nodes(0).Nodes(1).Nodes(1)
        Click(Field(Of MenuItem)(ex, "miEdit"))
        Assert.Equal("Hi", Field(Of RichTextBox)(Opened(Of frmReportTextConfiguration)(), "txtMessage").Text)
        Click(Field(Of Control)(ex, "btnConfig"))
        Assert.NotNull(Opened(Of frmEditMassText)())
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub SectionListsReorderAndOpenTheirScreens()
        Dim sl = FromRunScreen(Of frmReportSectionsList)("pbConfigure1")
        Dim lv = Field(Of ListView)(sl, "lvRepSections")
        Assert.Equal("Intro,Body,End", Rows(lv))
        ' With nothing selected, Up only shows a message and Body keeps seq_no 2.
        Click(Field(Of Control)(sl, "btnUp"))
        Assert.Equal({"Select a record to MoveUp ..!!"}, Shown)
        Assert.Equal(2, Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = 9402"))

        SelectRow(lv, "Body")
        ' Body moves above Intro: Body 2→1 and Intro 1→2, and the list reorders at once.
        Click(Field(Of Control)(sl, "btnUp"))
        Assert.Equal("Body,Intro,End", Rows(lv))
        Assert.Equal(1, Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = 9402"))
        Assert.Equal(2, Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = 9401"))
        SelectRow(lv, "Body")
        Click(Field(Of Control)(sl, "btnEdit1"))
        Assert.Equal("Body", Field(Of Control)(Opened(Of frmReportSectionsEdit)(), "txtDescription").Text)

        SelectRow(lv, "Intro")
        Click(Field(Of Control)(sl, "btnConfig"))
        ' The sub-section list loads only when activated.
        Dim ssl = Activated(Opened(Of frmReportSubSectionsList)())
        Dim lv2 = Field(Of ListView)(ssl, "lvSubRepSec")
        SelectRow(lv2, "Greeting")
        ' Greeting moves down: Greeting 1→2 and Reason 2→1.
        Click(Field(Of Control)(ssl, "btnDown"))
        Assert.Equal("Reason,Greeting", Rows(lv2))
        Assert.Equal(2, Scalar("select seq_no from report_sub_section where rpt_id = 94 and sub_sect_id = 9411"))
        Assert.Equal(1, Scalar("select seq_no from report_sub_section where rpt_id = 94 and sub_sect_id = 9412"))
        SelectRow(lv2, "Reason")
        Click(Field(Of Control)(ssl, "btnEdit"))
        Assert.Equal("Reason", Field(Of Control)(Opened(Of frmReportSubSectionsEdit)(), "txtSubSecName").Text)
        ' Config on the sub-section list opens the text screen for Reason's label 9422, listing
        ' "Because".
        Click(Field(Of Control)(ssl, "btnConfig"))
        Assert.Equal("Because", Field(Of ListView)(Opened(Of frmReportTextConfiguration)(), "lvReportTextConfig").Items(0).SubItems(1).Text)
        ' The only message is the refusal from the first Up.
        Assert.Equal(1, Shown.Count)
    End Sub

    <Fact>
    Public Sub UpAtTheFirstRowAndDownAtTheLastChangeNothing()
        Dim sl = FromRunScreen(Of frmReportSectionsList)("pbConfigure1")
        Dim lv = Field(Of ListView)(sl, "lvRepSections")
        SelectRow(lv, "Intro")
        ' Up on the first row and Down on the last each show a refusal for both lists. The seq_no
        ' checks below show none changed.
        Click(Field(Of Control)(sl, "btnUp"))
        SelectRow(lv, "End")
        Click(Field(Of Control)(sl, "btnDown"))
        SelectRow(lv, "Intro")
        Click(Field(Of Control)(sl, "btnConfig"))
        Dim ssl = Activated(Opened(Of frmReportSubSectionsList)())
        Dim lv2 = Field(Of ListView)(ssl, "lvSubRepSec")
        SelectRow(lv2, "Greeting")
        Click(Field(Of Control)(ssl, "btnUp"))
        SelectRow(lv2, "Reason")
        Click(Field(Of Control)(ssl, "btnDown"))
        Assert.Equal({"Can not move up ..!!", "Can not move down ..!!", "Can not move up ..!!", "Can not move down ..!!"}, Shown)
        Assert.Equal("1,2,3", String.Join(",", {9401, 9402, 9403}.Select(Function(id) Scalar("select seq_no from report_section where rpt_id = 94 and sect_id = @p0", id))))
        Assert.Equal("1,2", String.Join(",", {9411, 9412}.Select(Function(id) Scalar("select seq_no from report_sub_section where rpt_id = 94 and sub_sect_id = @p0", id))))
    End Sub

    <Fact>
    Public Sub EditorsSaveDescriptionAndPrintHeading()
        Dim sl = FromRunScreen(Of frmReportSectionsList)("pbConfigure1")
        Dim lv = Field(Of ListView)(sl, "lvRepSections")
        SelectRow(lv, "Intro")
        Click(Field(Of Control)(sl, "btnEdit1"))
        Dim se = Opened(Of frmReportSectionsEdit)()
        ' The trailing space is dropped on save: the list and the database show "Opening".
        Field(Of Control)(se, "txtDescription").Text = "Opening "
        ' Unchecking stores print_heading "N", which the list shows as "No".
        Field(Of CheckBox)(se, "chPrintDesc").Checked = False
        Click(Field(Of Control)(se, "pbSave"))
        se.Close()
        Activated(sl)
        Assert.Equal("Opening,Body,End", Rows(lv))
        Assert.Equal("No", lv.Items(0).SubItems(2).Text)
        ' The row must also have both date columns set, so one match shows the text, flag,
        ' modifier and dates were written together.
        Assert.Equal("Opening|N|demo_user", Scalar("select sect_desc || '|' || print_heading || '|' || modified_by from report_section where rpt_id = 94 and sect_id = 9401 and date_modified is not null and update_dt is not null"))

        SelectRow(lv, "Opening")
        Click(Field(Of Control)(sl, "btnConfig"))
        Dim ssl = Activated(Opened(Of frmReportSubSectionsList)())
        Dim lv2 = Field(Of ListView)(ssl, "lvSubRepSec")
        SelectRow(lv2, "Reason")
        Click(Field(Of Control)(ssl, "btnEdit"))
        Dim sse = Opened(Of frmReportSubSectionsEdit)()
        Field(Of Control)(sse, "txtSubSecName").Text = "Why"
        Field(Of CheckBox)(sse, "cbPrintDesc").Checked = True
        ' The sub-section editor saves with pbSave1; the checked box stores "Y" and lists "Yes".
        Click(Field(Of Control)(sse, "pbSave1"))
        sse.Close()
        Activated(ssl)
        Assert.Equal("Greeting,Why", Rows(lv2))
        Assert.Equal("Yes", lv2.Items(1).SubItems(2).Text)
        Assert.Equal("Why|Y|demo_user", Scalar("select sub_sect_desc || '|' || print_heading || '|' || modified_by from report_sub_section where rpt_id = 94 and sub_sect_id = 9412 and date_modified is not null and update_dt is not null"))
        Assert.Equal({"Data is updated successfully ..!!", "Data is updated successfully ..!!"}, Shown)
    End Sub

    ' Opens the text configuration as the explorer's Edit does for text 2 of label 9421.
    Private Function TextConfiguration() As frmReportTextConfiguration
        Dim ex = FromRunScreen(Of frmReportExplorer)("btnExplorer")
        Dim tv = Field(Of TreeView)(ex, "tvReport")
        ' The root is selected first, then Intro → Greeting → text 2, which holds "Hi".
        tv.SelectedNode = tv.Nodes(0)
        tv.SelectedNode = tv.Nodes(0).Nodes(0).Nodes(0).Nodes(1)
        Click(Field(Of Control)(ex, "btnEdit"))
        Return Opened(Of frmReportTextConfiguration)()
    End Function

    <Fact>
    Public Sub TextConfigurationSavesAddsAndEditsTexts()
        Dim tc = TextConfiguration()
        Dim txt = Field(Of RichTextBox)(tc, "txtMessage")
        Dim lv = Field(Of ListView)(tc, "lvReportTextConfig")
        Assert.Equal("Hello,Hi", String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text)))
        txt.Text = "Hi there friend"
        ' Index 3 and length 5 select "there" in "Hi there friend"; Bold wraps it in <b> tags.
        txt.SelectionStart = 3 : txt.SelectionLength = 5
        Click(Field(Of Control)(tc, "pbBold"))
        Click(Field(Of Control)(tc, "btnSave"))
        Assert.Equal("Hi <b>there</b> friend", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 2"))

        txt.Text = "Bye"
        Field(Of ComboBox)(tc, "cmbStatus").Text = "InActive"
        ' New adds the text as the next id for label 9421, which is 3. The InActive status is
        ' stored as active 'N'.
        Click(Field(Of Control)(tc, "btnNew"))
        Assert.Equal("Bye", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 3 and active = 'N'"))
        Assert.Equal("1,2,3", String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
        Assert.Equal({"Values Updated Sucessfully..!!", "Values Saved Sucessfully..!!"}, Shown)

        Dim wrap = Field(Of Control)(tc, "pbWrapUnwrap")
        Click(wrap)
        Assert.True(txt.WordWrap)
        Click(wrap)
        Assert.False(txt.WordWrap)

        ' A right mouse-up builds the text box's context menu of Cut, Copy, Paste and Undo.
        Invoke(txt, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Dim menu = txt.ContextMenu.MenuItems
        Assert.Equal("Cut,Copy,Paste,Undo", String.Join(",", menu.Cast(Of MenuItem).Select(Function(m) m.Text)))
        txt.Text = "abcdef" : txt.SelectionStart = 1 : txt.SelectionLength = 2
        ' Cutting "bc" from "abcdef" leaves "adef", and Undo restores "abcdef".
        Click(menu(0))
        Assert.Equal("adef", txt.Text)
        Click(menu(3))
        Assert.Equal("abcdef", txt.Text)
        txt.SelectionStart = 0 : txt.SelectionLength = 1
        Click(menu(1))
        Assert.Equal("a", Clipboard.GetText())
        ' Pasting the copied "a" at position 6 appends it, giving "abcdefa".
        txt.SelectionStart = 6 : txt.SelectionLength = 0
        Click(menu(2))
        Assert.StartsWith("abcdefa", txt.Text)
    End Sub

    <Fact>
    Public Sub SaveChecksThatBoldTagsPairUp()
        Dim tc = TextConfiguration()
        Dim txt = Field(Of RichTextBox)(tc, "txtMessage")
        ' An opening tag without a closing one is refused, as is a closing tag alone. The stored
        ' text stays "Hi".
        txt.Text = "<b>Hi"
        Click(Field(Of Control)(tc, "btnSave"))
        txt.Text = "</b>Hi"
        Click(Field(Of Control)(tc, "btnSave"))
        Assert.Equal("Hi", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 2"))
        ' Typographic double quotes around the text are stored as plain double quotes, with the
        ' bold tags kept.
        txt.Text = "<b>" & ChrW(&H201C) & "Hi" & ChrW(&H201D) & "</b>"
        Click(Field(Of Control)(tc, "btnSave"))
        Assert.Equal("<b>""Hi""</b>", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 2"))
        Dim refused = "The number of beginning and ending Bold tags do not match.  They must match to save your changes."
        Assert.Equal({refused, refused, "Values Updated Sucessfully..!!"}, Shown)
    End Sub

    <Fact>
    Public Sub MassTextListsTextsAndUpdatesEditedOnes()
        Dim ex = FromRunScreen(Of frmReportExplorer)("btnExplorer")
        Click(Field(Of Control)(ex, "btnConfig"))
        Dim mt = Opened(Of frmEditMassText)()
        Dim g = Field(Of C1.Win.C1FlexGrid.C1FlexGrid)(mt, "C1FlexGrid1")
        ' Row 0 is the header; columns 3 and 4 give sub-section and text for rows 1 onward.
        Assert.Equal({"Greeting Hello", "Greeting Hi", "Reason Because"}, Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) g(r, 3) & " " & g(r, 4)))

        Dim update = Field(Of Control)(mt, "SwButtonGeneric1")
        ' Row 2 column 4 is "Hi". Focus moves to the update button before each click, as a mouse
        ' click would move it.
        g.StartEditing(2, 4)
        CType(g.Editor, TextBox).SelectionStart = 2
        update.Focus() : Application.DoEvents()
        ' Tab goes in at the caret after "Hi", then a line break at position 0. With "!" appended,
        ' the text becomes CrLf, "Hi", Tab, "!".
        Click(Field(Of Control)(mt, "pbTab"))
        CType(g.Editor, TextBox).SelectionStart = 0
        update.Focus() : Application.DoEvents()
        Click(Field(Of Control)(mt, "pbReturn"))
        CType(g.Editor, TextBox).Text &= "!"
        update.Focus() : Application.DoEvents()
        Click(update)
        Assert.Equal(vbCrLf & "Hi" & vbTab & "!", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 2"))
        ' Text 1 was not edited and keeps "Hello".
        Assert.Equal("Hello", Scalar("select label_desc from report_custom_label where label_id = 9421 and lang_id = 1 and custom_txt_id = 1"))
    End Sub

End Class
