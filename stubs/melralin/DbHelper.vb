' Stand-in for the maker's database helper library (dbHelper). Written from the callers in src/.
Namespace Melralin.Solutions.swdbhelper

    Public Class dbHelper

        Private Shared Function Prepare(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal params() As SqlParameter) As SqlCommand
            If conn.State <> ConnectionState.Open Then conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = type
            If params IsNot Nothing Then
                For Each p As SqlParameter In params
                    If p.Value Is Nothing Then p.Value = DBNull.Value
                    cmd.Parameters.Add(p)
                Next
            End If
            Return cmd
        End Function

        ''' <summary>Runs a query on conn (opening it if closed) and returns its reader.</summary>
        Public Shared Function ExecuteReader(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As SqlDataReader
            Return Prepare(conn, type, sql, params).ExecuteReader()
        End Function

        ''' <summary>Runs a statement on conn (opening it if closed); returns the rows affected.</summary>
        Public Shared Function ExecuteNonQuery(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As Integer
            Using cmd As SqlCommand = Prepare(conn, type, sql, params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

    End Class

End Namespace
