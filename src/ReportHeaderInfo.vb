' Holds the practice, patient, doctor, recipient and signature values that head a report, and
' turns some of them into text blocks. Each format method walks its fields in a fixed order and
' skips empty ones. It joins the remaining fields through BuildSection and hands the result to the
' matching ReportOptions method for final formatting. ReportOptions flags choose which practice
' lines appear, and LongFormat adds the extra lines of both blocks.
Imports System.drawing

Public Class ReportHeaderInfo
    Public PracticeName As String
    Public PracticeAddress As String
    Public PracticeCityStateZip As String
    Public PracticePhone As String
    Public PracticeFax As String
    Public PatientName As String
    Public PatientNameCAPS As String
    Public PatientAddress As String
    Public PatientCityStateZip As String
    Public PatientDOB As String
    Public PatientPhone As String
    Public PatientSSN As String
    Public PatientAccidentDt As String
    Public DoctorName As String
    Public DoctorPhone As String
    Public DoctorFileNo As String
    Public PatientIdCustom As String
    Public ProviderHeader As String
    Public InsuranceClaimNo As String
    Public ReferrerName As String
    Public VisitDate As String
    Public SignedDate As String
    Public SignInSignature As String
    Public SignInTime As Date
    Public SignInImage As Image
    Public SignOutSignature As String
    Public SignOutTime As Date
    Public SignOutImage As Image
    Public ProviderSignature As String
    Public ProviderName As String
    Public ProviderImage As Image

    Public RecipientFirstName As String
    Public RecipientLastName As String
    Public RecipientTitle As String
    Public RecipientName As String

    ''' <summary>
    ''' These four start as empty strings, unlike the fields above, which stay Nothing until a
    ''' caller fills them.
    ''' </summary>
    Public PrintReferredBy As String = ""
    Public PrintEmployer As String = ""
    Public PatientEmployer As String = ""
    Public CaseType As String = ""

    Public PrintUsingCustomTemplate As Boolean = True

    Public Function FormatPracticeInfo(ByVal Options As ReportOptions, _
            ByVal LongFormat As Boolean) As String
        Dim Result As String = ""
        If Options.PrintAddress Then
            ' Visual Basic treats Nothing as an empty string when comparing strings, so this test
            ' skips both unset and blank values.
            If PracticeName <> Nothing And PracticeName <> "" Then
                BuildSection(PracticeName, Result)
            End If
            If PracticeAddress <> Nothing And PracticeAddress <> "" Then
                BuildSection(PracticeAddress, Result)
            End If
            If PracticeCityStateZip <> Nothing And PracticeCityStateZip <> "" Then
                BuildSection(PracticeCityStateZip, Result)
            End If
        End If
        ' The phone line depends only on its own flag, so it can appear even when the address
        ' block is off.
        If Options.PrintPhoneAlign Then
            If PracticePhone <> Nothing And PracticePhone <> "" Then
                BuildSection(PracticePhone, Result)
            End If
        End If
        If LongFormat Then
            If Options.PrintFaxAlign Then
                If PracticeFax <> Nothing And PracticeFax <> "" Then
                    BuildSection(PracticeFax, Result)
                End If
            End If
            ' The doctor line carries its own leading line break on top of the one BuildSection
            ' adds.
            If Options.PrintDoctName Then
                If DoctorName <> Nothing And DoctorName <> "" Then
                    BuildSection(vbCrLf & "Doctor: " & DoctorName, Result)
                End If
            End If
        End If
        ' If every line was skipped, an empty string is passed on.
        Return Options.FormatPracticeHeader(Result)
    End Function

    Public Function FormatPatientInfo(ByVal Options As ReportOptions, _
            ByVal LongFormat As Boolean) As String
        Dim Result As String = ""
        ' Name, address and city are not gated by any option flag; only LongFormat adds date of
        ' birth and file number.
        If PatientName <> Nothing And PatientName <> "" Then
            BuildSection(PatientName, Result)
        End If
        If PatientAddress <> Nothing And PatientAddress <> "" Then
            BuildSection(PatientAddress, Result)
        End If
        If PatientCityStateZip <> Nothing And PatientCityStateZip <> "" Then
            BuildSection(PatientCityStateZip, Result)
        End If
        If LongFormat Then
            If PatientDOB <> Nothing And PatientDOB <> "" Then
                BuildSection("Date of Birth: " & PatientDOB, Result)
            End If
            If DoctorFileNo <> Nothing And DoctorFileNo <> "" Then
                    BuildSection(vbCrLf & "File #:" & DoctorFileNo, Result)
            End If
        End If
        Return Options.FormatPatientHeader(Result)
    End Function

    ''' <summary>
    ''' Visual Basic has no backslash escapes, so "\par " is a literal backslash sequence placed
    ''' between entries with a line break. For example, "Clinic" then "Main St" gives "Clinic\par ",
    ''' a line break, then "Main St". An empty or unset section simply takes part, so the first
    ''' entry gets no leading separator.
    ''' </summary>
    Public Sub BuildSection(ByVal part As String, ByRef section As String)
        If section = Nothing Or section = "" Then
            section = part
        Else
            section = section & "\par " & vbCrLf & part
        End If
    End Sub

End Class
