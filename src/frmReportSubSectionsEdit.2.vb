''' <summary>
''' Edits one report sub-section, picked by the report, section and sub-section ids passed to the
''' constructor. On load the form reads the report name, section description, sub-section name and
''' print-heading flag for those ids into its controls, and the save button writes the name and flag
''' back. The checkbox becomes a "Y" or "N" flag on save, and a "Y" or "N" value read on load sets
''' the checkbox. Both statements run on the shared global connection.
''' </summary>
Public Class frmReportSubSectionsEdit
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal subSectId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The Load handler reads these ids, so they are set here, before the form can be shown.
        _rptId = rptId
        _sectId = sectId
        _subSectId = subSectId
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private mainClass As main_class
    Private _sectId As Integer
    Private _subSectId As Integer
    Private _rptId As Integer

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SubSectionStatus = Nothing
        Me.Close()
    End Sub

    Private Sub frmReportSubSectionsEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mainClass = New main_class
        ' Every text box is disabled first; only the sub-section name is enabled again after
        ' a successful load, so report and section names stay read-only.
        mainClass.Enable_Disable_TextBox(Me, False)
        ' The helper is needed only to disable the text boxes, so it is released straight away.
        mainClass = Nothing
        Dim strselect As String = "Select rm.rpt_name, rs.sect_desc, ss.sub_sect_desc, ss.print_heading"
        strselect = strselect & " from report_section rs, report_master rm, report_sub_section ss"
        ' Sub-sections are matched on both sect_id and rpt_id, so equal section ids in other
        ' reports are not picked up.
        strselect = strselect & " where rm.rpt_id = rs.rpt_id and rs.sect_id = ss.sect_id and rs.rpt_id = ss.rpt_id"
        strselect = strselect & " and ss.rpt_id = @rptId"
        strselect = strselect & " and ss.sect_id = @sectId"
        strselect = strselect & " and ss.sub_sect_id =  @subSectId"
        '--------------------------------------------------------------
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Try
            cmd = New SqlClient.SqlCommand(strselect, melralin.solutions.globals.swglobals.gDBConnection1)
            cmd.Parameters.AddWithValue("@rptId", _rptId)
            cmd.Parameters.AddWithValue("@sectId", _sectId)
            cmd.Parameters.AddWithValue("@subSectId", _subSectId)
            reader = cmd.ExecuteReader()
            ' If more than one row matches, the last row's values stay in the controls. If none
            ' match, the boxes stay empty, but the name box is still enabled below.
            While reader.Read
                ' A NULL sub-section name or print heading cannot be converted to String and throws here, so the remaining
                ' fields of that row stay as they were; the loop still goes on to the next row.
                Try
                    txtReportName.Text = reader.Item("rpt_name").ToString
                    txtDescription.Text = reader.Item("sect_desc").ToString
                    txtSubSecName.Text = reader.Item("sub_sect_desc")
                    Dim printHeading As String = reader.Item("print_heading")
                    ' Only "Y" or "N" after trimming changes the checkbox. Any other value leaves
                    ' it as it was.
                    If printHeading.Trim = "Y" Then
                        cbPrintDesc.Checked = True
                    ElseIf printHeading.Trim = "N" Then
                        cbPrintDesc.Checked = False
                    End If
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
            ' When the query fails, saving is blocked. Exit Sub also skips enabling the name box,
            ' though the Finally block still runs first.
            pbSave1.Enabled = False
            Exit Sub
        Finally
            ' The reader is Nothing when ExecuteReader itself failed.
            If reader IsNot Nothing Then reader.Close()
            cmd.Dispose()
        End Try
        txtSubSecName.Enabled = True
        txtSubSecName.Focus()
    End Sub
    ''' <summary>
    ''' Returns True whenever the update runs without an exception, even if no row matched, because
    ''' the affected row count is not checked.
    ''' </summary>
    Private Function saveValue(ByVal subSecDescription As String, ByVal printHeading As String, ByVal subSectId As Integer) As Boolean
        Dim cmd As SqlClient.SqlCommand
        Try
            Dim strSqlUpdate As String = "update report_sub_section set sub_sect_desc = @subSectDesc" & _
                ", print_heading = @printHeading" & _
                ", modified_by = @modifiedBy" & _
                ", date_modified = getDate(), update_dt = getDate()" & _
                " Where sub_sect_id = @subSectId" & _
                " AND sect_id = @sectId" & _
                " AND rpt_id = @rptId"
            cmd = New SqlClient.SqlCommand(strSqlUpdate, melralin.solutions.globals.swglobals.gDBConnection1)
            cmd.Parameters.AddWithValue("@subSectDesc", subSecDescription)
            cmd.Parameters.AddWithValue("@printHeading", printHeading)
            ' Concatenating with an empty string turns a Nothing user name into an empty string.
            cmd.Parameters.AddWithValue("@modifiedBy", UserName & "")
            cmd.Parameters.AddWithValue("@subSectId", _subSectId)
            cmd.Parameters.AddWithValue("@sectId", _sectId)
            cmd.Parameters.AddWithValue("@rptId", _rptId)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            cmd.Dispose()
        End Try
    End Function

    Private Sub pbSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave1.Click
        ' Defaults to "N", so an unchecked box saves "N" and a checked one saves "Y".
        Dim strPrintHeading As String = "N"
        If cbPrintDesc.Checked Then
            strPrintHeading = "Y"
        End If
        ' The name is trimmed before saving, so for example "  Totals " is stored as "Totals".
        If saveValue(txtSubSecName.Text.Trim, strPrintHeading.Trim, _subSectId) Then
            MessageBox(Me.Handle, "Data is updated successfully ..!!", Me.Text, 64)
        Else
            MessageBox(Me.Handle, "Error in updating the data ..!!", Me.Text, 64)
        End If
    End Sub
End Class
