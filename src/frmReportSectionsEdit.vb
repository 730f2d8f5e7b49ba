' Lets the user edit one report section, identified by the report id and section id passed to the
' constructor. On load it reads the report name, section description and print-heading flag from
' report_section joined to report_master, and fills the form. On save it writes the trimmed
' description and a Y/N flag back, and stamps the modifier and the offset dates. Both queries run
' on the shared gDBConnection1 and never open it, so it must already be open.
Imports Melralin.Solutions.Globals.swglobals
Imports System.Data.SqlClient

Public Class frmReportSectionsEdit

    Inherits swfrmStandard.swfrmStandard

    Dim mainclass As main_class
    Dim _printHeading As String
    ''' <summary>
    ''' Set once in the constructor, this and _rptId form the composite key for both the select and
    ''' the update.
    ''' </summary>
    Dim _sectId As Integer
    Dim _rptId As Integer

    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer)

        'This call is required by the Windows Form Designer.

        MyBase.New()
        Me.InitializeComponent()
        _rptId = rptId
        _sectId = sectId
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SectionStatus = Nothing
        Me.Close()

    End Sub

    Private Function saveValue(ByVal sectId As Integer, _
                               ByVal sectionDescription As String, _
                               ByVal printHeading As String) As Boolean

        Dim sqlupd As String
        Dim commandObj As SqlCommand

        Try
            ' The WHERE clause matches on both sect_id and rpt_id, so a section id only updates
            ' the row under this report. date_modified and update_dt get the same offset date.
            sqlupd = "update report_section set sect_desc = @sectDesc" & _
                     ", print_heading = @printHeading" & _
                     ", modified_by = @modifiedBy" & _
                     ", date_modified = dbo.offsetdate(@timeOffset)" & _
                     ", update_dt = dbo.offsetdate(@timeOffset)" & _
                     " Where sect_id = @sectId" & _
                     " AND rpt_id = @rptId"

            commandObj = New SqlCommand(sqlupd, gDBConnection1)
            ' Only the description is trimmed. The heading flag is always exactly "Y" or "N" from
            ' pbSave_Click.
            commandObj.Parameters.AddWithValue("@sectDesc", sectionDescription.Trim())
            commandObj.Parameters.AddWithValue("@printHeading", printHeading)
            ' If UserName is Nothing, an empty string is stored instead of a database null.
            commandObj.Parameters.AddWithValue("@modifiedBy", If(UserName, String.Empty))
            commandObj.Parameters.AddWithValue("@timeOffset", gTimeOffset)
            commandObj.Parameters.AddWithValue("@sectId", sectId)
            commandObj.Parameters.AddWithValue("@rptId", _rptId)
            commandObj.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            commandObj.Dispose()
        End Try
    End Function

    Private Sub pbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave.Click

        ' The checkbox maps to the single-character flag: checked gives "Y", unchecked keeps the
        ' default "N".
        Dim printHead As String = "N"
        Dim mystring As String
        Dim mytitle As String
        If chPrintDesc.Checked Then printHead = "Y"

        If saveValue(_sectId, txtDescription.Text, printHead) Then

            mystring = "Data is updated successfully ..!!"
            ' The form title is captured and reassigned after the message box so the title shown
            ' in the box stays on the form.
            mytitle = Me.Text
            MessageBox(Me.Handle, mystring, mytitle, vbInformation)
            Me.Text = mytitle

        Else
            mystring = "Error in updating the data ..!!"
            mytitle = Me.Text
            MessageBox(Me.Handle, mystring, mytitle, vbInformation)
            Me.Text = mytitle
        End If

    End Sub

    Private Sub frmReportSectionsEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sqlstr As String
        Dim mycommandObj As SqlCommand
        Dim myReader As SqlDataReader

        sqlstr = " Select rm.rpt_name, rs.sect_desc, rs.print_heading"
        sqlstr += " from report_section rs, report_master rm"
        sqlstr += " Where rm.rpt_id = rs.rpt_id AND rs.sect_id = @sectId AND rs.rpt_id = @rptId"
        Try
            mycommandObj = New SqlCommand(sqlstr, gDBConnection1)
            mycommandObj.Parameters.AddWithValue("@sectId", _sectId)
            mycommandObj.Parameters.AddWithValue("@rptId", _rptId)
            myReader = mycommandObj.ExecuteReader()

            ' If no row matches, the fields stay blank. If several rows come back, the last one
            ' read wins.
            While myReader.Read()
                ' A bad row, such as a null print_heading that can't convert to String, is logged
                ' and skipped without aborting the load.
                Try
                    txtReportName.Text = myReader("rpt_name").ToString()
                    txtDescription.Text = myReader("sect_desc").ToString()
                    _printHeading = myReader("print_heading")

                    ' Only the "Y" test trims the value. Any value other than "Y" or "N" leaves
                    ' the checkbox as it was.
                    If _printHeading.Trim() = "Y" Then
                        chPrintDesc.Checked = True
                    ElseIf _printHeading = "N" Then
                        chPrintDesc.Checked = False
                    End If

                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While

        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
            ' If the load fails, saving is blocked so an empty form can't overwrite the stored
            ' section.
            pbSave.Enabled = False
            MessageBox(Me.Handle, "Error in loading the data ..!!", Me.Text, vbInformation)
        Finally
            If myReader IsNot Nothing Then myReader.Close()
            mycommandObj.Dispose()
        End Try

        mainclass = New main_class
        mainclass.Enable_Disable_TextBox(Me, False)
        mainclass = Nothing
        ' The description is re-enabled after the Enable_Disable_TextBox call, so it stays the one
        ' editable field whatever that call set.
        txtDescription.Enabled = True
        txtDescription.Focus()

    End Sub

End Class
