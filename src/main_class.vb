' Shared form and data helpers that switch the Enabled state of a form's controls, minimize,
' restore, maximize or close a form by a numeric code, start a URL or file through the Windows
' shell, find an item in a ListView and fill a ComboBox with distinct values from a table. The
' database methods run their queries on gDBConnection1 from the imported globals, which must
' already be open. Each of them releases its reader and command in a Finally block. Most methods
' catch their errors and write them to the debug output instead of raising them.
Imports melralin.solutions.globals.swglobals

Public Class main_class
    ''' <summary>
    ''' Walks only the form's top-level Controls collection, so controls inside panels or group
    ''' boxes are not set one by one, though WinForms shows them disabled while their container is.
    ''' </summary>
    Public Sub Enable_Disable_Controls(ByVal formName As Form, ByVal enable As Boolean)
        Try
            With formName
                Dim i As Integer
                For i = 0 To .Controls.Count - 1
                    .Controls(i).Enabled = enable

                Next i
            End With
        Catch ex As Exception
            ' A Boolean times -1 gives 1 for True (held as -1) and 0 for False, so the message
            ' shows 1 or 0 for the requested state.
            Debug.WriteLine("Exception occured while " & enable * -1 & " contols. !!" & ex.Message)
        End Try
    End Sub
    Public Sub Enable_Disable_TextBox(ByVal formName As Form, ByVal enable As Boolean)
        Try
            With formName
                Dim i As Integer
                For i = 0 To .Controls.Count - 1
                    ' The exact-type test matches plain TextBox controls only, so a class derived
                    ' from TextBox or a sibling such as RichTextBox stays unchanged, and text
                    ' boxes inside containers are never reached.
                    If ((.Controls(i).GetType Is GetType(TextBox))) Then
                        .Controls(i).Enabled = enable
                    End If

                Next i
            End With
        Catch ex As Exception
            Debug.WriteLine("Exception occured while " & enable * -1 & " TextBox control !!" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' indexVal 0 closes the form, 1 minimizes it, 2 restores it to normal and 3 maximizes it,
    ''' while any other value does nothing.
    ''' </summary>
    Public Sub FormActions(ByVal indexVal As Integer, ByVal formName As Form)
        Dim vbOK As Boolean = False
        Try
            With formName
                Select Case indexVal
                    Case 0
                        vbOK = True
                    Case 1
                        .WindowState = FormWindowState.Minimized

                    Case 2
                        .WindowState = FormWindowState.Normal

                    Case 3
                        .WindowState = FormWindowState.Maximized
                End Select
            End With

            If vbOK Then
                ' Closing raises the form's FormClosing and FormClosed events, and an exception
                ' from their handlers lands in the Catch below.
                formName.Close()
            End If

        Catch ex As Exception
            Debug.WriteLine("Exception occured while making form actions !!" & ex.Message)
        End Try
    End Sub

#Region "OpenBrowser Page inside the application"
    ''' <summary>
    ''' iWindowStyle is handed to ShellExecute as its show command, matching the SW_SHOW_* constants
    ''' of main_module, and the form's handle becomes the owner of any dialog the shell raises.
    ''' </summary>
    Public Sub openBrowser(ByVal formName As Form, ByVal strURL As String, ByVal iWindowStyle As Integer)
        Dim lngResult As Long

        Try
            lngResult = ShellExecute(formName.Handle, "Open", strURL, _
                               CLng(0), CLng(0), iWindowStyle)

        Catch ex As Exception
            Debug.WriteLine("Exception occured while opening a file in browser !!" & ex.Message)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Only the search text is trimmed before the comparison with each item's Text, and a later
    ''' match overwrites an earlier one. Items A, B, A searched with "A " give 2, and no match gives
    ''' 0.
    ''' </summary>
    Public Function getIndex(ByVal selectedString As String, ByVal LView As ListView, ByVal formName As Form) As Integer
        Dim changeElement As Integer = 0
        Dim arrayIndex As Integer
        With formName
            For arrayIndex = 0 To LView.Items.Count - 1
                If Trim(selectedString) = LView.Items(arrayIndex).Text Then
                    changeElement = arrayIndex
                End If
            Next
        End With

        Return changeElement

    End Function

#Region "Loading Page Selection Items in this ComboBox With Record Values"
    ''' <summary>
    ''' The box is cleared first, then gets _defaultValue followed by each distinct value. True
    ''' comes back only when at least one row was read, so an empty table leaves just the default
    ''' entry and yields False.
    ''' </summary>
    Public Function loadComboBox(ByVal _TableName As String, ByVal _FieldName As String, ByVal _ComboBox As ComboBox, Optional ByVal _defaultValue As String = "") As Boolean
        Dim SqlQuery As String = "select distinct(" & _FieldName & ")from " & _TableName
        Dim SqlComm As System.Data.SqlClient.SqlCommand
        Dim SqlRecReader As System.Data.SqlClient.SqlDataReader
        Dim returnResult As Boolean = False
        _ComboBox.Items.Clear()
        Try
            SqlComm = New System.Data.SqlClient.SqlCommand(SqlQuery, gDBConnection1)
            SqlRecReader = SqlComm.ExecuteReader()
            ' The default entry is added only after ExecuteReader succeeds, so a failed query
            ' leaves the box empty.
            _ComboBox.Items.Add(_defaultValue)
            While SqlRecReader.Read()
                _ComboBox.Items.Add(SqlRecReader.Item(_FieldName))
                returnResult = True
            End While
        Catch ex As Exception
            returnResult = False
            Debug.WriteLine("Error in Loading Combobox Values..!!!! " & ex.Message)
        Finally
            ' The reader and command stay Nothing when construction or ExecuteReader throws, hence
            ' the checks before closing them.
            If SqlRecReader IsNot Nothing Then SqlRecReader.Close()
            If SqlComm IsNot Nothing Then SqlComm.Dispose()
        End Try
        Return returnResult

    End Function
#End Region

    ''' <summary>
    ''' Opens the report with the program the system has for it. Where there is none (Mono opens
    ''' no .rtf this way) the file stays as written and False comes back.
    ''' </summary>
    Public Function OpenGeneratedReport(ByVal ReportFile As String) As Boolean
        Try
            Process.Start(ReportFile)
            Return True
        Catch ex As Exception
            Debug.WriteLine("Could not open the report " & ReportFile & ": " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Keeps the trimmed open_with of the last row read. The result is Nothing when the table is
    ''' empty or the query fails before any row, and a NULL value throws in GetString, leaving the
    ''' previous row's value.
    ''' </summary>
    Private Function getOpenWith() As String
        Dim SqlQuery As String = "select open_with from report_admin"
        Dim SqlComm As System.Data.SqlClient.SqlCommand
        Dim SqlRecReader As System.Data.SqlClient.SqlDataReader
        Dim returnResult As String

        Try
            SqlComm = New System.Data.SqlClient.SqlCommand(SqlQuery, gDBConnection1)
            SqlRecReader = SqlComm.ExecuteReader()

            While SqlRecReader.Read()
                returnResult = SqlRecReader.GetString(0).Trim()
            End While
        Catch ex As Exception
            Debug.WriteLine("resturnResult => Exception ..!!!! " & ex.Message)
        Finally
            If SqlRecReader IsNot Nothing Then SqlRecReader.Close()
            If SqlComm IsNot Nothing Then SqlComm.Dispose()
        End Try
        Return returnResult
    End Function

    ''' <summary>
    ''' Looks up the folder for the program name and appends the name to it, so exe_location
    ''' "C:\Tools" and _OpenWith " viewer.exe " give "C:\Tools\viewer.exe". With no matching row the
    ''' folder is Nothing and concatenates as empty, giving "\viewer.exe", while any exception
    ''' returns "".
    ''' </summary>
    Private Function getExePath(ByVal _OpenWith As String) As String
        Dim SqlQuery As String = "select exe_location from report_open_table where open_with = @open_with"
        Dim SqlComm As System.Data.SqlClient.SqlCommand
        Dim SqlRecReader As System.Data.SqlClient.SqlDataReader
        Dim returnResult As String

        Try
            SqlComm = New System.Data.SqlClient.SqlCommand(SqlQuery, gDBConnection1)
            ' The name goes in as a parameter, trimmed the same way as when it is appended below.
            SqlComm.Parameters.AddWithValue("@open_with", _OpenWith.Trim())
            SqlRecReader = SqlComm.ExecuteReader()

            While SqlRecReader.Read()
                returnResult = SqlRecReader.GetString(0).Trim()

            End While

            returnResult = returnResult & "\" & _OpenWith.Trim()
        Catch ex As Exception
            returnResult = ""

            Debug.WriteLine("resturnResult => Exception ..!!!! " & ex.Message)
        Finally
            If SqlRecReader IsNot Nothing Then SqlRecReader.Close()
            If SqlComm IsNot Nothing Then SqlComm.Dispose()
        End Try

        Return returnResult
    End Function
End Class
