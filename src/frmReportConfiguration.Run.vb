' Runs the report picked in lvReportsDisplay. Run checks the time-frame choice and reads the
' report id, code, name and file from the selected row. It then logs the run, sets a wait cursor
' and hands control to a routine chosen by _Origin, the report id and the range option. These
' routines cover SOAP reports by time or office, visit comparison, x-ray, letter, graphing, an
' external file and two scheduler viewers, with CreateReport for the rest. The form-wide _visitId
' and _noteType may change for the run, and on each path that returns normally the cursor saved at
' entry is put back.
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.main.DBHelper
Imports melralin.solutions.main
Imports melralin.solutions.globals
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports SchedulerShared
Imports Melralin.Solutions.swWindowControls

Partial Public Class frmReportConfiguration
	Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
#Region " Variables "

	''' <summary>
	''' Code of the report last run, taken from column 2 of the last selected row in Run.
	''' </summary>
	Private _rptCode As String
#End Region

#Region " Private Methods "

	''' <summary>
	''' Nothing runs when the Other time frame has no date or no row is selected; both checks come
	''' before the wait cursor is set, so the cursor is left as it was.
	''' </summary>
	Private Sub Run()

		Dim generateReport As New generateReport
		Dim SaveToDB As Object = False
		Dim ShowPreview As Object = True
		Dim name As Object = System.Reflection.Missing.Value
		Dim rptObject As New ReportHeaderInfo

		Dim reportPath As String
		Dim fullPath As System.String
		Dim htmlview As String
		Dim item As ListViewItem
		Dim Cursors As Cursor
		Dim ReportOptions As New ReportOptions
		Cursors = Cursor
		Dim R2 As Integer
		Dim VisitType As Integer
		Dim All As ListView.SelectedListViewItemCollection

		If rbOtherVisit.Checked = True And cmbDates.Text = "" Then
			MessageBox.Show("You have clicked the 'Other' time frame option but you have not selected a date to run this report.")
			Exit Sub
		End If

		' R2 and VisitType keep the entry values so the generic CreateReport path can put them
		' back; the other paths leave any change to _visitId or _noteType in place.
		R2 = _visitId
		VisitType = _noteType
		If cmbDates.SelectedIndex >= 0 And rbOtherVisit.Checked = True Then
			' _NoteTypeTable is read at the same index as the chosen date, so its entries must
			' line up with the cmbDates items.
			_noteType = CInt(_NoteTypeTable.Item(cmbDates.SelectedIndex))
		End If
		Try
			All = lvReportsDisplay.SelectedItems
			' With several reports selected, the last one wins. Columns hold name in 4, id in 1,
			' code in 2 and file under Reports in 3. With none selected _rptName stays Nothing.
			_rptName = Nothing
			For Each item In All
				_rptName = item.SubItems(4).Text
				_rptId = CInt(item.SubItems(1).Text)
				_rptCode = item.SubItems(2).Text
				fullPath = gApplicationExeDirectory & "Reports\" & item.SubItems(3).Text
			Next
			If IsNothing(_rptName) Or IsNothing(_rptId) Then
				main_module.MessageBox(Handle, "Please select a report to run.", Text, vbInformation)
				lvReportsDisplay.Focus()
				Exit Sub
			End If
		Catch ex As Exception
		End Try
		Cursor = System.Windows.Forms.Cursors.WaitCursor

		'Log report
		LogReport()

		If EnableCustomReportTitles = True Then
			LoadReportTitles(_rptId)
		End If

		' Ids 99, 20, 8 and 12 to 14 go to SOAPByTime only with _Origin 1 and the range option
		' checked; with _Origin 2 those ids plus 21 to 24 all go to SOAPByOffice.
		If _Origin = 1 And (_rptId = 99 Or _rptId = 20 Or _rptId = 8 Or _rptId = 12 Or _rptId = 13 Or _rptId = 14) And rbRange.Checked = True Then
			SOAPByTime()
			Cursor = Cursors
		ElseIf _Origin = 2 And (_rptId = 99 Or _rptId = 20 Or _rptId = 8 Or _rptId = 12 Or _rptId = 13 Or _rptId = 14 Or _rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24) Then
			SOAPByOffice()

			Cursor = Cursors
		Else
			' Ids 21 to 24 reach here with any origin but 2. When ValidVisitReasons is False they
			' fall through the chains below to CreateReport; for example, id 22 with no valid
			' reasons runs CreateReport.
			If _rptId = 21 Or _rptId = 22 Or _rptId = 23 Or _rptId = 24 Then
				If ValidVisitReasons() = True Then
					SOAPByTime()
					Cursor = Cursors
					Exit Sub
				End If
			End If
			If _rptId = 25 Then
				CompareVisitsReport()
				Cursor = Cursors
			Else
				' For 30 or 18 the comparison dialog picks the visit, and _VisitId1 replaces
				' _visitId. Neither id matches a later branch, so CreateReport runs with that
				' visit and _visitId is then set back to R2.
				If _rptId = 30 Or _rptId = 18 Then
					Dim frmCompare As New frmCompareVisits(1)
					AddHandler frmCompare.GenCompareExamReport, AddressOf GenCompareExamReport
					Dim compareResult As Windows.Forms.DialogResult = frmCompare.ShowDialog
					RemoveHandler frmCompare.GenCompareExamReport, AddressOf GenCompareExamReport
					frmCompare.Dispose()
					If compareResult = Windows.Forms.DialogResult.Cancel Then
						Cursor = Cursors
						Exit Sub
					End If
					_visitId = _VisitId1
				End If
				If _rptId = 32 Then
					CreateXrayReport()
					Cursor = Cursors
				ElseIf _rptId = 40 Then
					CreateLetter()
					Cursor = Cursors
				ElseIf _rptId = 75 Then 'patient graphing
					PatientGraphing()
					Cursor = Cursors
				ElseIf _rptId >= 5000 And _rptId <= 5100 Then
					' Opens the file of the last selected item with its associated program, where the
					' system has one.
					Call New main_class().OpenGeneratedReport(fullPath)
					Cursor = Cursors
				ElseIf _rptId = 10000 Then
					'ACR Addendum Operative Report
					Dim reportEndDate As DateTime = dtpToDate.Value
					' The end date moves one day on, so a to-date on the 31st of a month is sent
					' as the 1st of the next; the Patient Status branch sends the picked day
					' unchanged.
					reportEndDate = reportEndDate.AddDays(1)
					Dim report As New SchedulerReports()
					Dim reportType As ReportViewer.ReportType = ReportViewer.ReportType.ACRAddendumOperativeReport
					Dim c1Report As C1.C1Report.C1Report = report.GetC1Report(ReportViewer.ReportType.ACRAddendumOperativeReport)
					' Each date is built as two-digit month and day with slashes, then the year:
					' month 3, day 5 gives 03/05/ followed by the year.
					Dim dateRange As String() = {dtpFromDate.Value.Month.ToString("00"), "/", dtpFromDate.Value.Day.ToString("00"), "/", dtpFromDate.Value.Year.ToString}
					Dim dateRangeString As String = String.Concat(dateRange)
					Dim toDate As String() = {reportEndDate.Month.ToString("00"), "/", reportEndDate.Day.ToString("00"), "/", reportEndDate.Year.ToString}
					Dim reportView As New ReportViewer(reportType, c1Report, dateRangeString, String.Concat(toDate))
					reportView.StartPosition = FormStartPosition.CenterScreen
					reportView.ShowDialog()
					reportView.Dispose()
					Cursor = Cursors
				ElseIf _rptId = 10001 Then
					'Patient Status
					Dim report As New SchedulerReports()
					Dim reportType As ReportViewer.ReportType = ReportViewer.ReportType.PatientStatusReport
					Dim c1Report As C1.C1Report.C1Report = report.GetC1Report(ReportViewer.ReportType.PatientStatusReport)
					Dim dateRange As String() = {dtpFromDate.Value.Month.ToString("00"), "/", dtpFromDate.Value.Day.ToString("00"), "/", dtpFromDate.Value.Year.ToString}
					Dim dateRangeString As String = String.Concat(dateRange)
					Dim toDate As String() = {dtpToDate.Value.Month.ToString("00"), "/", dtpToDate.Value.Day.ToString("00"), "/", dtpToDate.Value.Year.ToString}
					Dim reportView As New ReportViewer(reportType, c1Report, dateRangeString, String.Concat(toDate))
					reportView.StartPosition = FormStartPosition.CenterScreen
					reportView.ShowDialog()
					reportView.Dispose()
					Cursor = Cursors
				Else
					' Every id not matched above ends here, with no name passed and empty strings
					' for the last two arguments; htmlview gets no value in this method before the
					' call.
					CreateReport(False, htmlview, Nothing, False, "", "")
					Cursor = Cursors
					_visitId = R2
					_noteType = VisitType
				End If
			End If
		End If

	End Sub

#End Region

#Region " Structures "
	''' <summary>
	''' Holds one provider's id, name, signature texts and image together.
	''' </summary>
	Private Structure structSignatures
		Dim ProviderId As Integer
		Dim ProviderSignature As String
		Dim ProviderSignatureText As String
		Dim ProviderName As String
		Dim ProviderImage As Image
	End Structure
#End Region

#Region " Windows Form Designer generated code "

#End Region

End Class
