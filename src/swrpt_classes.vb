' Opens the shared database connections, loads one row of report layout settings, and turns
' practice and patient header fields into RTF fragments. getConnected must run before
' ReportOptions.LoadReportOptions, because that query runs on gDBConnection1. ReportHeaderInfo
' joins its non-empty fields into lines with BuildSection, then passes the text to a ReportOptions
' Format method. That method's stored alignment and bold, italic and underline settings decide
' which RTF control words wrap the text. The Rtf helpers change their argument in place through
' ByRef instead of returning a new string.
Option Explicit On 

Imports System.Data.SqlClient
Imports melralin.solutions.globals

Public Class SQLClient

    ''' <summary>
    ''' Each call replaces gDBConnection1 with a new connection. A failure is written to debug
    ''' output and then raised to the caller.
    ''' </summary>
    Public Sub getConnected()
        ' The ?. operator yields Nothing when the config has no ReportEngine entry. VB treats
        ' Nothing as equal to "" in the test below, so a missing entry and an empty one both use
        ' the built-in fallback string.
        Dim sServerInfo As String = System.Configuration.ConfigurationManager.ConnectionStrings("ReportEngine")?.ConnectionString
        Try
            If sServerInfo = "" Then
                sServerInfo = "initial catalog=Report Engine; data Source=dbserver.example; User ID=sa;"
            End If

            ' A newly constructed SqlConnection starts Closed, so on this path the State check
            ' always leads to Open.
            gDBConnection1 = New SqlConnection(sServerInfo)
            If gDBConnection1.State <> ConnectionState.Open Then
                gDBConnection1.Open()
                System.Diagnostics.Debug.WriteLine("1st Connection established Successful..!! ")
            End If
        Catch er As Exception
            System.Diagnostics.Debug.WriteLine("Could not establish connection ..!! " & er.Message)
            ' Throw without an argument rethrows with the original stack trace, so the caller sees
            ' the real SqlClient failure.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens gDBConnection2 but never creates it, so that connection must already be assigned. If
    ''' it is Nothing, reading State throws into the Catch. Errors are only logged, never raised, so
    ''' callers can learn the outcome only from the connection's State.
    ''' </summary>
    Public Sub get2Connected()
        Try
            If gDBConnection2.State <> ConnectionState.Open Then
                gDBConnection2.Open()
                System.Diagnostics.Debug.WriteLine("2nd Connection established Successful..!! ")
            End If
        Catch er As Exception
            System.Diagnostics.Debug.WriteLine("2nd Could not establish connection ..!! " & er.Message)
        End Try
    End Sub
End Class


Public Class showReport

End Class

''' <summary>
''' Holds the single row of report_admin layout settings and applies them as RTF control words
''' around header text.
''' </summary>
Public Class ReportOptions

    ''' <summary>
    ''' Integer alignment fields are read by RtfJustify: 2 centers, 3 right-aligns, and any other
    ''' value gives a plain default paragraph.
    ''' </summary>
    Public LogoLocAlign As Integer
    Public LogoFile As String
    Public LocationAlign As Integer
    ''' <summary>
    ''' PrintPhoneAlign and PrintFaxAlign are Booleans despite their names. FormatPracticeInfo uses
    ''' them only to include or leave out the phone and fax lines.
    ''' </summary>
    Public PrintPhoneAlign As Boolean
    Public PrintFaxAlign As Boolean
    Public PrintDoctName As Boolean
    Public PrintAddress As Boolean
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

    ''' <summary>
    ''' Needs gDBConnection1 already open. Only the first row is read, and the result of Read is not
    ''' checked. With an empty table the first column access throws, and the error is logged and
    ''' swallowed. Every field then keeps its previous value, which is 0, False or Nothing on a new
    ''' instance.
    ''' </summary>
    Public Sub LoadReportOptions()
        Dim oCmd As SqlCommand
        Dim oTbl As SqlDataReader
        Dim strOptions As String
        strOptions = "select * from report_admin"
        Try
            oCmd = New SqlCommand(strOptions, gDBConnection1)
            oTbl = oCmd.ExecuteReader
            oTbl.Read()
            Me.LogoLocAlign = intNullToEmpty(oTbl("logo_loc_align"))
            Me.LogoFile = sNullToEmpty(oTbl("logo_file"))
            Me.LocationAlign = intNullToEmpty(oTbl("location_align"))
            Me.PrintPhoneAlign = booleanNullToEmpty(oTbl("print_phone_align"))
            Me.PrintFaxAlign = booleanNullToEmpty(oTbl("print_fax_align"))
            Me.PrintDoctName = booleanNullToEmpty(oTbl("print_doct_name"))
            Me.PrintAddress = booleanNullToEmpty(oTbl("print_address"))
            Me.ReportHeadingAlign = intNullToEmpty(oTbl("report_heading_align"))
            Me.ReportHeadingBold = booleanNullToEmpty(oTbl("report_heading_bold"))
            Me.ReportHeadingItalic = booleanNullToEmpty(oTbl("report_heading_italic"))
            Me.ReportHeadingUnderline = booleanNullToEmpty(oTbl("report_heading_underline"))
            Me.SectionHeadingAlign = intNullToEmpty(oTbl("section_heading_align"))
            Me.SectionHeadingBold = booleanNullToEmpty(oTbl("section_heading_bold"))
            Me.SectionHeadingItalic = booleanNullToEmpty(oTbl("section_heading_italic"))
            Me.SectionHeadingUnderline = booleanNullToEmpty(oTbl("section_heading_underline"))
            Me.SubSectionHeadingAlign = intNullToEmpty(oTbl("sub_section_heading_align"))
            Me.SubSectionHeadingBold = booleanNullToEmpty(oTbl("sub_section_heading_bold"))
            Me.SubSectionHeadingItalic = booleanNullToEmpty(oTbl("sub_section_heading_italic"))
            Me.SubSectionHeadingUnderline = booleanNullToEmpty(oTbl("sub_section_heading_underline"))
            Me.ClosingText = sNullToEmpty(oTbl("closeing_text"))
            Me.DateAlign = intNullToEmpty(oTbl("date_align"))
            Me.PageNoAlign = intNullToEmpty(oTbl("page_no_align"))
            Me.FooterText = sNullToEmpty(oTbl("footer_text"))
            Me.FooterTextAlign = intNullToEmpty(oTbl("footer_text_align"))
            Me.FooterPrintName = booleanNullToEmpty(oTbl("footer_print_name"))
            Me.OpenWith = sNullToEmpty(oTbl("open_with"))
        Catch er As Exception
            System.Diagnostics.Debug.WriteLine("LoadReportOptions => Exception ..!!!! " & er.Message)
        Finally
            ' The null checks cover a failure in the SqlCommand constructor or in ExecuteReader.
            ' Closing the reader frees the connection for the next command, since a SqlConnection
            ' without MARS allows only one open reader.
            If Not oTbl Is Nothing Then oTbl.Close()
            If Not oCmd Is Nothing Then oCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Only LocationAlign applies here, with no font styling. For example, with LocationAlign 3,
    ''' "Clinic" becomes "\pard\qr Clinic".
    ''' </summary>
    Public Function FormatPracticeHeader(ByVal sText As String) As String

        RtfJustify(sText, LocationAlign)
        Return sText
    End Function

    ''' <summary>
    ''' Ignores every option and always starts a plain left-aligned paragraph.
    ''' </summary>
    Public Function FormatPatientHeader(ByVal sText As String) As String

        Return "\pard " & sText
    End Function

    ''' <summary>
    ''' Styling wraps the text from the inside out, and justification is added last so the paragraph
    ''' reset comes before any character formatting. For example, bold and italic with alignment 2
    ''' turn "Tests" into "\pard\qc \i \b Tests\b0\i0", which is returned after "\par", CRLF and
    ''' "\pard\par ".
    ''' </summary>
    Public Function FormatReportHeading(ByVal sText As String) As String

        If ReportHeadingBold Then RtfMakeBold(sText)

        If ReportHeadingItalic Then RtfMakeItalic(sText)

        If ReportHeadingUnderline Then RtfMakeUnderline(sText)

        RtfJustify(sText, ReportHeadingAlign)

        Return "\par" & Chr(13) & Chr(10) & "\pard\par " & sText
    End Function

    Public Function FormatSection(ByVal sText As String) As String

        If SectionHeadingBold Then RtfMakeBold(sText)

        If SectionHeadingItalic Then RtfMakeItalic(sText)

        If SectionHeadingUnderline Then RtfMakeUnderline(sText)

        RtfJustify(sText, SectionHeadingAlign)

        ' Unlike FormatSubSection, this ends with CRLF and "\pard\par ". The heading paragraph is
        ' closed and alignment resets before whatever text comes next.
        Return "\par" & Chr(13) & Chr(10) & "\pard" & "\par" & Chr(13) & Chr(10) & sText & Chr(13) & Chr(10) & "\pard\par "
    End Function

    Public Function FormatSubSection(ByVal sText As String) As String

        If SubSectionHeadingBold Then RtfMakeBold(sText)

        If SubSectionHeadingItalic Then RtfMakeItalic(sText)

        If SubSectionHeadingUnderline Then RtfMakeUnderline(sText)

        RtfJustify(sText, SubSectionHeadingAlign)

        ' There is no closing \par, so text appended after the sub-heading stays in the same
        ' justified paragraph until the caller ends it.
        Return "\par" & Chr(13) & Chr(10) & "\pard" & "\par" & Chr(13) & Chr(10) & sText
    End Function

    Public Sub RtfMakeBold(ByRef sText As String)
        ' \b0 turns bold off again, so only sText is bold. For example, "X" becomes "\b X\b0".
        sText = "\b " & sText & "\b0"
    End Sub

    Public Sub RtfMakeItalic(ByRef sText As String)
        sText = "\i " & sText & "\i0"
    End Sub

    Public Sub RtfMakeUnderline(ByRef sText As String)
        sText = "\ul " & sText & "\ulnone"
    End Sub

    ''' <summary>
    ''' For example, RtfJustify("Hi", 2) sets sText to "\pard\qc Hi", while an Align of 0, 1 or
    ''' anything else gives "\pard Hi".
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
''' Holds practice, patient and visit text fields and builds the practice and patient header blocks
''' from them.
''' </summary>
Public Class ReportHeaderInfo

    Public PracticeName As String
    Public PracticeAddress As String
    Public PracticeCityStateZip As String
    Public PracticePhone As String
    Public PracticeFax As String
    Public PatientName As String
    Public PatientAddress As String
    Public PatientCityStateZip As String
    Public PatientDOB As String
    Public PatientPhone As String
    Public DoctorName As String
    Public DoctorPhone As String
    Public DoctorFileNo As String
    Public InsuranceClaimNo As String
    Public ReferrerName As String
    Public VisitDate As String

    ''' <summary>
    ''' Name, address and city lines appear only when PrintAddress is set, and the phone line only
    ''' when PrintPhoneAlign is set. Fax and doctor lines need LongFormat as well as their own
    ''' option, so a short header never shows them.
    ''' </summary>
    Public Function FormatPracticeInfo(ByVal Options As ReportOptions, ByVal LongFormat As Boolean) As String
        Dim sText As String
        sText = ""
        If Options.PrintAddress Then
            ' A Nothing string compares equal to "", so both tests skip the same case. A missing
            ' or empty field adds neither a line nor a separator.
            If PracticeName <> Nothing And PracticeName <> "" Then
                BuildSection(PracticeName, sText)
            End If
            If PracticeAddress <> Nothing And PracticeAddress <> "" Then
                BuildSection(PracticeAddress, sText)
            End If
            If PracticeCityStateZip <> Nothing And PracticeCityStateZip <> "" Then
                BuildSection(PracticeCityStateZip, sText)
            End If
        End If
        If Options.PrintPhoneAlign Then
            If PracticePhone <> Nothing And PracticePhone <> "" Then
                BuildSection(PracticePhone, sText)
            End If
        End If
        If LongFormat Then
            If Options.PrintFaxAlign Then
                If PracticeFax <> Nothing And PracticeFax <> "" Then
                    BuildSection(PracticeFax, sText)
                End If
            End If
            If Options.PrintDoctName Then
                If DoctorName <> Nothing And DoctorName <> "" Then
                    BuildSection(Chr(13) + Chr(10) & "Doctor: " + DoctorName, sText)
                End If
            End If
        End If
        Return Options.FormatPracticeHeader(sText)
    End Function

    ''' <summary>
    ''' Name, address and city lines are always considered. Date of birth and file number are added
    ''' only when LongFormat is True, and no ReportOptions setting filters any of them.
    ''' </summary>
    Public Function FormatPatientInfo(ByVal Options As ReportOptions, ByVal LongFormat As Boolean) As String
        Dim sText As String
        sText = ""
        If PatientName <> Nothing And PatientName <> "" Then
            BuildSection(PatientName, sText)
        End If
        If PatientAddress <> Nothing And PatientAddress <> "" Then
            BuildSection(PatientAddress, sText)
        End If
        If PatientCityStateZip <> Nothing And PatientCityStateZip <> "" Then
            BuildSection(PatientCityStateZip, sText)
        End If
        If LongFormat Then
            If PatientDOB <> Nothing And PatientDOB <> "" Then
                BuildSection("Date of Birth: " & PatientDOB, sText)
            End If
            If DoctorFileNo <> Nothing And DoctorFileNo <> "" Then
                BuildSection(Chr(13) + Chr(10) & "File #:" & DoctorFileNo, sText)
            End If
        End If
        Return Options.FormatPatientHeader(sText)
    End Function

    ''' <summary>
    ''' Chr(92) is a backslash, so parts are joined by "\par " plus CRLF. For example, starting from
    ''' "", adding "A" gives "A", and then adding "B" gives "A\par " &amp; CRLF &amp; "B". A leading
    ''' separator never appears.
    ''' </summary>
    Public Sub BuildSection(ByVal part As String, ByRef section As String)

        If section = Nothing Or section = "" Then
            section = part
        Else
            section = section & Chr(92) + "par " + Chr(13) + Chr(10) & part
        End If
    End Sub

End Class
