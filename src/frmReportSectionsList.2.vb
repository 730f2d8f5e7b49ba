' Shows the sections of one report in a list view, ordered by sequence number, and lets the user
' edit a section, open its sub-section list, or move it up or down. The constructor stores the
' report id and name, and every activation of the form reloads the list from the report_section
' table. The selected section is read back from the list view's columns: index 1 holds seq_no and
' index 3 holds sect_id. A move swaps the seq_no values of the selected row and its neighbour with
' two updates, then reloads the list.
Option Strict Off
Option Explicit On
Imports melralin.solutions.globals

Partial Public Class frmReportSectionsList
	
	Public Sub New(ByVal psReportId As String, ByVal psReportName As String)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		_rptName = psReportName
		' CInt throws on a non-numeric id, so the form cannot be built unless psReportId parses as
		' an integer.
		_rptId = CInt(psReportId)
		
		'Add any initialization after the InitializeComponent() call
		
	End Sub
	
	Private Sub btnEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit1.Click
        Dim module_Renamed As frmReportSectionsEdit
		
		Try
			' assignValues sets _sectId and _sectDesc from the selection, so it must run before
			' they are passed to the child form.
			If Not assignValues Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, 64)
				lvRepSections.Focus()
				Exit Sub
			End If
			module_Renamed = New frmReportSectionsEdit(_rptId, _sectId)
			CenterMdiWindow(module_Renamed)
			module_Renamed.Show()
        Catch ex As Exception
            Debug.WriteLine("Error occured showing form " & ex.Message)
            MessageBox(Me.Handle, "Error occured showing form " & ex.Message, Me.Text, 64)
        End Try
	End Sub
	
	Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
		Dim module_Renamed As frmReportSubSectionsList
		
		Try
			If Not assignValues Then
                MessageBox(Me.Handle, "Pls select the report description...!!", Me.Text, 64)
				lvRepSections.Focus()
				Exit Sub
			End If
			module_Renamed = New frmReportSubSectionsList(_rptId, _sectId, _rptName, _sectDesc)
			CenterMdiWindow(module_Renamed)
			module_Renamed.Show()
		Catch ex As Exception
            Debug.WriteLine("Error occured showing form " & ex.Message)
            MessageBox(Me.Handle, "Error occured showing form " & ex.Message, Me.Text, 64)
        End Try
	End Sub
	
	Private Sub loadValues(ByVal report_id As Integer)
		
		
		Dim selectStr As String = "select * from report_section where rpt_id = @rpt_id ORDER BY seq_no"
		
		Dim selectCmd As SqlClient.SqlCommand
		Dim mydtReader As SqlClient.SqlDataReader
		Dim lvItem As ListViewItem
		
		' The list is cleared first because loadValues runs on every activation and after every
		' move, and rows would otherwise pile up.
		lvRepSections.Items.Clear()
		
		'populating the report section list view
		Try
			selectCmd = New SqlClient.SqlCommand(selectStr, gDBConnection1)
			selectCmd.Parameters.Add("@rpt_id", SqlDbType.Int).Value = report_id
			mydtReader = selectCmd.ExecuteReader
			While mydtReader.Read
				' The inner Try lets a row that fails to convert be logged and skipped while the
				' remaining rows are still read.
				Try
					lvItem = lvRepSections.Items.Add(mydtReader("sect_desc"))
					lvItem.SubItems.Add(mydtReader("seq_no"))
                    ' Only "Y" and "N" add a third column; for any other value, sect_id lands at
                    ' index 2 instead of 3, where the other methods look for it.
                    If mydtReader("print_heading") = "Y" Then
                        lvItem.SubItems.Add("Yes")
                    ElseIf mydtReader("print_heading") = "N" Then
                        lvItem.SubItems.Add("No")
                    End If
					lvItem.SubItems.Add(mydtReader("sect_id"))
				Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
			End While
		Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
		Finally
			' The reader is checked because ExecuteReader may fail before it is assigned. It is
			' closed here because a SqlConnection can hold only one open reader at a time, and
			' gDBConnection1 is reused by updateRecord.
			If Not IsNothing(mydtReader) Then mydtReader.Close()
			selectCmd.Dispose()
		End Try
	End Sub
	
	Private Function assignValues() As Boolean
		Dim isValid As Boolean = True
		Dim lvItem As ListViewItem
		
		' With several rows selected, the loop leaves the values of the last one.
		For Each lvItem In lvRepSections.SelectedItems
			_sectDesc = lvItem.Text.Trim
			_sectId = CInt(lvItem.SubItems(3).Text)
		Next lvItem
		
		' When nothing is selected, the method returns False and _sectId and _sectDesc keep their
		' earlier values.
		If lvRepSections.SelectedItems.Count = 0 Then
			isValid = False
		Else
			
		End If
		
		Return isValid
		
	End Function
	
	''' <summary>
	''' Activated fires each time the form regains focus, so changes made in the child forms show up
	''' when the user returns.
	''' </summary>
	Private Sub frmReportSectionsList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		formLoad()
	End Sub
	
	Private Sub formLoad()
		If IsNothing(_rptName) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, 64)
		Else
			txtReportName.Text = _rptName
			mainClass = New main_class
            mainClass.Enable_Disable_TextBox(Me, False)
			mainClass = Nothing
			loadValues(_rptId)
		End If
	End Sub
	
	Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
		Dim lvItem As ListViewItem
		Dim seqNo1 As Integer
		Dim seqNo2 As Integer
		Dim sectionId1 As Integer
		Dim sectionId2 As Integer
		Dim rIndex As Integer
		
		
		For Each lvItem In lvRepSections.SelectedItems
			seqNo1 = CInt(lvItem.SubItems(1).Text)
			sectionId1 = CInt(lvItem.SubItems(3).Text)
		Next lvItem
		
		' seqNo1 stays 0 when nothing is selected, and this is taken to mean no selection. A
		' section stored with seq_no 0 is refused the same way.
		If seqNo1 = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveUp ..!!", Me.Text, 64)
			Exit Sub
		Else
		End If
		
		mainClass = New main_class
		' The row above is one less than the position getIndex returns for the selected text, and
		' a result of -1 is treated as the top row.
		rIndex = mainClass.getIndex(lvItem.Text, lvRepSections, Me) - 1
		mainClass = Nothing
		
		If rIndex = -1 Then
            MessageBox(Me.Handle, "Can not move up ..!!", Me.Text, 64)
			Exit Sub
		Else
			lvItem = lvRepSections.Items.Item(rIndex)
			seqNo2 = CInt(lvItem.SubItems(1).Text)
			sectionId2 = CInt(lvItem.SubItems(3).Text)
		End If
		
		' Example: the selected row has seq 3 and id 7, and the row above has seq 2 and id 4.
		' First id 7 gets 2, then id 4 gets 3. If the second update fails, id 7 is set back to 3,
		' so the two sections do not end up with the same number.
		If Not updateRecord(seqNo2, sectionId1) Then
            MessageBox(Me.Handle, "Error in updating the sequence ..!!", Me.Text, 64)
		ElseIf Not updateRecord(seqNo1, sectionId2) Then
			updateRecord(seqNo1, sectionId1)
            MessageBox(Me.Handle, "Error in updating the sequence ..!!", Me.Text, 64)
		End If
		
		loadValues(_rptId)
		
	End Sub
	
	Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
		Dim lvItem As ListViewItem
		Dim seqNo1 As Integer
		Dim seqNo2 As Integer
		Dim sectionId1 As Integer
		Dim sectionId2 As Integer
		Dim rIndex As Integer
		
		
		For Each lvItem In lvRepSections.SelectedItems
			seqNo1 = CInt(lvItem.SubItems(1).Text)
			sectionId1 = CInt(lvItem.SubItems(3).Text)
		Next lvItem
		
		If seqNo1 = 0 Then
            MessageBox(Me.Handle, "Select a record to MoveDown ..!!", Me.Text, 64)
			Exit Sub
		Else
		End If
		
		mainClass = New main_class
		rIndex = mainClass.getIndex(lvItem.Text, lvRepSections, Me) + 1
		mainClass = Nothing
		
		' An index past the last row means the selection is already at the bottom.
		If rIndex > lvRepSections.Items.Count - 1 Then
            MessageBox(Me.Handle, "Can not move down ..!!", Me.Text, 64)
			Exit Sub
		Else
			lvItem = lvRepSections.Items.Item(rIndex)
			seqNo2 = CInt(lvItem.SubItems(1).Text)
			sectionId2 = CInt(lvItem.SubItems(3).Text)
		End If
		
		If Not updateRecord(seqNo2, sectionId1) Then
            MessageBox(Me.Handle, "Error in updating the sequence ..!!", Me.Text, 64)
		ElseIf Not updateRecord(seqNo1, sectionId2) Then
			updateRecord(seqNo1, sectionId1)
            MessageBox(Me.Handle, "Error in updating the sequence ..!!", Me.Text, 64)
		End If
		
		loadValues(_rptId)
		
	End Sub
	
	''' <summary>
	''' The update also matches _rptId, so only sections of the current report change. Any exception
	''' is logged and reported as False instead of being raised.
	''' </summary>
	Private Function updateRecord(ByVal seqNo As Integer, ByVal sectId As Integer) As Boolean
		
		Dim strUpdate As String
		Dim updCom As SqlClient.SqlCommand
		
		Try
			strUpdate = "update report_section set seq_no = @seq_no Where sect_id = @sect_id AND rpt_id = @rpt_id"
			
			updCom = New SqlClient.SqlCommand(strUpdate, gDBConnection1)
			updCom.Parameters.Add("@seq_no", SqlDbType.Int).Value = seqNo
			updCom.Parameters.Add("@sect_id", SqlDbType.Int).Value = sectId
			updCom.Parameters.Add("@rpt_id", SqlDbType.Int).Value = _rptId
			updCom.ExecuteNonQuery()
			Return True
		Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            updCom.Dispose()
		End Try
	End Function
End Class
