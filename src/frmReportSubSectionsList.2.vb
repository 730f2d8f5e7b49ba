' Lists the sub-sections of one report section, read from report_sub_section in seq_no order, and
' lets the user open the edit or text-configuration form for a selected row or move a row up or
' down. The constructor stores the report and section ids and names, and every activation of the
' form reloads the list through formLoad and loadValues. The other methods read list columns by
' position: 0 is the description, 1 seq_no, 2 the Yes/No heading flag, 3 label_id and 4
' sub_sect_id. Moving a row swaps seq_no with its neighbour through two updateRecord calls and
' then reloads the list.
Imports melralin.Solutions.globals
Imports System.Data.SqlClient

Partial Public Class frmReportSubSectionsList
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal rptName As String, ByVal sectName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' These fields scope every query and update in the form to one report section, and
        ' formLoad shows the two names.
        _rptId = rptId
        _sectId = sectId
        _rptName = rptName
        _sectName = sectName

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SectionStatus = Nothing
        Me.Close()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        'This method is used to edit the section

        Dim objSectDetails As frmReportSubSectionsEdit
        Dim listItem As ListViewItem
        Dim intSectId As Integer
        Try
            If lvSubRepSec.SelectedItems.Count > 0 Then
                ' With several rows selected, only the first one is edited.
                listItem = lvSubRepSec.SelectedItems(0)
            End If
            If Not listItem Is Nothing Then
                With listItem
                    'assign the values 
                    intSectId = CInt(.SubItems(4).Text) 'subSectId
                End With
            Else
                ' With nothing selected, the edit form is never created.
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, 64)
                lvSubRepSec.Focus()
                Exit Sub
            End If

            'define new object of sub section entry form 
            objSectDetails = New frmReportSubSectionsEdit(_rptId, _sectId, intSectId)
            'show the form in edit mode 
            Call CenterMdiWindow(objSectDetails)
            ' Show is modeless, so the reload on Activated brings back changes once the user
            ' returns to this form.
            objSectDetails.Show()
        Catch exc As Exception
            Debug.WriteLine("Error occured during showing form " & exc.Message)
        End Try

    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        'This method is used to config the text details of the section
        Dim objTextConfig As frmReportTextConfiguration
        Try
            ' assignValues fills the sub-section fields that are passed to the configuration form
            ' just below.
            If Not assignValues() Then
                'message shuld be displayed here 
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, 64)
                lvSubRepSec.Focus()
                Exit Sub
            End If

            'define new object of text configuration window
            objTextConfig = New frmReportTextConfiguration(_rptId, _sectId, _subSectId, _rptName, _sectName, _subSectName, _labelId, -1)
            'show the selected sub section 
            Call CenterMdiWindow(objTextConfig)
            objTextConfig.Show()
        Catch exc As Exception
            Debug.WriteLine("Error occured during showing form " & exc.Message)
        End Try
    End Sub

    Private Function assignValues() As Boolean
        Dim returnVal As Boolean = True
        Dim listItem As ListViewItem

        If lvSubRepSec.SelectedItems.Count = 0 Then
            Return False
        End If
        ' Each selected row overwrites the fields, so with several rows selected the values of the
        ' last one remain.
        For Each listItem In lvSubRepSec.SelectedItems
            _subSectName = listItem.Text.Trim
            _labelId = CInt(listItem.SubItems(3).Text)
            _subSectId = CInt(listItem.SubItems(4).Text)

            ' Any text other than Yes or No leaves SubSectionStatus at its previous value.
            If listItem.SubItems(2).Text.Trim = "Yes" Then
                SubSectionStatus = "Y"
            ElseIf listItem.SubItems(2).Text.Trim = "No" Then
                SubSectionStatus = "N"
            End If
        Next
        If IsNothing(_subSectName) Or IsNothing(_labelId) Or IsNothing(_subSectId) Or IsNothing(SubSectionStatus) Then
            'if anyone of the parameter is not assigned then return false
            returnVal = False
        Else
            'return true
        End If
        Return returnVal
    End Function

    Private Sub loadValues(ByVal report_id As Integer, ByVal section_id As Integer)
        ' The list is cleared first so that each reload replaces the rows rather than adding to
        ' them.
        lvSubRepSec.Items.Clear()

        Dim sqlCmd As SqlCommand
        Dim listItem As ListViewItem
        Dim sqlReader As SqlDataReader
        Dim ssqlQuery As String

        ' The ORDER BY on seq_no is what makes a swap of seq_no values show as a move after the
        ' reload.
        ssqlQuery = "select *from report_sub_section where rpt_id = @rpt_id AND sect_id = @sect_id ORDER BY seq_no"

        Try
            sqlCmd = New SqlCommand(ssqlQuery, gDBConnection1)
            sqlCmd.Parameters.AddWithValue("@rpt_id", report_id)
            sqlCmd.Parameters.AddWithValue("@sect_id", section_id)
            sqlReader = sqlCmd.ExecuteReader

            Do While sqlReader.Read
                ' reads the row in the table
                Try
                    With lvSubRepSec
                        listItem = .Items.Add(sqlReader("sub_sect_desc"))
                        listItem.SubItems.Add(sqlReader("seq_no"))

                        ' The Yes/No text written here is what assignValues maps back to Y or N.
                        If sqlReader("print_heading") = "Y" Then
                            listItem.SubItems.Add("Yes")
                        ElseIf sqlReader("print_heading") = "N" Then
                            listItem.SubItems.Add("No")
                        End If

                        listItem.SubItems.Add(sqlReader("label_id"))
                        listItem.SubItems.Add(sqlReader("sub_sect_id"))
                    End With
                Catch exc As Exception
                    Debug.WriteLine("Error occured during value setting " & exc.Message)
                End Try
            Loop
        Catch exc As Exception
            Debug.WriteLine("Exception ..!!!! " & exc.Message)
        Finally
            ' The reader must be closed here because the shared connection gDBConnection1 is used
            ' again by later commands.
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If
            sqlCmd.Dispose()
        End Try
    End Sub

    Private Sub frmReportSubSectionsList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Reloading on each activation keeps the list current after changes made in the modeless
        ' child forms.
        formLoad()

    End Sub

    Private Sub formLoad()
        If IsNothing(_rptId) Or IsNothing(_rptName) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, 64)
        Else
            txtReportName.Text = _rptName
            txtSectionName.Text = _sectName
            mainClass = New main_class
            'disables all the text box controls 
            mainClass.enable_disable_textbox(Me, False)
            mainClass = Nothing
            ' Reload the rows of the section passed to the constructor.
            loadValues(_rptId, _sectId)
            lvSubRepSec.Enabled = True
            Dim i As Boolean = lvSubRepSec.Focus()
            Call i.ToString()
        End If
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        'This Procedure will change the sequence no of the added report section

        Dim listItem As ListViewItem
        Dim index, newSeqNo, oldSeqNo, newSubSecId, oldSubSecId As Integer

        For Each listItem In lvSubRepSec.SelectedItems
            ' With nothing selected the loop does not run and oldSeqNo stays 0, which the check
            ' below treats as no selection.
            oldSeqNo = CInt(listItem.SubItems(1).Text)    'sequence no of the selected item
            oldSubSecId = CInt(listItem.SubItems(4).Text)    'sub section Id
        Next

        If oldSeqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveUp ..!!", Me.Text, 64)
            Exit Sub
        End If
        mainClass = New main_class
        ' The row above the selection is taken as the index from getIndex minus one, and -1 is
        ' treated as having no row above.
        index = mainClass.getIndex(listItem.Text, lvSubRepSec, Me) - 1
        mainClass = Nothing

        If index = -1 Then
            MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, 64)
            Exit Sub
        End If

        'making listItem as the  previous item in the list view item
        listItem = lvSubRepSec.Items.Item(index)

        newSeqNo = CInt(listItem.SubItems(1).Text)    'seq no for the selected item 
        newSubSecId = CInt(listItem.SubItems(4).Text)

        ' Example: the selected row has seq 3 and id 12 and the row above has seq 2 and id 7, so
        ' id 12 gets seq 2 and then id 7 gets seq 3.
        If Not updateRecord(newSeqNo, oldSubSecId) Then
            MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, 64)
        ElseIf Not updateRecord(oldSeqNo, newSubSecId) Then
            ' If the second update fails, the first one is undone by giving the selected row its
            ' old seq_no back, so the two rows never stay on the same number.
            updateRecord(oldSeqNo, oldSubSecId)
            MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, 64)
        End If

        ' Reloading reads the new seq_no order back from the table.
        loadValues(_rptId, _sectId)

    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        'This Procedure will change the sequence no of the added report section 

        Dim listItem As ListViewItem
        Dim index, newSeqNo, newSubSecId, oldSeqNo, oldSubSecId As Integer

        For Each listItem In lvSubRepSec.SelectedItems
            oldSeqNo = CInt(listItem.SubItems(1).Text)    'sequence no of the selected item
            oldSubSecId = CInt(listItem.SubItems(4).Text)
        Next

        If oldSeqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveDown ..!!", Me.Text, 64)
            Exit Sub
        End If

        mainClass = New main_class
        ' The row below is the index from getIndex plus one, and an index past the last item means
        ' the selection is already at the bottom.
        index = mainClass.getIndex(listItem.Text, lvSubRepSec, Me) + 1
        mainClass = Nothing

        If index > lvSubRepSec.Items.Count - 1 Then
            MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, 64)
            Exit Sub
        End If

        'making listItem as the next item in the list view item
        listItem = lvSubRepSec.Items.Item(index)
        newSeqNo = CInt(listItem.SubItems(1).Text)    'seq no for the selected item 
        newSubSecId = CInt(listItem.SubItems(4).Text)

        ' The swap is the same as in btnUp_Click, with the row below the selection as the other
        ' row.
        If Not updateRecord(newSeqNo, oldSubSecId) Then
            'oldSubSecId is continuiously getting primarykey and updated in the database 
            MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, 64)
        ElseIf Not updateRecord(oldSeqNo, newSubSecId) Then
            'newSubsecId is continuiously getting the record primarykey and updated in the database
            updateRecord(oldSeqNo, oldSubSecId)
            ' By this point the partial swap has already been undone, so both rows keep their
            ' former seq_no.
            MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, 64)
        End If

        ' Reloading puts the list in the new seq_no order.
        loadValues(_rptId, _sectId)
    End Sub

    Private Function updateRecord(ByVal seqNo As Integer, ByVal subSectId As Integer) As Boolean
        Dim sqlcmd As SqlCommand
        Dim sSql As String
        Try
            Try
                ' The WHERE clause also filters on the form's section and report ids, so only a
                ' row of the shown section can change.
                sSql = "update report_sub_section set seq_no = @seq_no Where sub_sect_id = @sub_sect_id AND sect_id = @sect_id AND rpt_id = @rpt_id"
                sqlcmd = New SqlCommand(sSql, gDBConnection1)
                sqlcmd.Parameters.AddWithValue("@seq_no", seqNo)
                sqlcmd.Parameters.AddWithValue("@sub_sect_id", subSectId)
                sqlcmd.Parameters.AddWithValue("@sect_id", _sectId)
                sqlcmd.Parameters.AddWithValue("@rpt_id", _rptId)
                sqlcmd.ExecuteNonQuery()

                ' True means only that no exception was raised, even if no row matched.
                Return True
            Catch exc As Exception
                Debug.WriteLine("Error in updating the value " & exc.Message)
                Return False
            End Try
        Finally
            ' The Finally block runs after the Return value is set, so the command is disposed on
            ' both the success path and the failure path.
            sqlcmd.Dispose()
        End Try

    End Function

End Class
