' Edits one report sub-section, identified by the report, section and sub-section ids given to the
' constructor. On load it reads the report name, section description, sub-section description and
' print-heading flag through one join and fills the form, leaving only the sub-section name
' editable. Saving writes the trimmed name and a "Y"/"N" flag back to the row keyed by all three
' ids and shows success or failure in a message box. Both queries run on the shared global
' connection, which must already be open.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Public Class frmReportSubSectionsEdit

    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal subSectId As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me._rptId = rptId
        Me._sectId = sectId
        Me._subSectId = subSectId
    End Sub

#Region " Click Event "
    Private mainClass As main_class
    ''' <summary>
    ''' The three ids together are the row key for both the select and the update; they are set
    ''' once, in the constructor.
    ''' </summary>
    Private _sectId, _subSectId, _rptId As Integer
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SubSectionStatus = Nothing
        Me.Close()
    End Sub
#End Region

#Region " Load Event "

    Private Sub frmReportSubSectionsEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mainClass = New main_class
        ' Disables the form's text boxes first; after the query, only the sub-section name is
        ' enabled again and focused.
        mainClass.Enable_Disable_TextBox(Me, False)
        mainClass = Nothing

        Dim sql As String = "Select rm.rpt_name, rs.sect_desc, ss.sub_sect_desc, ss.print_heading"
        sql = sql & " from report_section rs, report_master rm, report_sub_section ss"
        ' Joining on rpt_id as well as sect_id keeps a section id from another report from
        ' matching.
        sql = sql & " where rm.rpt_id = rs.rpt_id and rs.sect_id = ss.sect_id and rs.rpt_id = ss.rpt_id"
        sql = sql & " and ss.rpt_id = @rptId"
        sql = sql & " and ss.sect_id = @sectId"
        sql = sql & " and ss.sub_sect_id = @subSectId"

        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim printHeading As String
        Try
            sqlCmd = New SqlCommand(sql, swglobals.gDBConnection1)
            sqlCmd.Parameters.AddWithValue("@rptId", _rptId)
            sqlCmd.Parameters.AddWithValue("@sectId", _sectId)
            sqlCmd.Parameters.AddWithValue("@subSectId", _subSectId)
            sqlReader = sqlCmd.ExecuteReader
            ' If several rows match, the last one's values remain; if none match, the fields stay
            ' empty and the checkbox keeps its designer state.
            Do While sqlReader.Read
                Try
                    txtReportName.Text = sqlReader("rpt_name").ToString()
                    txtDescription.Text = sqlReader("sect_desc").ToString()
                    txtSubSecName.Text = sqlReader("sub_sect_desc").ToString()
                    ' Assigning a DBNull field to a String throws, so the inner catch skips the
                    ' checkbox while keeping the text values already set.
                    printHeading = sqlReader("print_heading")
                    ' Any value other than "Y" or "N" after trimming leaves the checkbox
                    ' unchanged.
                    If printHeading.Trim = "Y" Then
                        cbPrintDesc.Checked = True
                    ElseIf printHeading.Trim = "N" Then
                        cbPrintDesc.Checked = False
                    End If
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            Loop
        Catch exp As Exception
            Debug.WriteLine("Exception ..!!!! " & exp.Message)
            ' A failed load disables saving, so the form cannot write over a row it could not
            ' read.
            pbSave1.Enabled = False
            MessageBox(Me.Handle, "Error in loading the data ..!!", Me.Text, vbInformation)
        Finally
            If sqlReader IsNot Nothing Then sqlReader.Close()
            sqlCmd.Dispose()
        End Try
        txtSubSecName.Enabled = True
        txtSubSecName.Focus()

    End Sub
#End Region

#Region " Update the Subsection description in the 'subsection' table "

    Private Function saveValue(ByVal subSecDescription As String, ByVal printHeading As String, _
                               ByVal subSectId As Integer) As Boolean
        Dim sql As String
        Dim sqlCmd As SqlCommand
        Try
            sql = "update report_sub_section set sub_sect_desc = @subSectDesc, print_heading = @printHeading, " & _
                    "modified_by = @modifiedBy, " & _
                    "date_modified = dbo.offsetdate(@timeOffset), " & _
                    "update_dt = dbo.offsetdate(@timeOffset)" & _
                    " Where sub_sect_id = @subSectId" & _
                    " AND sect_id = @sectId" & _
                    " AND rpt_id = @rptId"
            sqlCmd = New SqlCommand(sql, swglobals.gDBConnection1)
            ' If(x, "") replaces Nothing with an empty string, so no parameter is a null
            ' reference.
            sqlCmd.Parameters.AddWithValue("@subSectDesc", If(subSecDescription, ""))
            sqlCmd.Parameters.AddWithValue("@printHeading", If(printHeading, ""))
            sqlCmd.Parameters.AddWithValue("@modifiedBy", If(UserName, ""))
            sqlCmd.Parameters.AddWithValue("@timeOffset", swglobals.gTimeOffset)
            sqlCmd.Parameters.AddWithValue("@subSectId", _subSectId)
            sqlCmd.Parameters.AddWithValue("@sectId", _sectId)
            sqlCmd.Parameters.AddWithValue("@rptId", _rptId)
            sqlCmd.ExecuteNonQuery()
            ' True means only that the statement ran without error; an update matching zero rows
            ' still returns True.
            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            sqlCmd.Dispose()
        End Try
    End Function

    Private Sub pbSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave1.Click
        Dim Result As Boolean
        Dim printHeading As String = "N"
        ' Unchecked stores "N" and checked stores "Y", the same values the load maps back to the
        ' checkbox.
        If cbPrintDesc.Checked Then printHeading = "Y"
        Result = saveValue(txtSubSecName.Text.Trim, printHeading.Trim, _subSectId)
        If Result Then
            MessageBox(Me.Handle, "Data is updated successfully ..!!", Me.Text, vbInformation)
        Else
            MessageBox(Me.Handle, "Error in updating the data ..!!", Me.Text, vbInformation)
        End If
    End Sub
#End Region

End Class
