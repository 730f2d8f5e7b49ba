' Shows one report as a tree: the root node carries the report name, its children are the report's
' sections, and below each section sit its sub sections and their custom label texts, all read
' with parameterized queries over the shared connection gDBConnection1. Sections are loaded when
' the form is activated. Sub sections and texts are filled in for every section on the first node
' selection, and the isLoaded flag links those two steps. Each node's Tag decides what it is (a
' ReportSection, a ReportSubSection, an Integer text id, or Nothing for the root), and the edit,
' context menu and button handlers branch on that type. The Up and Down buttons swap a node with
' its sibling, writing the swapped sequence numbers first and moving the tree node only when those
' writes succeed.
Option Explicit On
Imports melralin.solutions.swfrmStandard
Imports melralin.solutions.globals.swglobals
Imports System.Data.SqlClient
Imports melralin.solutions.swWindowControls
Public Class frmReportExplorer
#Region "Private Fields"
    ''' <summary>
    ''' Report id passed to every query and to each form opened from here.
    ''' </summary>
    Private _rptId As Integer
    Private _reportName As String
    ''' <summary>
    ''' Root of tvReport, rebuilt by LoadSections; its Tag stays Nothing, which is how the edit
    ''' routines fall through for it and why the context menu checks it by reference.
    ''' </summary>
    Private rootNode As TreeNode
    ''' <summary>
    ''' Set to False by SwapSection or SwapSubSection when a sequence number could not be written.
    ''' </summary>
    Private _swapOk As Boolean
#End Region
#Region "Form level methods and events"
    ''' <summary>
    ''' Only stores the id and name; no data is read until the form is activated.
    ''' </summary>
    Public Sub New(ByVal psReportId As Integer, ByVal psReportName As String)
        MyBase.New()
        InitializeComponent()
        _reportName = psReportName
        _rptId = psReportId
    End Sub
    Private Sub frmReportExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Appends the name to whatever caption the designer gave the label, separated by a space.
        Me.lblReportName.Text = Me.lblReportName.Text & " " & Me._reportName
    End Sub
    Private Sub frmRptExplorer_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so the section list is rebuilt each time until the first node
        ' selection sets isLoaded, after which LoadSections returns at once.
        LoadSections(_rptId)
    End Sub

    ''' <summary>
    ''' Shared by LoadSections and tvReport_AfterSelect: False means sub sections are not yet loaded
    ''' and sections may be reloaded; True stops both LoadSections and a repeat of PopulateAll.
    ''' </summary>
    Private isLoaded As Boolean
    ''' <summary>
    ''' Rebuilds the root and one child per report_section row of the report, in seq_no order, each
    ''' tagged with its ReportSection; nothing below the sections is loaded here.
    ''' </summary>
    Private Sub LoadSections(ByVal reportId As Integer)
        If isLoaded Then
            Exit Sub
        End If
        Dim tvNode As TreeNode
        Dim sSql As String = "select sect_id, sect_desc, seq_no " & _
                            " from report_section" & _
                            " where rpt_id = @rpt_id" & _
                            " ORDER BY seq_no"
        ' Clearing first keeps repeated activations from stacking duplicate roots.
        tvReport.Nodes.Clear()
        rootNode = tvReport.Nodes.Add(Me._reportName)
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        ' cmd and rdr start as Nothing, so if the constructor or ExecuteReader throws, the Finally
        ' block skips cleanup for whatever was never created.
        Try
            cmd = New SqlCommand(sSql, gDBConnection1)
            cmd.Parameters.Add("@rpt_id", SqlDbType.Int).Value = reportId
            rdr = cmd.ExecuteReader()
            Dim objReportSection As ReportSection
            While rdr.Read
                ' A row whose values fail to convert, such as a DBNull in sect_desc, is logged and
                ' skipped while the remaining rows still load.
                Try
                    objReportSection = New ReportSection
                    objReportSection.SectId = CInt(rdr("sect_id"))
                    objReportSection.SectionDesc = CStr(rdr("sect_desc"))
                    objReportSection.SeqNo = CInt(rdr("seq_no"))
                    With rootNode
                        tvNode = .Nodes.Add(objReportSection.SectionDesc)
                        tvNode.Tag = objReportSection
                    End With
                Catch ex As Exception
                    ' handle data conversion and other row value setting errors
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch excep As Exception
            Debug.WriteLine("Exception ..!!!! " & excep.Message)
            MessageBox.Show(Me, "The report sections could not be loaded: " & excep.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not rdr Is Nothing Then rdr.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
        ' isLoaded is held True only while the root expands, so any AfterSelect raised in that
        ' time skips PopulateAll; resetting it to False lets the user's first selection load the
        ' sub sections.
        isLoaded = True
        rootNode.Expand()
        isLoaded = False
    End Sub
    ''' <summary>
    ''' Replaces the children of one section node with its report_sub_section rows in seq_no order,
    ''' then gives each of them its label text children.
    ''' </summary>
    Private Sub loadSubSections(ByRef tvNode As TreeNode, ByVal rptId As Integer, ByVal sectId As Integer)
        ' Clearing the children first makes a repeat call replace rather than duplicate the sub
        ' section nodes.
        tvNode.Nodes.Clear()
        Dim tvSectionNode As TreeNode

        Dim sSql As String = "select sub_sect_id, sub_sect_desc, label_id, seq_no"
        sSql += " from report_sub_section"
        sSql = sSql & " where rpt_id = @rpt_id"
        sSql = sSql & " And sect_id = @sect_id"
        sSql += " ORDER BY seq_no "
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Try
            cmd = New SqlCommand(sSql, gDBConnection1)
            cmd.Parameters.Add("@rpt_id", SqlDbType.Int).Value = rptId
            cmd.Parameters.Add("@sect_id", SqlDbType.Int).Value = sectId
            rdr = cmd.ExecuteReader()
            Dim objReportSubSection As ReportSubSection
            While rdr.Read
                Try
                    ' The sub section keeps its parent section id, later read as SectionId when
                    ' the edit and text forms are opened.
                    objReportSubSection = New ReportSubSection(sectId)
                    objReportSubSection.Description = CStr(rdr("sub_sect_desc"))
                    objReportSubSection.SubSectId = CInt(rdr("sub_sect_id"))
                    ' label_id links the sub section to its report_custom_label rows, loaded as
                    ' child nodes in the second pass below.
                    objReportSubSection.LabelId = CInt(rdr("label_id"))
                    objReportSubSection.SeqNo = CInt(rdr("seq_no"))
                    With tvNode
                        tvSectionNode = .Nodes.Add(objReportSubSection.Description)
                        tvSectionNode.Tag = objReportSubSection
                    End With
                Catch ex As Exception
                    ' handle data conversion and other row value setting errors
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch excep As Exception
            Debug.WriteLine("Exception ..!!!! " & excep.Message)
        Finally
            If Not rdr Is Nothing Then rdr.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
        ' Label texts are loaded in a separate pass after the Finally block has closed this
        ' reader, because each loadLabelText call runs its own reader on the same connection, and
        ' SqlClient allows only one open reader per connection unless multiple active result sets
        ' are enabled.
        Dim objSubSection As ReportSubSection
        For Each tvSectionNode In tvNode.Nodes
            objSubSection = CType(tvSectionNode.Tag, ReportSubSection)
            If Not objSubSection Is Nothing Then
                loadLabelText(tvSectionNode, objSubSection.LabelId)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Fills every section node with its sub sections and texts, issuing one query per section plus
    ''' one per sub section; called once, from the first AfterSelect.
    ''' </summary>
    Private Sub PopulateAll()
        Dim tvSectionNode As TreeNode
        Dim objReportSection As ReportSection
        For Each tvSectionNode In rootNode.Nodes
            objReportSection = CType(tvSectionNode.Tag, ReportSection)
            If Not objReportSection Is Nothing Then
                Me.loadSubSections(tvSectionNode, _rptId, objReportSection.SectId)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces the children of a sub section node with one node per report_custom_label row for
    ''' label_id.
    ''' </summary>
    Private Sub loadLabelText(ByRef tvNode As TreeNode, ByVal label_id As Integer)
        tvNode.Nodes.Clear()
        Dim tvTextNode As TreeNode

        Dim sSql As String = "select custom_txt_id, label_code from report_custom_label where label_id = @label_id"
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Try
            cmd = New SqlCommand(sSql, gDBConnection1)
            cmd.Parameters.Add("@label_id", SqlDbType.Int).Value = label_id
            rdr = cmd.ExecuteReader()
            While rdr.Read
                Try
                    With tvNode
                        ' With custom_txt_id 12 and label_code HDR the text reads "V12 - HDR
                        ' Text"; the Tag holds the raw custom_txt_id value, and the handlers
                        ' recognise a text node by that Tag being an Integer.
                        tvTextNode = .Nodes.Add("V" + rdr("custom_txt_id").ToString + " - " + rdr("label_code") + " Text")
                        tvTextNode.Tag = rdr("custom_txt_id")
                    End With
                Catch ex As Exception
                    ' handle data conversion and other row value setting errors
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch excep As Exception
            Debug.WriteLine("Exception ..!!!! " & excep.Message)
        Finally
            If Not rdr Is Nothing Then rdr.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
    End Sub

    Private Sub tvReport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvReport.DoubleClick

    End Sub
    ''' <summary>
    ''' Picks the form by the selected node's Tag: a section opens its sub section list, a sub
    ''' section opens the text configuration with -1 as the text id, and a text node opens the same
    ''' form with its own id, taking the sub section from its parent and the section name from its
    ''' grandparent.
    ''' </summary>
    Private Sub ShowConfigWindow()
        Dim tvNode As TreeNode = Me.tvReport.SelectedNode
        Dim objText As Object = tvNode.Tag
        If TypeOf (objText) Is ReportSection Then
            Dim section As ReportSection = CType(objText, ReportSection)
            Dim configForm As New frmReportSubSectionsList(_rptId, section.SectId, _reportName, section.SectionDesc)
            CenterMdiWindow(configForm)
            configForm.Show()
        ElseIf TypeOf (objText) Is ReportSubSection Then
            Dim rptSubSection As ReportSubSection = CType(objText, ReportSubSection)
            Dim rptsectionname As String = tvNode.Parent.Text
            Dim configForm As New frmReportTextConfiguration(_rptId, rptSubSection.SectionId, rptSubSection.SubSectId, _reportName, rptsectionname, rptSubSection.Description, rptSubSection.LabelId, -1)

            CenterMdiWindow(configForm)
            configForm.Show()
        ElseIf TypeOf (objText) Is Integer Then
            Dim customFldId As Integer = CInt(objText)
            If tvNode.Parent Is Nothing Then
                Exit Sub
            End If
            Dim rptSubSection As ReportSubSection = CType(tvNode.Parent.Tag, ReportSubSection)
            If rptSubSection Is Nothing Then
                Exit Sub
            End If
            Dim rptsectionname As String = tvNode.Parent.Parent.Text
            Dim configForm As New frmReportTextConfiguration(_rptId, rptSubSection.SectionId, rptSubSection.SubSectId, _reportName, rptsectionname, rptSubSection.Description, rptSubSection.LabelId, customFldId)
            CenterMdiWindow(configForm)
            configForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Routes the selected node to its editor by Tag type: sections and sub sections to their edit
    ''' forms, text nodes to the text configuration form. The root, whose Tag is Nothing, matches no
    ''' branch and opens nothing.
    ''' </summary>
    Private Sub ShowEditWindow()
        Dim tvNode As TreeNode = Me.tvReport.SelectedNode
        If tvNode Is Nothing Then
            Exit Sub
        End If
        Dim objText As Object = tvNode.Tag
        If TypeOf (objText) Is ReportSection Then
            Dim rptSection As ReportSection = CType(objText, ReportSection)
            CallReportSectionEdit(rptSection)
        ElseIf TypeOf (objText) Is ReportSubSection Then
            Dim rptSubSection As ReportSubSection = CType(objText, ReportSubSection)
            CallSubSectionEdit(rptSubSection)
        ElseIf TypeOf (objText) Is Integer Then
            Dim customFldId As Integer = CInt(objText)
            If tvNode.Parent Is Nothing Then
                Exit Sub
            End If
            Dim rptSubSection As ReportSubSection = CType(tvNode.Parent.Tag, ReportSubSection)
            ' Returns when the parent node carries no Tag, so a text node without an owning sub
            ' section opens nothing.
            If rptSubSection Is Nothing Then
                Exit Sub
            End If
            Dim rptsectionname As String = tvNode.Parent.Parent.Text
            Dim editForm As New frmReportTextConfiguration(_rptId, rptSubSection.SectionId, rptSubSection.SubSectId, _reportName, rptsectionname, rptSubSection.Description, rptSubSection.LabelId, customFldId)
            CenterMdiWindow(editForm)
            editForm.Show()
        End If
    End Sub


    ''' <summary>
    ''' The first selection of any node loads all sub sections and texts under a wait cursor and
    ''' then sets isLoaded, so neither this block nor LoadSections runs again for this form.
    ''' </summary>
    Private Sub tvReport_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvReport.AfterSelect
        Dim tvNode As TreeNode = Me.tvReport.SelectedNode()
        If isLoaded = False Then
            Dim cursr As Cursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor
            Me.PopulateAll()
            isLoaded = True 'only populate the first time.
            Me.Cursor = cursr
        End If
        ' Reselects the node taken before PopulateAll; on the first selection that is the root or
        ' a section, both of which PopulateAll keeps while rebuilding the children below them.
        tvReport.SelectedNode = tvNode
        'enable/disable up and down buttons depending on position within the collection
        If tvNode.PrevNode Is Nothing Then
            btnUp.Enabled = False
        Else
            btnUp.Enabled = True
        End If
        ' The root has no siblings, so it gets both buttons disabled, and the last sub section of
        ' a section gets only Up; this keeps index + increment inside the sibling range in
        ' HandleUpDown.
        If tvNode.NextNode Is Nothing Then
            btnDown.Enabled = False
        Else
            btnDown.Enabled = True
        End If
        ' btnConfig is disabled for text nodes only; for every other node, including the root, it
        ' opens the mass text editor for the whole report.
        If TypeOf Me.tvReport.SelectedNode.Tag Is Integer Then
            btnConfig.Enabled = False
        Else
            btnConfig.Enabled = True
        End If
    End Sub
    'Context menu event handlers
    Private Sub tvReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvReport.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim point As New Point(e.X, e.Y)
            Dim tvNode As TreeNode = tvReport.GetNodeAt(point)
            If tvNode Is Nothing Then
                Exit Sub
            End If
            ' Select this node if the right click was not over the current selected node.
            tvReport.SelectedNode = tvNode
            ' Changing SelectedNode above raises AfterSelect, so the button state also follows the
            ' right-clicked node.
            Dim tag As Object = tvNode.Tag
            Dim showPopup As Boolean = True
            ' The New item is hidden again on every right click, so only the edit item is offered.
            miNewSubItem.Enabled = True
            miNewSubItem.Visible = False
            miEdit.Enabled = True
            miEdit.Visible = True
            ' The Tag checks come before the root check; the root's Tag is Nothing, so it fails
            ' them and reaches the root branch, where the menu still shows with Edit hidden. Any
            ' other node type gets no menu.
            If TypeOf (tag) Is ReportSection Then
                miEdit.Text = "Edit Report Section"
            ElseIf TypeOf (tag) Is ReportSubSection Then
                miEdit.Text = "Edit Report Sub Section"
            ElseIf tvNode Is rootNode Then
                miEdit.Visible = False
            ElseIf TypeOf (tag) Is Integer Then
                miEdit.Text = "Edit Text"
                miNewSubItem.Enabled = False
            Else
                showPopup = False
            End If
            ' Display the shortcut menu if the user right clicked on something
            ' we support.
            If showPopup Then
                ' The click point is in tree client coordinates; converting it through screen
                ' coordinates to the form's client area places the menu, shown relative to Me,
                ' under the cursor.
                Dim p As Point = tvReport.PointToScreen(point)
                Dim q As Point = Me.PointToClient(p)
                ContextMenu1.Show(Me, q)
            End If

        End If
    End Sub
    Private Sub mnuItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEdit.Click

        ShowEditWindow()
    End Sub
    Private Sub miNewSubItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNewSubItem.Click

    End Sub

#End Region
    ''' <summary>
    ''' The sub section edit form is identified by the report, section and sub section ids together.
    ''' </summary>
    Private Sub CallSubSectionEdit(ByVal rptSubSection As ReportSubSection)
        Dim editForm As New frmReportSubSectionsEdit(_rptId, rptSubSection.SectionId, rptSubSection.SubSectId)
        CenterMdiWindow(editForm)
        editForm.Show()
    End Sub
    Private Sub CallReportSectionEdit(ByVal rptSection As ReportSection)
        Dim editForm As New frmReportSectionsEdit(_rptId, rptSection.SectId)
        CenterMdiWindow(editForm)
        editForm.Show()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ShowEditWindow()
    End Sub


    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        HandleUpDown(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        HandleUpDown(1)
    End Sub
    ''' <summary>
    ''' increment is -1 for Up and 1 for Down; the button states set in AfterSelect ensure that a
    ''' neighbour at index + increment exists.
    ''' </summary>
    Private Sub HandleUpDown(ByVal increment As Integer)
        Dim node As TreeNode = Me.tvReport.SelectedNode
        If node Is Nothing Then
            Exit Sub
        End If
        Dim parentNode As TreeNode = node.Parent
        Dim index As Integer = node.Index
        ' Only section and subsection nodes get their sequence numbers written; a text node is
        ' moved in the tree alone. The tree is not changed when a sequence number write fails.
        _swapOk = True
        If TypeOf (node.Tag) Is ReportSection Then
            SwapSection(parentNode, index, increment)
        ElseIf TypeOf (node.Tag) Is ReportSubSection Then
            SwapSubSection(parentNode, index, increment)
        End If
        If Not _swapOk Then
            MessageBox.Show(Me, "The new order could not be saved.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Remove followed by Insert at index + increment performs the swap: with A, B, C and A
        ' moving down, removal leaves B, C and inserting at 1 gives B, A, C; moving C up inserts
        ' at 1 into A, B, giving A, C, B.
        node.Remove()
        parentNode.Nodes.Insert(index + increment, node)
        ' Keeps the moved node selected so repeated clicks keep moving the same node.
        tvReport.SelectedNode = node
    End Sub
    ''' <summary>
    ''' Exchanges the stored sequence numbers of the sub section at index and its neighbour at index
    ''' + increment. If either Tag is not a ReportSubSection, it returns without writing and leaves
    ''' _swapOk True.
    ''' </summary>
    Private Sub SwapSubSection(ByVal parentNode As TreeNode, ByVal index As Integer, ByVal increment As Integer)
        Dim rptSect As ReportSubSection
        If TypeOf (parentNode.Nodes(index).Tag) Is ReportSubSection Then
            rptSect = CType(parentNode.Nodes(index).Tag, ReportSubSection)
        Else
            Exit Sub
        End If
        Dim nextSeqNo As Integer = rptSect.SeqNo
        Dim rptSectNext As ReportSubSection
        If TypeOf (parentNode.Nodes(index + increment).Tag) Is ReportSubSection Then
            rptSectNext = CType(parentNode.Nodes(index + increment).Tag, ReportSubSection)
        Else
            Exit Sub
        End If
        Dim prevSeqNo As Integer = rptSectNext.SeqNo
        ' The neighbour is written first: with the current seq 3 and the neighbour seq 5, the
        ' neighbour gets 3, then the current one gets 5.
        If Not rptSectNext.UpdateSeqNo(_rptId, nextSeqNo) Then
            _swapOk = False
            Exit Sub
        End If
        ' If the second write fails, the neighbour is written back to its old number (5 in the
        ' example) and _swapOk is cleared, so HandleUpDown leaves the tree as it was.
        If Not rptSect.UpdateSeqNo(_rptId, prevSeqNo) Then
            rptSectNext.UpdateSeqNo(_rptId, prevSeqNo)
            _swapOk = False
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Same exchange as SwapSubSection, applied to two ReportSection siblings under the root, with
    ''' the same write order and write-back on failure.
    ''' </summary>
    Private Sub SwapSection(ByVal parentNode As TreeNode, ByVal index As Integer, ByVal increment As Integer)
        Dim rptSect As ReportSection
        If TypeOf (parentNode.Nodes(index).Tag) Is ReportSection Then
            rptSect = CType(parentNode.Nodes(index).Tag, ReportSection)
        Else
            Exit Sub
        End If
        Dim nextSeqNo As Integer = rptSect.SeqNo
        Dim rptSectNext As ReportSection
        If TypeOf (parentNode.Nodes(index + increment).Tag) Is ReportSection Then
            rptSectNext = CType(parentNode.Nodes(index + increment).Tag, ReportSection)
        Else
            Exit Sub
        End If
        Dim prevSeqNo As Integer = rptSectNext.SeqNo
        If Not rptSectNext.UpdateSeqNo(_rptId, nextSeqNo) Then
            _swapOk = False
            Exit Sub
        End If
        If Not rptSect.UpdateSeqNo(_rptId, prevSeqNo) Then
            rptSectNext.UpdateSeqNo(_rptId, prevSeqNo)
            _swapOk = False
            Exit Sub
        End If


    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Opens the mass text editor for the whole report, whatever node is selected.
        Dim form As New frmEditMassText(Me._rptId)
        CenterMdiWindow(form)
        form.Show()
    End Sub
End Class
