' Lists the sections of one report and lets the user open an edit form or a sub-section list for
' the selected section, or swap its order with the row above or below. Every time the form is
' activated, it reloads the rows from report_section for the report id given to the constructor,
' so changes made in forms opened from here show up when focus returns. The list view columns are
' description, seq_no, a Yes/No print heading and sect_id. The buttons read seq_no from column 1
' and sect_id from column 3, write changes through updateRecord and then reload.
#Region " Option Statements "

Option Explicit On 

#End Region

Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.swfrmStandard
Imports System.Data.SqlClient

Partial Public Class frmReportSectionsList

#Region " Private Variables "

    Private _rptName As String
    Private _sectDesc As String
    ''' <summary>
    ''' Set only by assignValues, from the sect_id column of the selected row.
    ''' </summary>
    Private _sectId As Integer
    Private _rptId As Integer
    ''' <summary>
    ''' Created just before each use and set back to Nothing right after it.
    ''' </summary>
    Private mainClass As main_class

#End Region

#Region " Constructors "

    ''' <summary>
    ''' CInt throws on a report id that is not numeric. Nothing is loaded here, because loading
    ''' happens on Activated.
    ''' </summary>
    Public Sub New(ByVal psReportId As String, ByVal psReportName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _rptName = psReportName
        _rptId = CInt(psReportId)
    End Sub

#End Region

    Private Sub btnEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit1.Click
        Dim frmReportSectionsEdit As frmReportSectionsEdit
        Try
            ' assignValues clears _sectDesc first, so it returns False when no row is selected.
            If assignValues() = False Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, vbInformation)
                lvRepSections.Focus()
                Return
            End If
            ' The edit form gets the report and section ids and opens without blocking this form.
            ' Its changes appear when this form is activated again.
            frmReportSectionsEdit = New frmReportSectionsEdit(_rptId, _sectId)
            CenterMdiWindow(frmReportSectionsEdit)
            frmReportSectionsEdit.Show()
        Catch ex As Exception
            Debug.WriteLine("Error occured showing form " & ex.Message)
            MessageBox(Me.Handle, "Error occured showing form " & ex.Message, Me.Text, vbInformation)
        End Try
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        Dim frmReportSubSectionsList As frmReportSubSectionsList
        Try
            If assignValues() = False Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, vbInformation)
                lvRepSections.Focus()
                Return
            End If
            ' Passes the report name and the selected section description along with both ids.
            frmReportSubSectionsList = New frmReportSubSectionsList(_rptId, _sectId, Me._rptName, _sectDesc)
            CenterMdiWindow(frmReportSubSectionsList)
            frmReportSubSectionsList.Show()
        Catch ex As Exception
            Debug.WriteLine("Error occured showing form " & ex.Message)
        End Try
    End Sub

    Private Sub loadValues(ByVal report_id As Integer)
        ' Ordering by seq_no makes list position follow sequence order. btnUp and btnDown rely on
        ' this when they take the neighbour by index.
        Dim sqlQry As String = "select * from report_section where rpt_id = " & report_id & " ORDER BY seq_no"
        Dim sqlCmd As SqlCommand
        Dim dr As SqlDataReader
        Dim lvItems As ListViewItem
        ' Cleared before the query runs, so a failed query leaves an empty list rather than stale
        ' rows.
        Me.lvRepSections.Items.Clear()
        Try
            sqlCmd = New SqlCommand(sqlQry, gDBConnection1)
            dr = sqlCmd.ExecuteReader()
            While dr.Read
                ' A row that fails here is logged and removed, and the loop goes on to the next row.
                lvItems = Nothing
                Try
                    With Me.lvRepSections
                        lvItems = .Items.Add(dr("sect_desc"))

                        With lvItems.SubItems
                            .Add(dr("seq_no"))
                            ' A print_heading other than Y or N adds an empty column here, so sect_id
                            ' stays in column 3.
                            If dr("print_heading").ToString() = "Y" Then
                                lvItems.SubItems.Add("Yes")
                            ElseIf dr("print_heading").ToString() = "N" Then
                                lvItems.SubItems.Add("No")
                            Else
                                lvItems.SubItems.Add("")
                            End If
                            .Add(dr("sect_id"))
                        End With
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                    If Not lvItems Is Nothing Then Me.lvRepSections.Items.Remove(lvItems)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
        Finally
            ' dr is still Nothing if ExecuteReader threw.
            If Not dr Is Nothing Then dr.Close()
            sqlCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' If several rows are selected, the last one in SelectedItems sets the fields.
    ''' </summary>
    Private Function assignValues() As Boolean
        assignValues = True
        Dim lvItems As ListViewItem
        Me._sectDesc = Nothing
        For Each lvItems In Me.lvRepSections.SelectedItems
            Me._sectDesc = lvItems.Text.Trim
            ' Column 3 holds sect_id because loadValues always adds exactly three subitems after
            ' the description.
            Me._sectId = CInt(lvItems.SubItems(3).Text)
        Next
        If IsNothing(_sectDesc) Or IsNothing(_sectId) Then
            assignValues = False
        Else
        End If
    End Function

    Private Sub frmReportSectionsList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires whenever the form regains focus, not only the first time, so the list is
        ' refreshed each time.
        formLoad()
    End Sub

    Private Sub formLoad()
        ' A missing report name stops the load, and the list stays as it was.
        If IsNothing(_rptName) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, vbInformation)
            Return
        End If

        txtReportName.Text = _rptName
        mainClass = New main_class
        mainClass.Enable_Disable_TextBox(Me, False)

        mainClass = Nothing
        loadValues(_rptId)
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim lvItems, new_lvItems As ListViewItem
        Dim seqNo, sectId, newSecId, newSeqNo As Integer


        For Each lvItems In Me.lvRepSections.SelectedItems
            ' With no selection, seqNo stays 0. A selected row whose seq_no is 0 is also reported
            ' as no selection.
            seqNo = CInt(lvItems.SubItems(1).Text)
            sectId = CInt(lvItems.SubItems(3).Text)
        Next

        If seqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveUp ..!!", Me.Text, vbInformation)
            Return
        End If

        mainClass = New main_class
        ' lvItems still holds the last selected item after the loop. Its position less one is the
        ' row above, so position 0 gives -1.
        Dim index As Integer = mainClass.getIndex(lvItems.Text, Me.lvRepSections, Me)
        index = index - 1
        mainClass = Nothing

        ' The top row has nothing above it to swap with.
        If index = -1 Then
            MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, vbInformation)
            Return
        End If

        new_lvItems = Me.lvRepSections.Items(index)

        'Get the values to be modified 

        newSeqNo = CInt(new_lvItems.SubItems(1).Text)
        newSecId = CInt(new_lvItems.SubItems(3).Text)

        'update the table 
        ' The selected row takes the neighbour's seq_no and the neighbour takes the selected
        ' row's, for example 2 and 3 become 3 and 2. Each update is keyed by sect_id, so running
        ' them in either order changes the same two rows.
        If updateRecord(newSeqNo, sectId) AndAlso Not updateRecord(seqNo, newSecId) Then
            ' This runs when the first update succeeded and the second failed, and it puts the
            ' selected row's seq_no back. For example, with selected 3 and neighbour 2, the first
            ' update set the selected row to 2, and this resets it to 3. If the first update
            ' fails, AndAlso skips the second one, nothing has changed, and no message is shown.
            updateRecord(seqNo, sectId)
            MessageBox(Me.Handle, "Could not move the record ..!!", Me.Text, vbInformation)
        End If

        ' Reloading shows the new order, but it clears the selection, so the user must reselect
        ' before moving again.
        loadValues(_rptId)
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim lvItems, new_lvItems As ListViewItem
        Dim seqNo, sectId, newSecId, newSeqNo As Integer


        For Each lvItems In Me.lvRepSections.SelectedItems
            seqNo = CInt(lvItems.SubItems(1).Text)
            sectId = CInt(lvItems.SubItems(3).Text)
        Next

        If seqNo = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveDown ..!!", Me.Text, vbInformation)
            Return
        End If

        mainClass = New main_class
        Dim index As Integer = mainClass.getIndex(lvItems.Text, Me.lvRepSections, Me)
        index = index + 1
        mainClass = Nothing

        ' The bottom row gives an index equal to Items.Count, which has no row below it.
        If index > Me.lvRepSections.Items.Count - 1 Then
            MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, vbInformation)
            Return
        End If

        new_lvItems = Me.lvRepSections.Items(index)

        'Get the values to be modified 

        newSeqNo = CInt(new_lvItems.SubItems(1).Text)
        newSecId = CInt(new_lvItems.SubItems(3).Text)

        'update the table 
        If updateRecord(newSeqNo, sectId) AndAlso Not updateRecord(seqNo, newSecId) Then
            ' Rolls back the selected row as in btnUp when only the first of the two updates
            ' succeeded.
            updateRecord(seqNo, sectId)
            MessageBox(Me.Handle, "Could not move the record ..!!", Me.Text, vbInformation)
        End If

        loadValues(_rptId)
    End Sub

    ''' <summary>
    ''' The update is limited to sect_id and this form's report id. It returns True whenever the
    ''' statement runs without an exception, even if no row matched, and False when it throws.
    ''' </summary>
    Private Function updateRecord(ByVal seqNo As Integer, ByVal sectId As Integer) As Boolean
        Dim sqlQry As String
        Dim sqlCmd As SqlCommand

        Try
            sqlQry = "update report_section set seq_no = " & CStr(seqNo) & " Where sect_id = " & CStr(sectId) & " AND rpt_id = " & CStr(_rptId)
            sqlCmd = New SqlCommand(sqlQry, gDBConnection1)
            sqlCmd.ExecuteNonQuery()
            updateRecord = True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            updateRecord = False
        Finally
            sqlCmd.Dispose()
        End Try
    End Function

End Class
