' Lists the sub-sections of one report section in sequence order and lets the user reorder them,
' edit one, or open its text configuration. The constructor stores the report and section ids and
' names, and every activation of the form reloads the list from report_sub_section. The list
' columns are a fixed layout: the description, seq_no, Yes/No for print_heading, label_id and
' sub_sect_id. The edit, config and move handlers all read the selected row by those column
' positions. Moves swap seq_no values between two rows with updateRecord and then reload the list.
Imports melralin.solutions.globals.swglobals

Partial Public Class frmReportSubSectionsList

    ' Variable Declaration
    Private _rptId As Integer
    Private _rptName As String
    Private _sectId As Integer
    Private _sectName As String
    Private _subSectId As Integer
    Private _subSectName As String
    Private _labelId As Integer
    'objects
    Private mainClass As main_class

    ''' <summary>
    ''' Only stores the ids and names; no data is read until the form is activated.
    ''' </summary>
    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal rptName As String, ByVal sectName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _rptId = rptId
        _sectId = sectId
        _rptName = rptName
        _sectName = sectName
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clears the shared SectionStatus before closing.
        SectionStatus = Nothing
        Me.Close()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            Dim item As ListViewItem = Nothing
            ' Only the first selected row is used, and the sub-section id comes from the fifth
            ' column.
            If lvSubRepSec.SelectedItems.Count > 0 Then item = lvSubRepSec.SelectedItems(0)
            If item Is Nothing Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, vbInformation)
                lvSubRepSec.Focus()
            Else
                Dim subSecId As Integer = item.SubItems(4).Text
                Dim frmSubSectionEdit As New frmReportSubSectionsEdit(_rptId, _sectId, subSecId)
                ' The edit form opens modelessly, and this list refreshes itself the next time the
                ' form is activated.
                CenterMdiWindow(frmSubSectionEdit)
                frmSubSectionEdit.Show()
            End If
        Catch ex As Exception
            Debug.WriteLine("Error occured during showing form " + ex.Message)
        End Try
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        Try
            If Not assignValues() Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, vbInformation)
                lvSubRepSec.Focus()
            Else
                ' The label id and the sub-section values come from assignValues, and -1 is passed
                ' as the last argument.
                Dim FrmreportsubConfig As New frmReportTextConfiguration(_rptId, _sectId, _subSectId, _rptName, _sectName, _subSectName, _labelId, -1)
                CenterMdiWindow(FrmreportsubConfig)
                FrmreportsubConfig.Show()
            End If
        Catch ex As Exception
            Debug.WriteLine("Error occured during showing form " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected row into the sub-section fields and SubSectionStatus, and returns False
    ''' when nothing is selected.
    ''' </summary>
    Private Function assignValues() As Boolean
        Dim b As Boolean = True
        ' Resetting the name to Nothing lets an empty selection fail the check below, because the
        ' loop then never runs.
        _subSectName = Nothing
        ' With several rows selected, the last one wins.
        For Each i As ListViewItem In lvSubRepSec.SelectedItems
            _subSectName = i.Text.Trim()
            _labelId = i.SubItems(3).Text
            _subSectId = i.SubItems(4).Text

            ' Text other than Yes or No leaves SubSectionStatus at its previous value.
            If i.SubItems(2).Text.Trim = "Yes" Then
                SubSectionStatus = "Y"
            ElseIf i.SubItems(2).Text.Trim = "No" Then
                SubSectionStatus = "N"
            End If
        Next
        If IsNothing(_subSectName) Or IsNothing(_labelId) Or IsNothing(_subSectId) Or IsNothing(SubSectionStatus) Then
            b = False
        Else
        End If
        Return b
    End Function

    ''' <summary>
    ''' Rebuilds the list for the given report and section in seq_no order, filling the five columns
    ''' that the other handlers index into.
    ''' </summary>
    Private Sub loadValues(ByVal report_id As Integer, ByVal section_id As Integer)
        lvSubRepSec.Items.Clear()
        Dim objCmd As SqlClient.SqlCommand
        Dim objDataReader As SqlClient.SqlDataReader
        Dim objItem As ListViewItem
        Dim sqlstr As String = "select *from report_sub_section where rpt_id = @rpt_id AND sect_id = @sect_id ORDER BY seq_no"
        Try
            objCmd = New SqlClient.SqlCommand(sqlstr, gDBConnection1)
            objCmd.Parameters.AddWithValue("@rpt_id", report_id)
            objCmd.Parameters.AddWithValue("@sect_id", section_id)
            objDataReader = objCmd.ExecuteReader
            While objDataReader.Read = True
                ' A row that fails while it is being added is only logged, and the remaining rows
                ' still load.
                Try
                    With lvSubRepSec
                        objItem = .Items.Add(objDataReader("sub_sect_desc"))
                        objItem.SubItems.Add(objDataReader("seq_no"))
                        ' Y and N show as Yes and No; any other value adds an empty sub-item.
                        If objDataReader("print_heading").ToString() = "Y" Then
                            objItem.SubItems.Add("Yes")
                        ElseIf objDataReader("print_heading").ToString() = "N" Then
                            objItem.SubItems.Add("No")
                        Else
                            objItem.SubItems.Add("")
                        End If
                        objItem.SubItems.Add(objDataReader("label_id"))
                        objItem.SubItems.Add(objDataReader("sub_sect_id"))
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " + ex.Message)
                End Try
            End While
            Exit Sub
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " + ex.Message)
            Exit Sub
        Finally
            ' The reader is closed here so the shared connection can run the next command.
            If objDataReader IsNot Nothing Then objDataReader.Close()
            objCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so changes made in the edit or config forms show up when focus
    ''' returns here.
    ''' </summary>
    Private Sub frmReportSubSectionsList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        formLoad()
    End Sub

    Private Sub formLoad()
        ' On bad parameters only a message is shown and the list stays empty.
        If IsNothing(_rptId) Or IsNothing(_rptName) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, vbInformation)
        Else
            txtReportName.Text = _rptName
            txtSectionName.Text = _sectName
            mainClass = New main_class
            mainClass.Enable_Disable_TextBox(Me, False)
            mainClass = Nothing
            ' The list loads only after the name boxes are filled and
            ' main_class.Enable_Disable_TextBox has been called on the form with False.
            loadValues(_rptId, _sectId)
            lvSubRepSec.Enabled = True
            lvSubRepSec.Focus().ToString()
        End If
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        'to load the selected item and its index
        Dim i As ListViewItem
        Dim seqNo, seq As Integer
        Dim subSecId As Integer
        ' After the loop, i still holds the last selected item, which is used below.
        For Each i In lvSubRepSec.SelectedItems
            seqNo = i.SubItems(1).Text
            subSecId = i.SubItems(4).Text
        Next
        ' With no selection seqNo stays 0, so a row whose seq_no is 0 also gets this message.
        If seqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveUp ..!!", Me.Text, vbInformation)
        Else
            mainClass = New main_class
            ' The neighbour's list position is the selected item's position from getIndex minus
            ' one; -1 means the item is already at the top.
            seq = mainClass.getIndex(i.Text, lvSubRepSec, Me) - 1
            mainClass = Nothing
            If seq = -1 Then
                MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, vbInformation)
                Exit Sub
            End If
            i = lvSubRepSec.Items.Item(seq)
            Dim seqNo2, subSecId2 As Integer
            seqNo2 = i.SubItems(1).Text
            subSecId2 = i.SubItems(4).Text


            ' This swaps the two sequence numbers. For example, if the selected id 12 has seq 3
            ' and the row above, id 7, has seq 2, then 12 gets 2 and 7 gets 3. If the second
            ' update fails, 12 is set back to 3. If the first update fails, nothing else runs.
            If updateRecord(seqNo2, subSecId) AndAlso Not updateRecord(seqNo, subSecId2) Then updateRecord(seqNo, subSecId)

            ' Reloading re-sorts the list by the new seq_no values.
            loadValues(_rptId, _sectId)
        End If
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim i As ListViewItem
        Dim seqNo, seq As Integer
        Dim subSecId As Integer
        For Each i In lvSubRepSec.SelectedItems
            seqNo = i.SubItems(1).Text
            subSecId = i.SubItems(4).Text
        Next
        If seqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveDown ..!!", Me.Text, vbInformation)
        Else
            mainClass = New main_class
            ' The neighbour is the row after the selected one. If the selection is the last row,
            ' this passes the item count and is rejected below.
            seq = mainClass.getIndex(i.Text, lvSubRepSec, Me) + 1
            mainClass = Nothing
            If seq > lvSubRepSec.Items.Count - 1 Then
                MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, vbInformation)
                Exit Sub
            End If

            i = lvSubRepSec.Items.Item(seq)
            Dim seqNo2, subSecId2 As Integer
            seqNo2 = i.SubItems(1).Text
            subSecId2 = i.SubItems(4).Text

            ' Uses the same swap and rollback as the move-up handler, with the row below as the
            ' partner.
            If updateRecord(seqNo2, subSecId) AndAlso Not updateRecord(seqNo, subSecId2) Then updateRecord(seqNo, subSecId)
            loadValues(_rptId, _sectId)
        End If
    End Sub

    ''' <summary>
    ''' Sets seq_no for one sub-section, limited to the current report and section, and returns
    ''' False after showing the error when the update throws.
    ''' </summary>
    Private Function updateRecord(ByVal seqNo As Integer, ByVal subSectId As Integer) As Boolean
        Dim objCmd As SqlClient.SqlCommand
        Dim sqlstr As String
        Try
            Try
                sqlstr = "update report_sub_section set seq_no = @seq_no Where sub_sect_id = @sub_sect_id AND sect_id = @sect_id AND rpt_id = @rpt_id"
                objCmd = New SqlClient.SqlCommand(sqlstr, gDBConnection1)
                objCmd.Parameters.AddWithValue("@seq_no", seqNo)
                objCmd.Parameters.AddWithValue("@sub_sect_id", subSectId)
                objCmd.Parameters.AddWithValue("@sect_id", _sectId)
                objCmd.Parameters.AddWithValue("@rpt_id", _rptId)
                objCmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Debug.WriteLine("Error in updating the value " + ex.Message)
                MessageBox(Me.Handle, "Error in updating the value " + ex.Message, Me.Text, vbInformation)
                Return False
            End Try
        Finally
            ' The command is disposed on both the success and the failure path.
            objCmd.Dispose()
        End Try

    End Function

End Class
