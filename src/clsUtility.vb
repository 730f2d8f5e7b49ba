' Reads report layout settings from the report_admin table and wraps text in RTF control words for
' practice, patient, report, section and sub-section headings. It also opens the shared SQL
' connections. SQLClientHelper.getConnected must run before ReportOptions.LoadReportOptions,
' because the load queries gDBConnection1. The Format functions read the public fields that the
' load fills, so they should be called after it. Each Format function builds its result by passing
' the text through the ByRef helpers, which add formatting first and alignment last.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports melralin.solutions.globals.swglobals

''' <summary>
''' Holds one set of report layout options as public fields, plus the functions that turn them into
''' RTF fragments.
''' </summary>
Public Class ReportOptions
    Public LogoLocAlign As Integer
    Public LogoFile As String
    Public LocationAlign As Integer
    Public PrintPhoneAlign As Boolean
    Public PrintFaxAlign As Boolean
    Public PrintDoctName As Boolean
    Public PrintAddress As Boolean
    Public PrintPatientAddress As Boolean
    Public PrintExternalRefernce As Boolean
    Public ReportHeadingAlign As Integer
    Public ReportHeadingBold As Boolean
    Public ReportHeadingItalic As Boolean
    Public ReportHeadingUnderline As Boolean
    Public SectionHeadingAlign As Integer
    Public SectionHeadingBold As Boolean
    Public SectionHeadingItalic As Boolean
    Public SectionHeadingUnderline As Boolean
    Public SubSectionHeadingAlign As Integer
    Public SubSectionHeadingBold As Boolean
    Public SubSectionHeadingItalic As Boolean
    Public SubSectionHeadingUnderline As Boolean
    Public ClosingText As String
    Public DateAlign As Integer
    Public PageNoAlign As Integer
    Public FooterText As String
    Public FooterTextAlign As Integer
    Public FooterPrintName As Boolean
    Public OpenWith As String

    Public Sub LoadReportOptions()

        Dim sql As String
        Dim Command As SqlCommand
        Dim dr As SqlDataReader

        ' Only the first row returned is used; any further rows are ignored.
        sql = "select * from report_admin"

        Try
            Command = New SqlCommand(sql, gDBConnection1)
            dr = Command.ExecuteReader
            ' The result of Read is not checked. If there is no row, the first column access
            ' throws, the Catch only logs it, and every field keeps the value it had before.
            dr.Read()

            LogoLocAlign = intNullToEmpty(dr("logo_loc_align"))
            LogoFile = sNullToEmpty(dr("logo_file"))
            LocationAlign = intNullToEmpty(dr("location_align"))
            PrintPhoneAlign = booleanNullToEmpty(dr("print_phone_align"))
            PrintFaxAlign = booleanNullToEmpty(dr("print_fax_align"))
            PrintDoctName = booleanNullToEmpty(dr("print_doct_name"))
            PrintAddress = booleanNullToEmpty(dr("print_address"))
            PrintPatientAddress = booleanNullToEmpty(dr("print_patient_address"))
            PrintExternalRefernce = booleanNullToEmpty(dr("print_patient_file_no"))
            ReportHeadingAlign = intNullToEmpty(dr("report_heading_align"))
            ReportHeadingBold = booleanNullToEmpty(dr("report_heading_bold"))
            ReportHeadingItalic = booleanNullToEmpty(dr("report_heading_italic"))
            ReportHeadingUnderline = booleanNullToEmpty(dr("report_heading_underline"))
            SectionHeadingAlign = intNullToEmpty(dr("section_heading_align"))
            SectionHeadingBold = booleanNullToEmpty(dr("section_heading_bold"))
            SectionHeadingItalic = booleanNullToEmpty(dr("section_heading_italic"))
            SectionHeadingUnderline = booleanNullToEmpty(dr("section_heading_underline"))
            SubSectionHeadingAlign = intNullToEmpty(dr("sub_section_heading_align"))
            SubSectionHeadingBold = booleanNullToEmpty(dr("sub_section_heading_bold"))
            SubSectionHeadingItalic = booleanNullToEmpty(dr("sub_section_heading_italic"))
            SubSectionHeadingUnderline = booleanNullToEmpty(dr("sub_section_heading_underline"))
            ClosingText = sNullToEmpty(dr("closeing_text"))
            DateAlign = intNullToEmpty(dr("date_align"))
            PageNoAlign = intNullToEmpty(dr("page_no_align"))
            FooterText = sNullToEmpty(dr("footer_text"))
            FooterTextAlign = intNullToEmpty(dr("footer_text_align"))
            FooterPrintName = booleanNullToEmpty(dr("footer_print_name"))
            OpenWith = sNullToEmpty(dr("open_with"))
        Catch ex As Exception
            Debug.WriteLine("LoadReportOptions => Exception ..!!!! " & ex.Message)

        Finally
            ' Both variables are still Nothing if the failure happened before they were assigned,
            ' so the checks keep the Finally block from throwing.
            If dr IsNot Nothing Then dr.Close()
            If Command IsNot Nothing Then Command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Alignment comes only from LocationAlign. For example, with LocationAlign 2, "Clinic" becomes
    ''' "\pard\qc Clinic".
    ''' </summary>
    Public Function FormatPracticeHeader(ByVal sText As String) As String
        RtfJustify(sText, LocationAlign)
        Return sText
    End Function

    ''' <summary>
    ''' No stored option affects the patient header, so it is always a plain left-aligned paragraph.
    ''' </summary>
    Public Function FormatPatientHeader(ByVal sText As String) As String
        Return "\pard " & sText
    End Function

    ''' <summary>
    ''' The wrappers nest in the order bold, italic, underline. Justify runs last, so \pard lands
    ''' outside the groups. With bold and italic on and align 3, "Report" becomes "\pard\qr \i \b
    ''' Report\b0\i0", which is then preceded by a paragraph break and a blank paragraph.
    ''' </summary>
    Public Function FormatReportHeading(ByVal sText As String) As String
        If ReportHeadingBold Then RtfMakeBold(sText)
        If ReportHeadingItalic Then RtfMakeItalic(sText)
        If ReportHeadingUnderline Then RtfMakeUnderline(sText)
        RtfJustify(sText, ReportHeadingAlign)
        Return "\par" & vbCrLf & "\pard\par " & sText
    End Function

    Public Function FormatSection(ByVal sText As String) As String
        If SectionHeadingBold Then RtfMakeBold(sText)
        If SectionHeadingItalic Then RtfMakeItalic(sText)
        If SectionHeadingUnderline Then RtfMakeUnderline(sText)
        RtfJustify(sText, SectionHeadingAlign)
        ' The trailing "\pard\par " ends the heading and resets alignment, so body text after a
        ' section starts left-aligned.
        Return "\par" & vbCrLf & "\pard\par" & vbCrLf & sText & vbCrLf & "\pard\par "
    End Function

    Public Function FormatSubSection(ByVal sText As String) As String
        If SubSectionHeadingBold Then RtfMakeBold(sText)
        If SubSectionHeadingItalic Then RtfMakeItalic(sText)
        If SubSectionHeadingUnderline Then RtfMakeUnderline(sText)
        RtfJustify(sText, SubSectionHeadingAlign)
        ' No closing \pard is added here, unlike FormatSection, so text that follows keeps the
        ' sub-section's alignment until it starts its own paragraph.
        Return "\par" & vbCrLf & "\pard\par" & vbCrLf & sText
    End Function

    ''' <summary>
    ''' The argument is ByRef, so the caller's variable is wrapped in place. The Format functions
    ''' rely on this to stack several wrappers on one string.
    ''' </summary>
    Public Sub RtfMakeBold(ByRef sText As String)
        sText = "\b " & sText & "\b0"
    End Sub

    Public Sub RtfMakeItalic(ByRef sText As String)
        sText = "\i " & sText & "\i0"
    End Sub

    Public Sub RtfMakeUnderline(ByRef sText As String)
        sText = "\ul " & sText & "\ulnone"
    End Sub

    ''' <summary>
    ''' Align 2 produces \qc and 3 produces \qr. Any other value, including the 0 that a null
    ''' column gives, produces a plain left "\pard".
    ''' </summary>
    Public Sub RtfJustify(ByRef sText As String, ByVal Align As Integer)
        If Align = 2 Then
            sText = "\pard\qc " & sText
        ElseIf Align = 3 Then
            sText = "\pard\qr " & sText
        Else
            sText = "\pard " & sText
        End If
    End Sub
