' Adds a shorter getReport overload that forwards every argument to a longer getReport overload,
' filling two extra positional arguments with -1.
Imports System.Text
Imports melralin.utilities
Imports C1.C1Report
Imports melralin.Solutions.RTFFormatter

Partial Public Class generateReport

    ' main call to get the formatted data
    Public Function getReport(ByVal reportId As Integer, ByVal ReportName As String, ByVal patientId As Integer, ByVal visitId As Integer, _
                              ByRef HeaderInfo As ReportHeaderInfo, ByRef RtfReportBody As StringBuilder, ByVal RptOptions As ReportOptions, _
                              ByVal NoteType As Integer, ByVal VisitType As String, ByVal VisitStage As String) As Boolean
        ' HeaderInfo and RtfReportBody are passed on ByRef, so whatever the longer overload
        ' assigns to them reaches this caller, and its Boolean result is returned unchanged.
        Return getReport(reportId, ReportName, patientId, visitId, HeaderInfo, RtfReportBody, RptOptions, -1, -1, NoteType, VisitType, VisitStage)
    End Function

End Class
