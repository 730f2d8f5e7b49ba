' Holds one report section's description, sequence number and id, and writes a new sequence number
' for that section to report_section through the shared connection gDBConnection1. The in-memory
' SeqNo is changed only after the database write succeeds.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Public Class ReportSection

#Region " Variables "
    Public SectionDesc As String
    Public SeqNo As Integer
    Public SectId As Integer
#End Region

#Region "Functions"
    ''' <summary>
    ''' The row is found by this object's SectId plus the given rptId. Returns True on success; any
    ''' exception goes to debug output and returns False, leaving SeqNo unchanged.
    ''' </summary>
    Public Function UpdateSeqNo(ByVal rptId As Integer, ByVal newSeqNo As Integer) As Boolean
        Dim cmdCom As SqlClient.SqlCommand
        Dim sSQL As String
        Try
            'this method updates the db with seq no
            sSQL = "update report_section set seq_no = @seq_no" & _
            " Where sect_id = @sect_id AND rpt_id = @rpt_id"
            cmdCom = New SqlClient.SqlCommand(sSQL, gDBConnection1)
            cmdCom.Parameters.AddWithValue("@seq_no", newSeqNo)
            cmdCom.Parameters.AddWithValue("@sect_id", SectId)
            cmdCom.Parameters.AddWithValue("@rpt_id", rptId)
            cmdCom.ExecuteNonQuery()

            'after successful updatation update the members value in the object
            SeqNo = newSeqNo
            Return True

        Catch ex As Exception

            Debug.WriteLine("Error in updating the value " & ex.Message)
            Return False
        Finally
            cmdCom.Dispose()
        End Try

    End Function
#End Region


End Class
