' Gathers report data for the partial class generateReport from the database: normal values from
' rom_config into a Hashtable the caller passes in, exam pictures for a visit into the class's
' _hashTable as RTF image text, and one generated report section saved into visit_output.
' LoadROMNormalValues and CheckImagesToPrint read through swglobals.gDBConnection5 and do not open
' it, so it must already be open when they run. SaveReportPart opens and closes
' swglobals.gDBConnection3 itself. Both loaders add keys with Hashtable.Add, so a key that is
' already present raises an exception that ends the load early and is only written to the debug
' output.
Imports System.Text
Imports C1.C1Report
Imports Melralin.Solutions.Rtf
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.SqlClient
Imports melralin.solutions.globals


Partial Public Class generateReport

    ''' <summary>
    ''' Fills HashTbl with one entry per rom_config row whose id is between 2 and 87, keyed by a
    ''' prefix plus the id and holding the row's working_value string. Entries added before a
    ''' failure stay in the table, and the caller is not told that the load stopped partway.
    ''' </summary>
    Private Sub LoadROMNormalValues(ByRef HashTbl As Hashtable)
        'Loads in normal values for orig apt pdf files and updated apt_pdf engine processing
        Dim cmd As SqlClient.SqlCommand
        Dim dataReader As SqlClient.SqlDataReader
        Dim sSql As String
        ' No where clause and no order by, so every row is read in whatever order the server
        ' returns them, and the keys do not depend on that order.
        sSql = "select rom_config_id, working_value from rom_config"

        Try
            ' The command reuses the shared connection as it stands, so a closed gDBConnection5
            ' makes ExecuteReader throw straight into the catch and nothing is added.
            cmd = New SqlClient.SqlCommand(sSql, swglobals.gDBConnection5)
            dataReader = cmd.ExecuteReader
            Dim whatileVal As Integer
            Dim workingValue As String
            While dataReader.Read

                whatileVal = dataReader.GetInt32(0)
                ' GetString throws on a NULL working_value, and GetInt32 throws on a NULL id, so
                ' one such row ends the loop at that point.
                workingValue = dataReader.GetString(1)

                ' Id 1 matches this empty branch and adds nothing, and any id below 1 or above 87
                ' matches no branch, so both are skipped silently.
                If whatileVal = 1 Then
                ElseIf whatileVal = 2 Then
                    ' Ids 2 through 9 use the prefix "ROMDefaulta", so a row with id 7 and value
                    ' "x" is stored under the key "ROMDefaulta7".
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 3 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 4 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 5 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 6 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 7 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 8 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 9 Then
                    HashTbl.Add("ROMDefaulta" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 10 Then
                    ' Ids 10 through 87 use the prefix "ROMDefault" without the trailing "a", so
                    ' id 42 is stored under "ROMDefault42". Code that reads these keys has to use
                    ' the matching prefix for each range.
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 11 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 12 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 13 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 14 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 15 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 16 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 17 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 18 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 19 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 20 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 21 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 22 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 23 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 24 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 25 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 26 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 27 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 28 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 29 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 30 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 31 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 32 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 33 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 34 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 35 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 36 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 37 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 38 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 39 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 40 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 41 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 42 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 43 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 44 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 45 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 46 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 47 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 48 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 49 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 50 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 51 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 52 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 53 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 54 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 55 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 56 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 57 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 58 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 59 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 60 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 61 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 62 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 63 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 64 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 65 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 66 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 67 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 68 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 69 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 70 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 71 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 72 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 73 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 74 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 75 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 76 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 77 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 78 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 79 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 80 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 81 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 82 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 83 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 84 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 85 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 86 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                ElseIf whatileVal = 87 Then
                    HashTbl.Add("ROMDefault" & whatileVal.ToString, workingValue)
                End If


            End While

        Catch ex As Exception
            ' A second row with the same id, or a key the caller already put in HashTbl, makes Add
            ' throw an ArgumentException that lands here. That exits the While loop, so the
            ' remaining rows are never read.
            Debug.WriteLine("GetComplaintHeader => Exception ..!!!! " & ex.Message)
        Finally
            ' Closing the reader in Finally releases the shared connection for the next command,
            ' since a SqlConnection cannot run another command while a reader is open on it unless
            ' multiple active result sets are enabled.
            If dataReader IsNot Nothing Then dataReader.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Reads the first phys_exam_pictures row for VisitId and, for each flag and image column pair
    ''' whose flag is "Y" and whose image is not NULL, adds two entries to _hashTable: the flag and
    ''' the picture converted to RTF text by Helpers.GetRtfImage. If the visit has no row, nothing
    ''' is added.
    ''' </summary>
    Private Sub CheckImagesToPrint(ByVal VisitId As Integer)
        Dim cmd As SqlClient.SqlCommand
        Dim dataReader As SqlClient.SqlDataReader
        ' Column order matters: each flag column sits at an even index and its image column at the
        ' next index, and the blocks below rely on that pairing by position. VisitId is an
        ' Integer, so concatenating it into the SQL adds only digits.
        Dim sSql As String = "select body1_save_combined, body1_combined, cervical_spine_save_combined, cervical_spine_combined, whole_spine1_save_combined, whole_spine1_combined, misc_picture_1_save_combined, misc_picture_1_combined, misc_picture_2_save_combined, misc_picture_2_combined, misc_picture_3_save_combined, misc_picture_3_combined, misc_picture_4_save_combined, misc_picture_4_combined, misc_picture_5_save_combined, misc_picture_5_combined from phys_exam_pictures where visit_id = " & VisitId.ToString

        Try
            cmd = New SqlClient.SqlCommand(sSql, swglobals.gDBConnection5)
            dataReader = cmd.ExecuteReader
            ' Only the first row is used, even if several rows share the visit_id.
            If dataReader.Read Then
                ' sNullToEmpty lets a NULL flag fall through the comparison instead of throwing,
                ' so a NULL flag is handled the same way as any value other than "Y".
                If swglobals.sNullToEmpty(dataReader(0)) = "Y" Then
                    If Not dataReader.IsDBNull(1) Then
                        ' pic, ms and TempImage are class-level fields reused by every block, so
                        ' after this method returns they hold the last picture that was decoded.
                        pic = dataReader.GetValue(1)
                        ms = New System.IO.MemoryStream(pic)
                        ' Image.FromStream needs its stream to stay open for the life of the
                        ' image, so the image is copied into a new Bitmap first and only then is
                        ' the MemoryStream closed.
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        ' Keys come from the column names the reader reports, giving for example
                        ' "phys_exam_pictures.body1_save_combined" with the value "Y" and
                        ' "phys_exam_pictures.body1_combined" with the picture's RTF text.
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(0), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(1), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                ' The remaining blocks repeat the same steps for the cervical spine, whole spine
                ' and five misc picture pairs, each moving two column indexes further along.
                If swglobals.sNullToEmpty(dataReader(2)) = "Y" Then
                    If Not dataReader.IsDBNull(3) Then
                        pic = dataReader.GetValue(3)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(2), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(3), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(4)) = "Y" Then
                    If Not dataReader.IsDBNull(5) Then
                        pic = dataReader.GetValue(5)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(4), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(5), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(6)) = "Y" Then
                    If Not dataReader.IsDBNull(7) Then
                        pic = dataReader.GetValue(7)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(6), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(7), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(8)) = "Y" Then
                    If Not dataReader.IsDBNull(9) Then
                        pic = dataReader.GetValue(9)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(8), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(9), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(10)) = "Y" Then
                    If Not dataReader.IsDBNull(11) Then
                        pic = dataReader.GetValue(11)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(10), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(11), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(12)) = "Y" Then
                    If Not dataReader.IsDBNull(13) Then
                        pic = dataReader.GetValue(13)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(12), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(13), Helpers.GetRtfImage(TempImage))
                    End If
                End If
                If swglobals.sNullToEmpty(dataReader(14)) = "Y" Then
                    If Not dataReader.IsDBNull(15) Then
                        pic = dataReader.GetValue(15)
                        ms = New System.IO.MemoryStream(pic)
                        TempImage = New Bitmap(System.Drawing.Image.FromStream(ms))
                        ms.Close()
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(14), "Y")
                        _hashTable.Add("phys_exam_pictures." + dataReader.GetName(15), Helpers.GetRtfImage(TempImage))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Bytes that do not decode as an image, or keys already in _hashTable from an earlier
            ' call for the same columns, throw to here, and every pair after the failing one is
            ' skipped while the entries added before it are kept.
            Debug.WriteLine("GetComplaintHeader => Exception ..!!!! " & ex.Message)
        Finally
            If dataReader IsNot Nothing Then dataReader.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Sub

#Region "SaveReportPart"
    ''' <summary>
    ''' Generates one section of report RptId for the visit and stores its text in the visit's
    ''' visit_output row, in the column chosen by SectId. If the visit has no row yet, one is
    ''' inserted with that section filled and the other four left NULL.
    ''' </summary>
    Public Sub SaveReportPart(ByVal VisitId As Integer, ByVal PatientId As Integer, ByVal RptId As Integer, ByVal SectId As Integer, ByVal SubSectId As Integer)
        Dim ops As New ReportOptions
        Dim rhi As New ReportHeaderInfo
        Dim sb As StringBuilder = New StringBuilder
        Dim rptText As String = ""

        ' The body is built for the given patient and visit (note type 1), limited to the section
        ' and sub-section.
        getReport(RptId, "", PatientId, VisitId, rhi, sb, ops, SectId, SubSectId, 1, "", "")
        ' The text is taken whole from the StringBuilder that getReport filled, and it is trimmed
        ' below only for report 8.
        rptText = sb.ToString

        Dim cmd As SqlClient.SqlCommand
        Dim sSql As String
        ' This batch updates the visit's existing visit_output row or inserts one, and row_version
        ' is bumped on every update. SectId 1 to 5 add a column name between this text and
        ' "@rptText" below.
        sSql = "if exists(select 1 from visit_output where visit_id = " & VisitId.ToString & ") begin update visit_output set row_version = row_version + 1, update_dt = dbo.offsetdate(" & swglobals.gTimeOffset.ToString & "), "

        ' For report 8, everything up to and including the last "\par" is removed. For example,
        ' "ab\parXY" has its last "\par" at index 2, so 6 characters are removed and "XY" is kept.
        If RptId = 8 Then 'Office Visit Report
            ' The test is greater than 0, so text whose only "\par" is at index 0, or text with no
            ' "\par" at all, is stored unchanged.
            If rptText.LastIndexOf("\par") > 0 Then
                rptText = rptText.Remove(0, rptText.LastIndexOf("\par") + 4)
            End If
        End If
        ' SectId maps to a column as follows: 1 to subjective_text, 2 to objective_text, 3 to
        ' assessment_text, 4 to plan_text and 5 to today_treatment_text. Any other SectId adds no
        ' column name, which leaves "@rptText" standing alone after update_dt, so the batch is
        ' rejected when it runs and the error reaches the catch below.
        If SectId = 1 Then
            sSql &= " subjective_text = "
        ElseIf SectId = 2 Then
            sSql &= " objective_text = "
        ElseIf SectId = 3 Then
            sSql &= " assessment_text = "
        ElseIf SectId = 4 Then
            sSql &= " plan_text = "
        ElseIf SectId = 5 Then
            sSql &= " today_treatment_text = "
        End If

        ' The update touches only the one section column, so sections saved earlier for the same
        ' visit keep their text.
        sSql &= "@rptText where visit_id = " & VisitId.ToString
        sSql &= " end else begin "

        ' The column list here is fixed in order, and the five checks below must add their values
        ' in that same order.
        sSql &= "insert into visit_output (visit_id, patient_id, subjective_text, objective_text, assessment_text, plan_text, today_treatment_text, row_version, create_dt) values ("
        sSql &= VisitId.ToString & ", " & PatientId.ToString & ", "

        ' Exactly one of these five positions receives @rptText and the others receive null. For
        ' example, SectId 3 produces "null, null, @rptText, null, null".
        If SectId = 1 Then
            sSql &= "@rptText, "
        Else
            sSql &= "null, "
        End If
        If SectId = 2 Then
            sSql &= "@rptText, "
        Else
            sSql &= "null, "
        End If
        If SectId = 3 Then
            sSql &= "@rptText, "
        Else
            sSql &= "null, "
        End If
        If SectId = 4 Then
            sSql &= "@rptText, "
        Else
            sSql &= "null, "
        End If
        If SectId = 5 Then
            sSql &= "@rptText, "
        Else
            sSql &= "null, "
        End If
        ' A new row starts at row_version 1 and gets create_dt. update_dt is set only when an
        ' existing row is updated.
        sSql &= "1, dbo.offsetdate(" & swglobals.gTimeOffset.ToString & ")) end"

        Try
            ' The connection is opened only when it is closed, so a connection left in another
            ' state such as Broken is passed to the command as it is.
            If swglobals.gDBConnection3.State = Data.ConnectionState.Closed Then
                swglobals.gDBConnection3.Open()
            End If
            cmd = New SqlClient.SqlCommand(sSql, swglobals.gDBConnection3)
            ' The report text travels as a parameter and is used by both the update and the insert
            ' branches, so quotes or RTF braces in it do not affect the SQL text.
            cmd.Parameters.AddWithValue("@rptText", rptText)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Failures are shown to the user in a message box and are not rethrown, so the caller
            ' cannot tell whether the save succeeded.
            MessageBox.Show(ex.ToString)
        Finally
            ' The shared connection is closed whenever it is open, including when it was already
            ' open before this call, so any other code using gDBConnection3 has to reopen it.
            If swglobals.gDBConnection3.State = Data.ConnectionState.Open Then
                swglobals.gDBConnection3.Close()
            End If
        End Try
    End Sub
#End Region

End Class
