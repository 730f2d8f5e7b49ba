''' <summary>
''' Edit form created with a report id, its name and a caller code. The name fills txtName, and the
''' id and caller code are kept for SaveComplete.
''' </summary>
Public Class frmReportEdit
    Private _caller, _reportId As Integer

    Public Sub New(ByVal ReportId As Integer, ByVal ReportName As String, ByVal Caller As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        txtName.Text = ReportName
        _reportId = ReportId
        _caller = Caller

    End Sub

    Public Overrides Function SaveComplete() As Boolean
        ' Only caller code 1 runs CopyReport; any other value returns without doing anything.
        If _caller = 1 Then
            CopyReport()
        End If

    End Function
    Private Function CopyReport()
        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim sSQL As String
        Dim newreportid As Integer
        newreportid = 77
        sSQL = "insert into report_masterselect * from report_master"

    End Function

End Class
