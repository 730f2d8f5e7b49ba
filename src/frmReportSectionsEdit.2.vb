' Edits one report section, chosen by the report and section ids given to the constructor. On
' load, the form reads the report name, the section description and the print-heading flag for
' that pair through the shared connection and fills the controls. It then switches off the form's
' text boxes except the description. Save turns the checkbox into "Y" or "N" and writes the
' description, the flag and the modifier back to the same row. It then shows a message with the
' outcome.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports melralin.solutions.liberror
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.globals

Public Class frmReportSectionsEdit

	Private mainclass As main_class
	Private _printHeading As String
	Private _sectId As Integer
	''' <summary>
	''' Both ids are set once in the constructor, and together they pick the single report_section
	''' row that both load and save act on.
	''' </summary>
	Private _rptId As Integer

	Public Sub New(rptId As Integer, sectId As Integer)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		_rptId = rptId
		_sectId = sectId
	End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        SectionStatus = Nothing
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True whenever the update runs without throwing, even if no row matched. The
    ''' description is trimmed before it is stored. Errors go to debug output and are not raised.
    ''' </summary>
    Private Function saveValue(ByVal sectId As Integer, ByVal sectionDescription As String, ByVal printHeading As String) As Boolean
        Dim cmd As SqlCommand
        Try
            ' The modified and update timestamps come from the database server's clock through
            ' getDate.
            Dim Update_stmt As String = "update report_section set sect_desc = @sect_desc, print_heading = @print_heading, modified_by = @modified_by, " + _
                                        "date_modified = getDate(), update_dt = getDate()" + _
                                        " Where sect_id = " + CStr(sectId) + " AND rpt_id = " + CStr(_rptId)
            cmd = New SqlCommand(Update_stmt, gDBConnection1)
            cmd.Parameters.AddWithValue("@sect_desc", sectionDescription.Trim())
            cmd.Parameters.AddWithValue("@print_heading", printHeading)
            ' A null UserName is stored as an empty string.
            cmd.Parameters.AddWithValue("@modified_by", If(UserName, ""))
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Debug.WriteLine("Error in updating the value " + ex.Message)
            Return False
        Finally
            cmd.Dispose()
        End Try
    End Function
    Private Sub pbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave.Click
        ' An unchecked box maps to "N" and a checked one to "Y", the same values the load routine
        ' reads.
        Dim pheading As String = "N"
        If chPrintDesc.Checked Then
            pheading = "Y"
        End If
        If saveValue(_sectId, txtDescription.Text, pheading) Then
            MessageBox(Me.Handle, "Data is updated successfully ..!!", Me.Text, &H40)
        Else
            MessageBox(Me.Handle, "Error in updating the data ..!!", Me.Text, &H40)
        End If
    End Sub
    Private Sub frmReportSectionsEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Select_stmt As String = " Select rm.rpt_name, rs.sect_desc, rs.print_heading"
        Select_stmt = Select_stmt + " from report_section rs, report_master rm"
        Select_stmt = Select_stmt + " Where rm.rpt_id = rs.rpt_id AND rs.sect_id = " + CStr(_sectId) + " AND rs.rpt_id = " + CStr(_rptId)
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Try
            cmd = New SqlCommand(Select_stmt, gDBConnection1)
            reader = cmd.ExecuteReader
            ' If several rows match, the last row's values stay in the controls. If none match,
            ' the controls keep their defaults.
            While (reader.Read())
                ' A failure while converting one row, such as a null column, is logged, and the
                ' loop goes on.
                Try
                    txtReportName.Text = CType(reader("rpt_name"), String)
                    txtDescription.Text = CType(reader("sect_desc"), String)
                    _printHeading = CType(reader("print_heading"), String)
                    ' "Y" is compared after trimming and "N" without it. Any other value leaves
                    ' the checkbox as it was.
                    If _printHeading.Trim = "Y" Then
                        chPrintDesc.Checked = True
                    ElseIf _printHeading = "N" Then
                        chPrintDesc.Checked = False
                    End If
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " + ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " + ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
            cmd.Dispose()
        End Try
        ' calling enable disable funcion on form load
        mainclass = New main_class
        ' This runs even when the query failed. After it, the description box alone is re-enabled
        ' and focused.
        mainclass.Enable_Disable_TextBox(Me, False)
        mainclass = Nothing
        txtDescription.Enabled = True
        txtDescription.Focus()
    End Sub

End Class
