' Holds application-wide session fields, Win32 constants, Declare bindings to shell32 and
' Kernel32, and a MessageBox wrapper that maps Win32-style flags onto the WinForms dialog. main
' logs the start-up and executable paths, then runs MDIForm as the main form. getConnection and
' get2Connection hand the work to SQLClientHelper, while closeConnection and close2Connection
' close gDBConnection1 and gDBConnection2 from the imported globals. All four only log their
' failures.
Imports melralin.solutions.globals.swglobals

Module main_module

#Region "Constant and Global Variable Declaration "
    Public VisitId As Integer
    Public PatientName As String
    Public SectionStatus As String
    Public SubSectionStatus As String
    Public UserName As String
    Public GlobalDBHandle3 As System.Data.SqlClient.SqlConnection
    Public GlobalDBHandle4 As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Show commands for ShellExecute's cShowCmd, used through main_class.openBrowser.
    ''' </summary>
    Public Const SW_SHOW_NORMAL As Long = 1
    Public Const SW_SHOW_MINIMIZED As Long = 2
    Public Const SW_SHOW_MAXIMIZED As Long = 3
    Public Const SW_SHOW_DEFAULT As Long = 10
    Public Const YES_ACTIVE As String = "Y"
    Public Const NO_ACTIVE As String = "N"
    ''' <summary>
    ''' Makes FormatMessage take the text from the system's own message table, so lpSource is
    ''' ignored.
    ''' </summary>
    Public Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000

#Region "Open Exe from Browser Page"
    ''' <summary>
    ''' Win32-style MessageBox(hwnd, text, caption, type) shown through WinForms: the low nibble of
    ''' wType picks the buttons, the next one the icon, and the answer comes back as IDOK (1),
    ''' IDCANCEL (2), IDABORT (3), IDRETRY (4), IDIGNORE (5), IDYES (6) or IDNO (7).
    ''' </summary>
    Function MessageBox(ByVal hwnd As IntPtr, ByVal lpText As String, ByVal lpCaption As String, ByVal wType As Long) As Long
        Return System.Windows.Forms.MessageBox.Show(lpText, lpCaption, CType(wType And &HF, MessageBoxButtons), CType(wType And &HF0, MessageBoxIcon))
    End Function
    ''' <summary>
    ''' Lets MessageBox.Show(...) reach System.Windows.Forms.MessageBox although the module's
    ''' MessageBox function shares its name.
    ''' </summary>
    Function MessageBox() As System.Windows.Forms.MessageBox
        Return Nothing
    End Function
    ''' <summary>
    ''' The ANSI entry point is bound, so strings are marshalled as single-byte text, and by Win32
    ''' convention a return above 32 means the shell started the operation.
    ''' </summary>
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, ByVal ipOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal cShowCmd As Long) As Long
    Declare Function GetLastError Lib "Kernel32" Alias "GetLastError" () As Long

    ''' <summary>
    ''' The two overloads differ only in lpSource, and the Long form lets lastSystemError pass a
    ''' plain 0&amp; when FORMAT_MESSAGE_FROM_SYSTEM leaves the source unused.
    ''' </summary>
    Declare Function FormatMessage Lib "Kernel32" Alias "FormatMessageA" (ByVal dwFlags As Long, ByVal lpSource As String, ByVal dwMessageId As Long, ByVal dwLanguageId As Long, ByVal lpBuffer As String, ByVal nSize As Long, ByVal arguments As Long) As Long

    Declare Function FormatMessage Lib "Kernel32" Alias "FormatMessageA" (ByVal dwFlags As Long, ByVal lpSource As Long, ByVal dwMessageId As Long, ByVal dwLanguageId As Long, ByVal lpBuffer As String, ByVal nSize As Long, ByVal arguments As Long) As Long

#End Region
#End Region

    ''' <summary>
    ''' Gets the last Win32 error code and lets FormatMessage render it into a 256-space buffer in
    ''' the system's default language (language id 0). Only the first nSize characters are returned,
    ''' so if formatting fails nSize stays 0 and the result is "".
    ''' </summary>
    Public Function lastSystemError() As String
        Dim L, nSize As Long
        Dim S As String

        'Retreive last error code from system
        Try
            L = GetLastError()
        Catch ex As Exception
            Debug.WriteLine("Exception occured while getting last error message !!" & ex.Message)
        End Try

        'Format the error code to display reason for error
        Try
            S = Space(256)
            nSize = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0&, L, 0&, S, Len(S), 0&)
        Catch ex As Exception
            Debug.WriteLine("Exception occured while formating the Error Message !!" & ex.Message)
        End Try
        Return Left(S, CInt(nSize))

    End Function
    ''' <summary>
    ''' Application.Run blocks until MDIForm closes, which ends the program, and no database
    ''' connection is opened here.
    ''' </summary>
    Sub main()
        Dim path As String
        path = Application.StartupPath
        Debug.WriteLine("Path " & path)
        Dim ExePath As String
        ExePath = Application.ExecutablePath
        Debug.WriteLine("Path " & ExePath)

        Application.Run(New MDIForm)
    End Sub
    Public LanguageId As Integer = 1
    ''' <summary>
    ''' The connection work is left to SQLClientHelper and the helper is dropped at once. Exceptions
    ''' are only logged, so callers cannot tell whether a connection was made.
    ''' </summary>
    Sub getConnection()
        Try
            Dim SqlClnt As New SQLClientHelper
            SqlClnt.getConnected()
            SqlClnt = Nothing
        Catch ex As Exception
            Debug.WriteLine("Could not establish connection ..!! " & ex.Message)
        End Try
    End Sub
    Sub get2Connection()
        Try
            Dim SqlClnt As New SQLClientHelper
            SqlClnt.get2Connected()
            SqlClnt = Nothing
        Catch ex As Exception
            Debug.WriteLine("Could not establish connection ..!! " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes only an open connection, so a second call does nothing. If gDBConnection1 is Nothing,
    ''' reading State throws and the error is only logged.
    ''' </summary>
    Sub closeConnection()
        Try
            If gDBConnection1.State = ConnectionState.Open Then
                gDBConnection1.Close()
                Debug.WriteLine("1st Connection closed Successful..!!")
            End If
        Catch ex As Exception
            Debug.WriteLine("Could not close connection ..!! " & ex.Message)
        End Try
    End Sub
    Sub close2Connection()
        Try
            If gDBConnection2.State = ConnectionState.Open Then
                gDBConnection2.Close()
                Debug.WriteLine("2nd Connection closed Successful..!!")
            End If
        Catch ex As Exception
            Debug.WriteLine("Could not close connection ..!! " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Alignment codes 0 to 3 for report text, followed by 0 and 1 flags for whether a report is
    ''' printed.
    ''' </summary>
    Public Const REPORT_ALIGN_NONE As Long = 0
    Public Const REPORT_ALIGN_LEFT As Long = 1
    Public Const REPORT_ALIGN_CENTER As Long = 2
    Public Const REPORT_ALIGN_RIGHT As Long = 3
    Public Const PRINT_REPORT_NO As Integer = 0
    Public Const PRINT_REPORT_YES As Integer = 1

End Module
