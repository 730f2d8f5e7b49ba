' Lists a patient's generated report files and the reports recorded as sent, and lets the user
' view, print, delete and mark or unmark them. On load, PopulateGeneratedReports merges files in
' the output folder whose names start with the patient id with rows from sent_reports. It sorts
' them newest first and folds a file and its sent record into one yellow row flagged Y. Column 0
' holds the full path, column 1 the date text and column 2 the Y/N flag, and every other handler
' reads these columns of the selected rows. View and print first write a sent report's stored
' contents back to its path; marking inserts the file's text into sent_reports, while unmarking
' and deleting rebuild the whole list.
Option Explicit On

Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.swWindowControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO

Public Class ViewGeneratedReports

    ''' <summary>
    ''' Keeps the patient id that filters both the output files and the sent_reports rows; the name
    ''' is only displayed. The Delete Report menu item is added only when the list view allows
    ''' deletion, and multi-select lets view and print act on several rows at once.
    ''' </summary>
    Public Sub New(ByVal PatientId As Integer, ByVal PatientName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        nPatientId = PatientId
        txtProdReport.Text = PatientName
        If Me.lvExistingReports.ZAllowDelete = True Then

            Me.lvExistingReports.ZMyContextMenu.MenuItems.Add("Delete Report", New EventHandler(AddressOf DeleteReport))

        End If
        lvExistingReports.MultiSelect = True
    End Sub

    ''' <summary>
    ''' Patient id set once by the constructor; the file name filter and every query use it.
    ''' </summary>
    Dim nPatientId As Integer

    Private Sub ViewGeneratedReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PopulateGeneratedReports()

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, so it can be called again after a delete or unmark. Each
    ''' source is first turned into a comma-joined string: the date in "u" format followed by 0 for
    ''' a file or 1 for a sent record, then the path, the report code and up to two date ranges.
    ''' Sorting these strings therefore orders them by time.
    ''' </summary>
    Private Sub PopulateGeneratedReports()
        '
        ' Use a try/catch block for the entire process,
        ' because if anything goes wrong, an exception will be thrown
        '
        Me.lvExistingReports.Items.Clear()

        Try
            ' Only files named "<patient id>_..." in the output folder match; patient 42 gives the
            ' pattern "42_*".
            Dim RecordList() As String = Directory.GetFiles(gApplicationDirectory + "output", Me.nPatientId.ToString + "_*")

            Dim sLineDelimiter() As Char = {Convert.ToChar("_")}
            Dim sElementDelimiter() As Char = {Convert.ToChar(",")}


            Dim sSortArray() As Char = {Convert.ToChar("Z"), Convert.ToChar("0")}
            Dim sSortArray2() As Char = {Convert.ToChar("Z"), Convert.ToChar("1")}

            Dim alDirectories As New ArrayList

            For Each sNewEntry As String In RecordList
                ' Any file whose name cannot be parsed, with too few parts or an unreadable date,
                ' throws here and is skipped without a message while the other files still load.
                Try
                    Dim nIndex1 As Integer
                    Dim nIndex2 As Integer
                    Dim sNewDirEntry As String
                    nIndex1 = InStrRev(sNewEntry, "\")
                    nIndex2 = InStrRev(sNewEntry, ".")

                    ' InStrRev gives 1-based positions, so using nIndex1 as a 0-based start lands
                    ' just after the last backslash, and the length stops before the last dot. For
                    ' "C:\out\5_a_b.txt", nIndex1 is 7 and nIndex2 is 13, giving Substring(7, 5) =
                    ' "5_a_b".
                    Dim sDirString As String = sNewEntry.Substring(nIndex1, nIndex2 - nIndex1 - 1)
                    Dim sDirStringArray() As String = sDirString.Split(sLineDelimiter)
                    ' After splitting on underscores, part 0 is the patient id, part 2 the report
                    ' code, parts 3 to 5 the date and parts 6 to 9 the time with its AM/PM part.
                    ' These are joined back below into text CDate can read.
                    Dim sDirReportCode As String = sDirStringArray(2)

                    Dim sTempDateString As String = sDirStringArray(3) + "/" + sDirStringArray(4) + "/" + sDirStringArray(5) + " " + _
                            sDirStringArray(6) + ":" + sDirStringArray(7) + ":" + sDirStringArray(8) + " " + _
                            sDirStringArray(9)

                    Dim dtFileDate As Date = CDate(sTempDateString)


                    ' "u" text sorts lexically in time order, and the trailing 0 marks an entry
                    ' that came from a file on disk.
                    sNewDirEntry = dtFileDate.ToString("u") + "0," + sNewEntry + "," + sDirReportCode

                    ' Parts 11 to 13 form a first date and parts 15 to 17 a second, each joined
                    ' with slashes; parts 10 and 14 are not copied.
                    If sDirStringArray.Length > 10 Then
                        sNewDirEntry += "," + sDirStringArray(11) + "/" + sDirStringArray(12) + "/" + sDirStringArray(13)
                        If sDirStringArray.Length > 15 Then
                            sNewDirEntry += "," + sDirStringArray(15) + "/" + sDirStringArray(16) + "/" + sDirStringArray(17)
                        End If
                    End If

                    alDirectories.Add(sNewDirEntry)
                Catch ex As Exception
                Finally

                End Try
            Next

            Dim sSql As String

            sSql = "select sent_file_name, sent_file_date from sent_reports where patient_id = @PatientID"
            Dim cmd As New SqlCommand(sSql, gDBConnection1)
            cmd.Parameters.Add("@PatientID", SqlDbType.Int).Value = Me.nPatientId
            ' Sent records are added even when their file is gone from the output folder, so a
            ' sent report stays listed through its stored copy. Unlike in the file loop, a name
            ' that cannot be parsed here is not skipped and ends the whole load in the outer
            ' catch.
            Dim drCurrent As SqlDataReader = cmd.ExecuteReader

            Dim dtDate As Date
            Dim sFileName As String

            While drCurrent.Read()
                dtDate = drCurrent.GetDateTime(1)
                sFileName = drCurrent.GetString(0)
                Dim nIndex1 As Integer
                Dim nIndex2 As Integer
                Dim sNewDirEntry As String
                nIndex1 = InStrRev(sFileName, "\")
                nIndex2 = InStrRev(sFileName, ".")

                Dim sDirString As String = sFileName.Substring(nIndex1, nIndex2 - nIndex1 - 1)
                Dim sDirStringArray() As String = sDirString.Split(sLineDelimiter)
                Dim sDirReportCode As String = sDirStringArray(2)
                ' The 1 flag and the QQQ suffix on the report code both mark this entry as sent;
                ' the display loop checks QQQ.
                sNewDirEntry = dtDate.ToString("u") + "1," + sFileName + "," + sDirReportCode + "QQQ"
                If sDirStringArray.Length > 10 Then
                    sNewDirEntry += "," + sDirStringArray(11) + "/" + sDirStringArray(12) + "/" + sDirStringArray(13)
                    If sDirStringArray.Length > 15 Then
                        sNewDirEntry += "," + sDirStringArray(15) + "/" + sDirStringArray(16) + "/" + sDirStringArray(17)
                    End If
                End If
                alDirectories.Add(sNewDirEntry)
            End While
            drCurrent.Close()

            ' Sort followed by Reverse puts the newest entries first. Entries of the same second
            ' share the date prefix up to Z, and "Z1" sorts above "Z0", so after reversing, a sent
            ' record comes before its file.
            alDirectories.Sort()
            alDirectories.Reverse()


            Dim sTempKey As String
            Dim sKey As String
            Dim alShownKeys As New ArrayList

            For Each sSubString As String In alDirectories
                Dim bIsMarked As Boolean = False
                Dim sSubStringArray() As String = sSubString.Split(sElementDelimiter)

                ' Every entry already listed is compared, keyed on second and path. Sent records
                ' of a second sort before all output files of that second, so the file's
                ' duplicate row is dropped and the row shows as marked.
                sTempKey = sSubStringArray(0).Substring(0, sSubStringArray(0).Length - 1) + "," + sSubStringArray(1)
                ' The key only matches when the stored sent_file_date equals the file-name date to
                ' the second. This holds when pbMarkUnmark_Click wrote the row using column 1's
                ' date text.
                If Not alShownKeys.Contains(sTempKey) Then
                    ' the date element still carries the "u" format suffix and the sent flag
                    sKey = sSubStringArray(0).Substring(0, sSubStringArray(0).Length - 2)
                    ' The Z must be removed as well: parsed with it, the text would be read as UTC
                    ' and shifted to local time, so the displayed time would no longer match the
                    ' file name.
                    dtDate = Convert.ToDateTime(sKey)

                    sFileName = sSubStringArray(2)
                    If sFileName.EndsWith("QQQ") Then
                        sFileName = sFileName.Substring(0, sFileName.Length - 3)
                        bIsMarked = True
                    End If

                    ' Looks up a display name for each row; without a match the raw code field is
                    ' shown, including the QQQ suffix on sent rows.
                    sSql = "select rpt_name from report_master Where rpt_code = @RptCode"
                    cmd = New SqlCommand(sSql, gDBConnection1)
                    cmd.Parameters.AddWithValue("@RptCode", sFileName)
                    drCurrent = cmd.ExecuteReader
                    Dim sReportDesc As String

                    If drCurrent.Read Then
                        sReportDesc = sNullToEmpty(CStr(drCurrent.GetValue(0)))
                    Else
                        sReportDesc = "Unknown Report: " + sSubStringArray(2)
                    End If
                    drCurrent.Close()

                    ' The handlers rely on this column order: 0 full path, 1 date text (reused as
                    ' the sent date when marking), 2 Y/N flag, then date, time, report name and an
                    ' optional date range.
                    Try
                        With Me.lvExistingReports
                            Dim lviWork As ListViewItem
                            lviWork = .Items.Add(sSubStringArray(1))
                            lviWork.SubItems().Add(dtDate.ToString)
                            If bIsMarked Then
                                lviWork.BackColor = Color.FromArgb(255, 255, 128)
                                lviWork.SubItems.Add("Y")
                            Else
                                lviWork.SubItems.Add("N")
                            End If
                            lviWork.SubItems.Add(Format(dtDate, "MMM, d yyyy"))
                            lviWork.SubItems.Add(Format(dtDate, "hh:mm:ss tt"))
                            lviWork.SubItems.Add(sReportDesc)
                            ' Field 3 is the first date and field 4 the second; one range shows as
                            ' a single date, two show as "first to second".
                            If sSubStringArray.Length > 3 Then
                                If sSubStringArray.Length > 4 Then
                                    lviWork.SubItems.Add(sSubStringArray(3) + " to " + sSubStringArray(4))
                                Else
                                    lviWork.SubItems.Add(sSubStringArray(3))
                                End If
                            End If
                        End With
                    Catch ex As Exception
                        Debug.WriteLine("Error occured during value setting " + ex.Message)
                    End Try

                End If

                ' Added for every entry; for a repeated key it is already present, so this only
                ' lengthens the list.
                alShownKeys.Add(sTempKey)
            Next

        Catch exp As Exception
            ' Failures are shown in a message, and the list may stay partly filled.
            MessageBox.Show("The process failed: " + exp.ToString())
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens each selected report. For a sent one, the stored contents are first written back to
    ''' its path, overwriting any file there, so the opened file is the version recorded when it was
    ''' marked. If no sent_reports row is found, a message is shown and the loop stops; reports
    ''' earlier in the selection have already been opened.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Dim sSql As String
        Dim drCurrent As SqlDataReader
        Dim sTempWorker As String
        Dim vFile As StreamWriter
        Dim objProgram As main_class

        objProgram = New main_class

        For Each lviDelete As ListViewItem In Me.lvExistingReports.SelectedItems
            If lviDelete.SubItems(2).Text = "Y" Then
                sSql = "select sent_file from sent_reports Where patient_id = @PatientID and sent_file_name = @FileName"
                Dim cmd As New SqlCommand(sSql, gDBConnection1)
                cmd.Parameters.Add("@PatientID", SqlDbType.Int).Value = Me.nPatientId
                cmd.Parameters.Add("@FileName", SqlDbType.VarChar).Value = lviDelete.SubItems(0).Text
                drCurrent = cmd.ExecuteReader
                If drCurrent.Read() Then

                    sTempWorker = sNullToEmpty(CStr(drCurrent.GetValue(0)))

                    ' Encoding.Default matches the encoding pbMarkUnmark_Click used when reading
                    ' the file before storing it.
                    vFile = New StreamWriter(lviDelete.SubItems(0).Text, False, System.Text.Encoding.Default)

                    vFile.Write(sTempWorker)
                    vFile.Close()
                Else
                    MessageBox.Show("There was a problem opening this report.  Please try again.")
                    drCurrent.Close()
                    Exit Sub
                End If
                drCurrent.Close()

            End If
            objProgram.OpenGeneratedReport(lviDelete.SubItems(0).Text)

        Next

        objProgram = Nothing

    End Sub

    ''' <summary>
    ''' Context-menu handler that needs exactly one selected row. Rows flagged Y are refused, so a
    ''' sent report keeps its file on disk. After a confirmed delete, the list is rebuilt whether or
    ''' not File.Delete succeeded.
    ''' </summary>
    Private Sub DeleteReport(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sFileName As String
        If Me.lvExistingReports.SelectedItems.Count = 1 Then
            Dim Confirmation As New DialogResult
            If Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(2).Text = "N" Then
                Confirmation = MessageBox.Show("Are you sure you with to delete the selected Report?", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Confirmation = DialogResult.Yes Then
                    sFileName = Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(0).Text
                    Try
                        File.Delete(sFileName)
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)

                    End Try
                    Me.PopulateGeneratedReports()
                End If
            Else
                MessageBox.Show("You cannot delete a report that has been sent out.")
            End If
        Else
            MessageBox.Show("Please select one row before trying to Delete a report.")
        End If
    End Sub

    ''' <summary>
    ''' Toggles the sent state of one selected row. An unsent row whose file exists has its whole
    ''' text stored in sent_reports together with the path and column 1's date, and is then flagged
    ''' in place without reloading. A sent row is unmarked after confirmation by deleting every
    ''' sent_reports row for that patient and path, and the list is reloaded. If the file is no
    ''' longer on disk, the report then leaves the list entirely.
    ''' </summary>
    Private Sub pbMarkUnmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMarkUnmark.Click

        Dim sFileContents As String
        Dim sFileToMark As String
        Dim sFileDate As String

        Try

            If Me.lvExistingReports.SelectedItems.Count = 1 Then
                sFileToMark = Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(0).Text
                If Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(2).Text = "N" Then
                    sFileDate = Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(1).Text
                    ' When the file is missing, nothing is stored and no message is shown.
                    If File.Exists(sFileToMark) Then
                        Dim vFile As New StreamReader(sFileToMark, System.Text.Encoding.Default, False)


                        sFileContents = vFile.ReadToEnd()

                        vFile.Close()


                        Dim sSql As String = "insert into sent_reports (patient_id, sent_file_name, sent_file_date, sent_file) values ( @PatientID, @FileToMark, @FileDate, @FileContents )"

                        Dim cmd As New SqlCommand(sSql, gDBConnection1)

                        cmd.Parameters.Add("@PatientID", SqlDbType.Int).Value = Me.nPatientId
                        cmd.Parameters.Add("@FileToMark", SqlDbType.VarChar).Value = sFileToMark
                        ' The date text from column 1 is converted to a DateTime for the parameter
                        ' and keeps its seconds, so on reload the sent record pairs with its file
                        ' by the same second and path.
                        cmd.Parameters.Add("@FileDate", SqlDbType.DateTime).Value = sFileDate
                        cmd.Parameters.Add("@FileContents", SqlDbType.Text).Value = sFileContents

                        cmd.ExecuteNonQuery()
                        Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(2).Text = "Y"
                        Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).BackColor = Color.FromArgb(255, 255, 128)


                    End If
                Else
                    Dim Confirmation As New DialogResult
                    Confirmation = MessageBox.Show("Are you sure you with to unmark this report as having been sent out?", "Confirm Deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If Confirmation = DialogResult.Yes Then
                        Dim sSql As String = "delete from sent_reports where patient_id = @PatientID" _
                                + " and sent_file_name = @FileToMark"

                        Dim cmd As New SqlCommand(sSql, gDBConnection1)
                        cmd.Parameters.Add("@PatientID", SqlDbType.Int).Value = Me.nPatientId
                        cmd.Parameters.Add("@FileToMark", SqlDbType.VarChar).Value = sFileToMark

                        cmd.ExecuteNonQuery()
                        Me.PopulateGeneratedReports()

                    End If
                End If
            Else
                MessageBox.Show("Please select one row before trying to Mark a report.")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the button caption from the first selected row's Y/N flag.
    ''' </summary>
    Private Sub lvExistingReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvExistingReports.Click
        If Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(2).Text = "Y" Then
            Me.pbMarkUnmark.Text = "Unmark As Sent"
        Else
            Me.pbMarkUnmark.Text = "Mark As Sent"
        End If
    End Sub

    ''' <summary>
    ''' With several rows selected, the caption follows the first selected row; with no selection it
    ''' is left as it was.
    ''' </summary>
    Private Sub lvExistingReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvExistingReports.SelectedIndexChanged

        If Me.lvExistingReports.SelectedItems.Count > 0 Then
            If Me.lvExistingReports.Items(Me.lvExistingReports.SelectedIndices(0)).SubItems(2).Text = "Y" Then
                Me.pbMarkUnmark.Text = "Unmark As Sent"
            Else
                Me.pbMarkUnmark.Text = "Mark As Sent"
            End If
        End If
    End Sub



    ''' <summary>
    ''' Uses the same restore step as btnView_Click for sent reports, then hands each file to the
    ''' shell with the Print verb in a hidden window. One Process object is reused by resetting its
    ''' StartInfo for each row. A print failure shows a message and the loop moves on to the next
    ''' row.
    ''' </summary>
    Private Sub pbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPrint.Click
        Dim sSql As String
        Dim drCurrent As SqlDataReader
        Dim sTempWorker As String
        Dim vFile As StreamWriter
        Dim objProgram As main_class

        objProgram = New main_class
        Dim newProc As New Process

        For Each lviPrint As ListViewItem In Me.lvExistingReports.SelectedItems
            If lviPrint.SubItems(2).Text = "Y" Then
                sSql = "select sent_file from sent_reports Where patient_id = @PatientID and sent_file_name = @FileName"
                Dim cmd As New SqlCommand(sSql, gDBConnection1)
                cmd.Parameters.Add("@PatientID", SqlDbType.Int).Value = Me.nPatientId
                cmd.Parameters.Add("@FileName", SqlDbType.VarChar).Value = lviPrint.SubItems(0).Text
                drCurrent = cmd.ExecuteReader
                If drCurrent.Read() Then

                    sTempWorker = sNullToEmpty(CStr(drCurrent.GetValue(0)))

                    vFile = New StreamWriter(lviPrint.SubItems(0).Text, False, System.Text.Encoding.Default)

                    vFile.Write(sTempWorker)
                    vFile.Close()
                Else
                    MessageBox.Show("There was a problem opening this report.  Please try again.")
                    drCurrent.Close()
                    Exit Sub
                End If
                drCurrent.Close()

            End If
            Try
                newProc.StartInfo.FileName = lviPrint.SubItems(0).Text
                newProc.StartInfo.Verb = "Print"
                newProc.StartInfo.CreateNoWindow = True
                newProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                newProc.Start()

            Catch ex As Exception
                MessageBox.Show("There was a problem trying to print document: " + lviPrint.SubItems(0).Text)


            End Try

        Next

        objProgram = Nothing

    End Sub
End Class
