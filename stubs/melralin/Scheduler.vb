' Stand-in for the maker's scheduler library: its report factory and a plain viewer window that
' tells which report it was asked to show and for which dates.
Namespace SchedulerShared

    Public Class SchedulerReports
        Public Function GetC1Report(ByVal type As ReportViewer.ReportType) As C1.C1Report.C1Report
            Dim report As New C1.C1Report.C1Report
            report.ReportName = ReportViewer.TitleOf(type)
            Return report
        End Function
    End Class

    Public Class ReportViewer
        Inherits Form

        Public Enum ReportType
            ACRAddendumOperativeReport
            PatientStatusReport
        End Enum

        Public ReadOnly Property Type As ReportType
        Public ReadOnly Property Report As C1.C1Report.C1Report
        Public ReadOnly Property FromDate As String
        Public ReadOnly Property ToDate As String
        Public ReadOnly Property lblReport As Label

        Public Shared Function TitleOf(ByVal type As ReportType) As String
            If type = ReportType.ACRAddendumOperativeReport Then Return "ACR Addendum Operative Report"
            Return "Patient Status Report"
        End Function

        Public Sub New(ByVal type As ReportType, ByVal report As C1.C1Report.C1Report, ByVal fromDate As String, ByVal toDate As String)
            GC.SuppressFinalize(Me)   ' shown with ShowDialog and never disposed, as swfrmStandard
            Me.Type = type
            Me.Report = report
            Me.FromDate = fromDate
            Me.ToDate = toDate
            Text = TitleOf(type)
            ClientSize = New Size(420, 120)
            lblReport = New Label With {.Name = "lblReport", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                        .Text = TitleOf(type) & vbCrLf & "From " & fromDate & " to " & toDate}
            Dim ok As New Button With {.Name = "btnClose", .Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.Add(lblReport)
            Controls.Add(ok)
            AcceptButton = ok
        End Sub
    End Class

End Namespace
