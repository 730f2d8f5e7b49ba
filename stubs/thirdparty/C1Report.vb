' Stand-in for the ComponentOne report type (C1.C1Report.C1Report): the callers only hand it on
' to the scheduler's report viewer, so it carries the name of the report it was made for.
Namespace C1.C1Report
    Public Class C1Report
        Public ReportName As String = ""
    End Class
End Namespace