End Class

''' <summary>
''' Has no members.
''' </summary>
Public Class showReport

End Class

Public Class SQLClientHelper

    Public Sub getConnected()

        ' The null-conditional gives Nothing when the "ReportEngine" entry is missing. In VB,
        ' Nothing = "" is True, so both a missing and an empty entry fall through to the built-in
        ' string below.
        Dim ConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("ReportEngine")?.ConnectionString

        Try
            If ConnectionString = "" Then
                ConnectionString = "initial catalog=" & "Report Engine" & "; data Source=" & "dbserver.example" & "; User ID=" & "sa" & ";"
            End If

            ' Each call replaces gDBConnection1 with a new connection object. A new SqlConnection
            ' starts closed, so the Open branch runs.
            gDBConnection1 = New SqlConnection(ConnectionString)

            If gDBConnection1.State = ConnectionState.Open Then
            Else
                gDBConnection1.Open()
                Debug.WriteLine("1st Connection established Successful..!! ")
            End If

        Catch ex As Exception
            Debug.WriteLine("Could not establish connection ..!! " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Does not construct gDBConnection2; it only opens the existing object. If that object is
    ''' Nothing, the State access throws and the exception is only logged.
    ''' </summary>
    Public Sub get2Connected()


        Try
            If gDBConnection2.State = ConnectionState.Open Then
            Else
                gDBConnection2.Open()
                Debug.WriteLine("2nd Connection established Successful..!! ")
            End If

        Catch ex As Exception
            Debug.WriteLine("2nd Could not establish connection ..!! " & ex.Message)

        End Try

    End Sub

End Class
