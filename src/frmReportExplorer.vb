' Shows one report as a tree for browsing and editing: the root carries the report name, its
' children are the report's sections, each section holds its sub-sections, and each sub-section
' holds the custom text entries of its label. Section nodes are read from the database when the
' form is activated, and the deeper levels are filled in one pass the first time a node is
' selected; the isLoaded flag decides which of the two runs. Each node's Tag carries what the
' other handlers dispatch on: a ReportSection, a ReportSubSection or the custom text id read by
' the label query, while the root has no Tag. The edit, context menu and up/down handlers read the
' selected node's Tag to open the matching editor form, or to swap stored sequence numbers and
' move the node among its siblings. All queries run on the shared connection gDBConnection1.
Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swWindowControls
Imports System.Data.SqlClient
Imports Melralin.Solutions.DbHelper
Imports System.windows.forms

Public Class frmReportExplorer
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Report whose tree is shown; passed to the section and sub-section queries, to the sequence
    ''' updates and to each editor form opened from here.
    ''' </summary>
    Private _rptId As Integer
    Private _reportName As String
    ''' <summary>
    ''' Top node of the tree, rebuilt by each LoadSections run; its direct children are the section
    ''' nodes that PopulateAll walks.
    ''' </summary>
    Private rootNode As TreeNode
    ''' <summary>
    ''' False until the first selection has loaded sub-sections and label texts; once true, later
    ''' activations skip LoadSections and keep the existing tree.
    ''' </summary>
    Private isLoaded As Boolean

    ''' <summary>
    ''' Stores the id and display name only; no data is read until the form is activated.
    ''' </summary>
    Public Sub New(ByVal psReportId As Integer, ByVal psReportName As String)

        MyBase.New()
        InitializeComponent()
        _reportName = psReportName
        _rptId = psReportId

    End Sub

    Private Sub frmReportExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Appends the report name, after a space, to whatever text the label already holds.
        lblReportName.Text &= (" " & Me._reportName)
    End Sub

    Private Sub frmRptExplorer_Activated(ByVal sender as object, ByVal e as system.eventargs) Handles MyBase.Activated
        ' Runs on every activation, so the section level is rebuilt each time until isLoaded turns
        ' true.
        loadSections(_rptId)
    End Sub
 
    Private Sub LoadSections(ByVal reportId As Integer)
        If isLoaded = True Then
            Return
        End If

        Dim sqlString As String
        ' Load sections data.
        sqlString = "select sect_id, sect_desc, seq_no  from report_section where rpt_id = @rpt_id ORDER BY seq_no"
        ' Clearing first keeps repeated activations from stacking duplicate trees; the new root
        ' takes the report name as its text.
        tvReport.Nodes.Clear()
        rootNode = tvReport.Nodes.Add(_reportName)

        Dim sqlCMDSect As SqlCommand
        Dim sqlDRCMDSect As SqlDataReader
        Try
            sqlCMDSect = New SqlCommand(sqlString, gDBConnection1)
            sqlCMDSect.Parameters.AddWithValue("@rpt_id", reportId)
            sqlDRCMDSect = sqlCMDSect.ExecuteReader()
            While sqlDRCMDSect.Read()
                ' A row whose values can't be assigned is logged and skipped, so one bad row
                ' doesn't stop the rest; its node is only added after all three fields are set.
                Try
                    Dim rptSect As ReportSection = New ReportSection
                    Dim tvSect As TreeNode
                    rptSect.SectId = sqlDRCMDSect("sect_id")
                    rptSect.SectionDesc = sqlDRCMDSect("sect_desc")
                    rptSect.SeqNo = sqlDRCMDSect("seq_no")
                    With rootNode
                        tvSect = .Nodes.Add(rptSect.SectionDesc)
                        ' The Tag is what the edit, move and context-menu handlers dispatch on.
                        tvSect.Tag = rptSect
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            ' A failed query leaves a tree holding only the root node, whose text shows the error.
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
            rootNode.Text = _reportName & " - " & ex.Message
        Finally
            ' Either variable stays Nothing if the failure came before it was assigned, hence the
            ' checks.
            If Not sqlDRCMDSect Is Nothing Then sqlDRCMDSect.Close()
            If Not sqlCMDSect Is Nothing Then sqlCMDSect.Dispose()
        End Try
        ' isLoaded is held true while the root expands, so any selection raised during that call
        ' skips PopulateAll; it is then reset so the first real selection triggers the full load.
        isLoaded = True
        rootNode.Expand()
        isLoaded = False
    End Sub

    ''' <summary>
    ''' Replaces the children of a section node with its sub-sections from report_sub_section in
    ''' seq_no order, then loads each sub-section's label texts beneath it.
    ''' </summary>
    Private Sub loadSubSections(ByRef tvNode As TreeNode, ByVal rptId As Integer, ByVal sectId As Integer)
        Dim tvSubSect As TreeNode
        'clear all leaves
        tvNode.Nodes.Clear()

        ' Load sub sections data.
        Dim sqlString As String
        sqlString = "select sub_sect_id, sub_sect_desc, label_id, seq_no"
        sqlString &= " from report_sub_section"
        sqlString &= " where rpt_id = @rpt_id"
        sqlString &= " And sect_id = @sect_id"
        sqlString &= " ORDER BY seq_no "

        Dim sqlCMDSubSect As SqlCommand
        Dim sqlDRCMDSubSect As SqlDataReader
        Try
            sqlCMDSubSect = New SqlCommand(sqlString, gDBConnection1)
            sqlCMDSubSect.Parameters.AddWithValue("@rpt_id", rptId)
            sqlCMDSubSect.Parameters.AddWithValue("@sect_id", sectId)
            sqlDRCMDSubSect = sqlCMDSubSect.ExecuteReader()
            While sqlDRCMDSubSect.Read()
                Try
                    ' The sub-section keeps the section id it was loaded for, which the editor
                    ' forms later read back as SectionId.
                    Dim rptSubSect As ReportSubSection = New ReportSubSection(sectId)
                    rptSubSect.Description = sqlDRCMDSubSect("sub_sect_desc")
                    rptSubSect.SubSectId = sqlDRCMDSubSect("sub_sect_id")
                    rptSubSect.LabelId = sqlDRCMDSubSect("label_id")
                    rptSubSect.SeqNo = sqlDRCMDSubSect("seq_no")
                    With tvNode
                        tvSubSect = .Nodes.Add(rptSubSect.Description)
                        tvSubSect.Tag = rptSubSect
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            ' On a failed query the section is left with no children and only a debug message;
            ' unlike LoadSections, nothing is shown in the tree.
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
        Finally
            If Not sqlDRCMDSubSect Is Nothing Then sqlDRCMDSubSect.Close()
            If Not sqlCMDSubSect Is Nothing Then sqlCMDSubSect.Dispose()
        End Try

        Dim rptSubSection As ReportSubSection
        ' Runs after the reader above is closed; the label query opens a second reader on the same
        ' connection, which SqlClient refuses while another is open unless MARS is enabled. Nodes
        ' without a ReportSubSection tag are skipped.
        For Each tvSubSect In tvNode.Nodes
            'get data form the treeview for the subsection node
            rptSubSection = tvSubSect.Tag
            If Not rptSubSection Is Nothing Then
                loadLabelText(tvSubSect, rptSubSection.LabelId)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Loads sub-sections and label texts for every section under the root, one query per section
    ''' plus one per sub-section; called from AfterSelect while isLoaded is false.
    ''' </summary>
    Private Sub PopulateAll()
        For Each tn As TreeNode In rootNode.Nodes
            Dim rptSect As ReportSection
            rptSect = tn.Tag
            If Not rptSect Is Nothing Then
                loadSubSections(tn, _rptId, rptSect.SectId)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces a sub-section node's children with the custom text rows of its label, one node per
    ''' row.
    ''' </summary>
    Private Sub loadLabelText(ByRef tvNode As TreeNode, ByVal label_id As Integer)
        'clear all leaves
        tvNode.Nodes.Clear()
        Dim tvLabel As TreeNode
        Dim sqlString As String
        sqlString = "select custom_txt_id, label_code from report_custom_label where label_id = @label_id"

        Dim sqlCMDLabel As SqlCommand
        Dim sqlDRCMDlabel As SqlDataReader
        Try
            sqlCMDLabel = New SqlCommand(sqlString, gDBConnection1)
            sqlCMDLabel.Parameters.AddWithValue("@label_id", label_id)
            sqlDRCMDlabel = sqlCMDLabel.ExecuteReader()
            While sqlDRCMDlabel.Read()
                Try
                    With tvNode
                        ' Text is V, the id, a dash, the label code and Text: custom_txt_id 12
                        ' with label_code HDR gives V12 - HDR Text.
                        tvLabel = .Nodes.Add(("V" & sqlDRCMDlabel("custom_txt_id").ToString & " - ") _
                        + sqlDRCMDlabel("label_code") + " Text")
                        ' The raw id becomes the Tag; the handlers treat an Integer tag as a
                        ' label-text node.
                        tvLabel.Tag = sqlDRCMDlabel("custom_txt_id")
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
        Finally
            If Not sqlDRCMDlabel Is Nothing Then sqlDRCMDlabel.Close()
            If Not sqlCMDLabel Is Nothing Then sqlCMDLabel.Dispose()
        End Try

    End Sub

    Private Sub tvReport_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvReport.DoubleClick

    End Sub

    ''' <summary>
    ''' Opens the configuration form that fits the selected node: the sub-sections list for a
    ''' section, or the text configuration form for a sub-section or a label text.
    ''' </summary>
    Private Sub ShowConfigWindow()
        Dim tvNode As TreeNode
        tvNode = tvReport.SelectedNode
        Dim objectTag As Object
        objectTag = tvNode.Tag

        If TypeOf (objectTag) Is ReportSection Then
            Dim rptSection As ReportSection
            rptSection = CType(objectTag, ReportSection)
            Dim frmSub As Form = New frmReportSubSectionsList(_rptId, rptSection.SectId, _reportName, rptSection.SectionDesc)
            CenterMdiWindow(frmSub)
            frmSub.Show()
        ElseIf TypeOf (objectTag) Is ReportSubSection Then
            Dim rptSub As ReportSubSection
            rptSub = CType(objectTag, ReportSubSection)
            Dim treeSectionName As String
            ' The section name is taken from the parent node's text, not from a ReportSection
            ' object.
            treeSectionName = tvNode.Parent.Text
            Dim frmConfig As Form
            ' Passes -1 where the label-text branch passes the selected custom text id.
            frmConfig = New frmReportTextConfiguration(_rptId, rptSub.SectionId, rptSub.SubSectId, _reportName, _
                                treeSectionName, rptSub.Description, rptSub.LabelId, -1)
            CenterMdiWindow(frmConfig)
            frmConfig.Show()
        ElseIf TypeOf (objectTag) Is Integer Then
            Dim CustomTxtID As Integer = CType(objectTag, Integer)
            ' A label-text node sits two levels below the sections, so its parent supplies the
            ' sub-section and its grandparent the section name.
            If tvNode.Parent Is Nothing Then
                Exit Sub
            End If
            Dim rptSub As ReportSubSection = tvNode.Parent.Tag
            If rptSub Is Nothing Then
                Exit Sub
            End If
            Dim treeSectionName As String = tvNode.Parent.Parent.Text
            Dim frmConfig As Form
            frmConfig = New frmReportTextConfiguration(_rptId, rptSub.SectionId, rptSub.SubSectId, _reportName, _
                                            treeSectionName, rptSub.Description, rptSub.LabelId, CustomTxtID)
            CenterMdiWindow(frmConfig)
            frmConfig.Show()
        End If


    End Sub

    ''' <summary>
    ''' Same dispatch as ShowConfigWindow, but sections and sub-sections open their edit forms; a
    ''' label-text node still opens the text configuration form with its id. The root, with no Tag,
    ''' matches no branch and nothing opens.
    ''' </summary>
    Private Sub ShowEditWindow()
        Dim tvNode As TreeNode
        tvNode = tvReport.SelectedNode
        If tvNode Is Nothing Then Exit Sub
        Dim objectTag As Object
        objectTag = tvNode.Tag

        If TypeOf (objectTag) Is ReportSection Then
            Dim rptSection As ReportSection
            rptSection = CType(objectTag, ReportSection)
            CallReportSectionEdit(rptSection)
        ElseIf TypeOf (objectTag) Is ReportSubSection Then
            Dim rptSubSect As ReportSubSection = CType(objectTag, ReportSubSection)
            CallSubSectionEdit(rptSubSect)
        ElseIf TypeOf (objectTag) Is Integer Then
            Dim CustomTxtID As Integer = CType(objectTag, Integer)
            If tvNode.Parent Is Nothing Then
                Exit Sub
            End If
            Dim rptSub As ReportSubSection = tvNode.Parent.Tag
            If rptSub Is Nothing Then
                Exit Sub
            End If
            Dim treeSectionName As String = tvNode.Parent.Parent.Text
            Dim frmConfig As Form
            frmConfig = New frmReportTextConfiguration(_rptId, rptSub.SectionId, rptSub.SubSectId, _reportName, _
                                            treeSectionName, rptSub.Description, rptSub.LabelId, CustomTxtID)
            CenterMdiWindow(frmConfig)
            frmConfig.Show()
        End If
    End Sub

    ''' <summary>
    ''' Does the deferred full load on the first selection, then sets the buttons: Up and Down are
    ''' enabled only when the node has a sibling in that direction, and Config is disabled on
    ''' label-text nodes.
    ''' </summary>
    Private Sub tvReport_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvReport.AfterSelect
        Dim tvNode As TreeNode = tvReport.SelectedNode
        If isLoaded = False Then
            Dim oldCursor As Cursor = Me.Cursor
            ' The wait cursor covers the many queries PopulateAll runs.
            Me.Cursor = Cursors.WaitCursor
            PopulateAll()
            isLoaded = True
            Me.Cursor = oldCursor
        End If
        ' PopulateAll clears and refills every section's children, so the selection captured above
        ' is applied again afterwards.
        tvReport.SelectedNode = tvNode
        If tvNode.PrevNode Is Nothing Then
            Me.btnUp.Enabled = False
        Else
            Me.btnUp.Enabled = True
        End If
        If tvNode.NextNode Is Nothing Then
            Me.btnDown.Enabled = False
        Else
            Me.btnDown.Enabled = True
        End If
        If TypeOf (tvReport.SelectedNode.Tag) Is Integer Then
            Me.btnConfig.Enabled = False
        Else
            Me.btnConfig.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' A right-click selects the node under the pointer and shapes the context menu by its Tag
    ''' before showing it.
    ''' </summary>
    Private Sub tvReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvReport.MouseUp
        Dim tvNode As TreeNode
        Dim availableForShowContext As Boolean
        Dim objectTag As Object
        Dim drawPoint As Point
        If e.Button = MouseButtons.Right Then
            drawPoint = New Point(e.X, e.Y)
            tvNode = tvReport.GetNodeAt(drawPoint)
            If tvNode Is Nothing Then
                Exit Sub
            End If
            tvReport.SelectedNode = tvNode
            objectTag = tvNode.Tag
            availableForShowContext = True
            ' Defaults for each right-click; the branches below change only what differs. The
            ' new-item entry is hidden on every right-click, since nothing here sets it visible
            ' again.
            miNewSubItem.Enabled = True
            miNewSubItem.Visible = False
            miEdit.Enabled = True
            miEdit.Visible = True
            If TypeOf (objectTag) Is ReportSection Then
                miEdit.Text = "Edit Report Section"
            ElseIf TypeOf (objectTag) Is ReportSubSection Then
                miEdit.Text = "Edit Report Sub Section"
            ElseIf tvNode Is rootNode Then
                miEdit.Visible = False
            ElseIf TypeOf (objectTag) Is Integer Then
                miEdit.Text = "Edit Text"
                miNewSubItem.Enabled = False
            Else
                ' Any other node gets no menu.
                availableForShowContext = False
            End If
            If availableForShowContext = True Then
                Dim screenpoint As Point
                ' GetNodeAt works in tree coordinates while the menu is placed relative to the
                ' form, so the point is converted through screen coordinates.
                screenpoint = tvReport.PointToScreen(drawPoint)
                Dim clientpoint As Point
                clientpoint = Me.PointToClient(screenpoint)
                ContextMenu1.Show(Me, clientpoint)
            End If

        End If
    End Sub

    Private Sub mnuItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEdit.Click

        ShowEditWindow()

    End Sub
    Private Sub miNewSubItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miNewSubItem.Click

    End Sub
    Private Sub CallSubSectionEdit(ByVal rptSubSection As ReportSubSection)
        Dim frmEdit As Form
        frmEdit = New frmReportSubSectionsEdit(Me._rptId, rptSubSection.SectionId, rptSubSection.SubSectId)
        CenterMdiWindow(frmEdit)
        frmEdit.Show()
    End Sub
    Private Sub CallReportSectionEdit(ByVal rptSection As ReportSection)
        Dim frmEdit As Form
        frmEdit = New frmReportSectionsEdit(Me._rptId, rptSection.SectId)
        CenterMdiWindow(frmEdit)
        frmEdit.Show()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ShowEditWindow()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        HandleUpDown(-1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        HandleUpDown(1)
    End Sub

    ''' <summary>
    ''' increment is -1 for Up and +1 for Down. Only section and sub-section nodes get their stored
    ''' seq_no swapped, and the node is moved in the tree only when that swap succeeds.
    ''' </summary>
    Private Sub HandleUpDown(ByVal increment As Integer)
        Dim tvNode As TreeNode
        tvNode = tvReport.SelectedNode
        If tvNode Is Nothing Then
            Exit Sub
        End If
        Dim parentNode As TreeNode = tvNode.Parent
        ' The index is taken before the node is removed. Inserting at index + increment then moves
        ' it one place: from 2, Up inserts at 1, ahead of its old neighbour; Down inserts at 3,
        ' which after the removal is just past the neighbour that shifted to 2.
        Dim index As Integer = tvNode.Index
        Dim swapped As Boolean = False
        ' The root and label-text nodes match neither type, so swapped stays false and nothing
        ' moves.
        If TypeOf (tvNode.Tag) Is ReportSection Then
            ' The swap reads the sibling at index + increment, which exists only because
            ' AfterSelect disables Up on a first child and Down on a last one.
            swapped = SwapSection(parentNode, index, increment)
        ElseIf TypeOf (tvNode.Tag) Is ReportSubSection Then
            swapped = SwapSubSection(parentNode, index, increment)
        End If
        If Not swapped Then
            Exit Sub
        End If

        tvNode.Remove()
        parentNode.Nodes.Insert(index + increment, tvNode)
        tvReport.SelectedNode = tvNode


    End Sub

    'Swap the SeqNo of 2 sections, the one @ index and index+increment
    Private Function SwapSubSection(ByVal parentNode As TreeNode, ByVal index As Integer, ByVal increment As Integer) As Boolean
        Dim newSub, secondSub As ReportSubSection
        Dim newSeqNo, secondSeqNo As Integer
        ' Both nodes must carry ReportSubSection tags; Exit Function returns the default False.
        If TypeOf (parentNode.Nodes(index).Tag) Is ReportSubSection Then
            newsub = CType(parentNode.Nodes(index).Tag, ReportSubSection)
            newSeqNo = newsub.SeqNo
        Else
            Exit Function
        End If
        If TypeOf (parentNode.Nodes(index + increment).Tag) Is ReportSubSection Then
            secondSub = CType(parentNode.Nodes(index + increment).Tag, ReportSubSection)
            secondSeqNo = secondSub.SeqNo
        Else
            Exit Function
        End If

        ' The neighbour is written first; if the selected one then fails, the neighbour is set
        ' back to its own number. With seq_no 10 selected and 20 below, the neighbour becomes 10,
        ' then the selected becomes 20; a failure on the second write resets the neighbour to 20.
        If secondSub.UpdateSeqNo(_rptId, newSeqNo) = False Then
            Exit Function
        End If
        If newsub.UpdateSeqNo(_rptId, secondSeqNo) = False Then
            ' The result of this restoring call is not checked.
            secondSub.UpdateSeqNo(_rptId, secondSeqNo)
            Exit Function
        End If
        Return True

    End Function

    ''' <summary>
    ''' Same two-step swap and restore as SwapSubSection, for two section nodes.
    ''' </summary>
    Private Function SwapSection(ByVal parentNode As TreeNode, ByVal index As Integer, ByVal increment As Integer) As Boolean
        Dim newSect, secondSect As ReportSection
        Dim newSeqNo, secondSeqNo As Integer
        If TypeOf (parentNode.Nodes(index).Tag) Is ReportSection Then
            newSect = CType(parentNode.Nodes(index).Tag, ReportSection)
            newSeqNo = newSect.SeqNo
        Else
            Exit Function
        End If
        If TypeOf (parentNode.Nodes(index + increment).Tag) Is ReportSection Then
            secondSect = CType(parentNode.Nodes(index + increment).Tag, ReportSection)
            secondSeqNo = secondSect.SeqNo
        Else
            Exit Function
        End If

        If secondSect.UpdateSeqNo(_rptId, newSeqNo) = False Then
            Exit Function
        End If
        If newSect.UpdateSeqNo(_rptId, secondSeqNo) = False Then
            secondSect.UpdateSeqNo(_rptId, secondSeqNo)
            Exit Function
        End If
        Return True

    End Function

    ''' <summary>
    ''' Opens the mass text editor for the whole report, whatever node is selected.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click

        Dim frmConfig As Form
        frmConfig = New frmEditMassText(Me._rptId)
        CenterMdiWindow(frmConfig)
        frmConfig.Show()

    End Sub
End Class
