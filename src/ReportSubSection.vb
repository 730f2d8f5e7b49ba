' Represents a report sub-section bound at construction to its parent section id. It persists a
' new sequence number to report_sub_section, matched on sub-section, section and report id, and
' mirrors that value in SeqNo only after the write.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Public Class ReportSubSection
    Public SectionId As Integer
    Public SubSectId As Integer
    Public Description As String
    Public LabelId As Integer
    Public SeqNo As Integer

#Region " New "
    Public Sub New(ByVal sectId As Integer)
        MyBase.New()
        SectionId = sectId

    End Sub
#End Region

#Region " Functions "
    ''' <summary>
    ''' Works like the section-level update, but the WHERE needs sub_sect_id, sect_id and rpt_id all
    ''' to match, so SubSectId and SectionId must both be set first. On any exception it writes the
    ''' message to debug output, returns False and keeps the old SeqNo.
    ''' </summary>
    Public Function UpdateSeqNo(ByVal rptId As Integer, ByVal newSeqNo As Integer) As Boolean
        Dim cmdCom As SqlClient.SqlCommand
        Dim sSQL As String
        Try
            'this method updates the db with seq no
            sSQL = "update report_sub_section set seq_no = @seq_no" & _
            " Where sub_sect_id = @sub_sect_id" & _
            " AND sect_id = @sect_id AND rpt_id = @rpt_id"
            Trace.WriteLine(sSQL)

            cmdCom = New SqlClient.SqlCommand(sSQL, gDBConnection1)
            cmdCom.Parameters.AddWithValue("@seq_no", newSeqNo)
            cmdCom.Parameters.AddWithValue("@sub_sect_id", SubSectId)
            cmdCom.Parameters.AddWithValue("@sect_id", SectionId)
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
