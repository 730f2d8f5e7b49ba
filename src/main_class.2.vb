' Shared form and data helpers: setting the Enabled state of a form's top-level controls, changing
' a form's window state or closing it, launching a URL through the shell, finding a ListView item
' by its text, and filling a ComboBox from a distinct-column query. The database helpers run their
' commands on the global connection gDBConnection1, which must already be open for ExecuteReader
' to succeed. They close their reader and dispose their command in a Finally block. For reports,
' getOpenWith reads a program name from report_admin, and getExePath turns such a name into a full
' executable path using report_open_table.
Imports System.Windows.Forms.Form
Imports System.Runtime.InteropServices
Imports rtfhelper.complexreports
Imports melralin.solutions.globals.swglobals
Imports System.Data.SqlClient

Public Class main_class
#Region "Declaration"
#End Region

#Region "Custamized Function"

    Public Sub Enable_Disable_Controls(ByVal formName As System.Windows.Forms.Form, ByVal enable As Boolean)
        Dim i As Int32
        Try
            With formName
                ' Only the form's direct children are touched, so controls inside panels or group
                ' boxes keep their state unless their container's Enabled setting hides it.
                For i = 0 To .Controls.Count - 1
                    .Controls(i).Enabled = enable
                Next
            End With
        Catch ex As Exception
            ' In VB, True converts to -1, so -enable shows 1 when enabling and 0 when disabling.
            Debug.WriteLine("Exception occured while " & -enable & " contols. !!" & ex.Message)
        End Try

    End Sub

    Public Sub Enable_Disable_TextBox(ByVal formName As System.Windows.Forms.Form, ByVal enable As Boolean)
        Dim i As Int32
        Try
            With formName
                For i = 0 To .Controls.Count - 1
                    ' This is an exact type match, so classes derived from TextBox are skipped.
                    If .Controls(i).GetType = GetType(TextBox) Then
                        .Controls(i).Enabled = enable
                    End If
                Next
            End With
        Catch ex As Exception
            Debug.WriteLine("Exception occured while " & -enable & " TextBox control !!" & ex.Message)
        End Try
    End Sub

    Public Sub FormActions(ByVal indexVal As Int32, ByVal formName As System.Windows.Forms.Form)
        Dim close_flag As Boolean = False
        Try
            With formName
                ' Any index other than 0 to 3 leaves the form unchanged.
                Select Case indexVal
                    Case 0 'close
                        close_flag = True
                    Case 1 'minimize
                        .WindowState = FormWindowState.Minimized
                    Case 2 'normal
                        .WindowState = FormWindowState.Normal
                    Case 3 'maximize
                        .WindowState = FormWindowState.Maximized
                End Select
                ' The close is deferred until after the Select so that a single path handles it.
                If close_flag Then
                    formName.Close()
                End If
            End With
        Catch ex As Exception
            Debug.WriteLine("Exception occured while making form actions !!" & ex.Message)
        End Try
    End Sub

    Public Sub openBrowser(ByVal formName As Form, ByVal strURL As String, ByVal iWindowStyle As Integer)
        Dim lReturnValue As Long
        Try
            ' The form's handle is passed as the owner window, the "Open" verb is used, and
            ' iWindowStyle is passed through as the show command for the launched program.
            lReturnValue = ShellExecute(formName.Handle, "Open", strURL, 0L, 0L, iWindowStyle)
        Catch ex As Exception
            Debug.WriteLine("Exception occured while opening a file in browser !!" & ex.Message)
        End Try
    End Sub

    Public Function getIndex(ByVal selectedString As String, ByVal LView As System.Windows.Forms.ListView, ByVal formName As System.Windows.Forms.Form) As Int32
        Dim i As Int32
        Dim index As Int32 = 0
        With formName
            For i = 0 To LView.Items.Count - 1
                ' Only selectedString is trimmed. When several items match, the last match wins,
                ' and when none match the result is 0, which is the same as a match on the first
                ' item.
                If StrComp(Trim(selectedString), LView.Items(i).Text) = 0 Then
                    index = i
                End If
            Next
        End With
        Return index
    End Function

    Public Function loadComboBox(ByVal _TableName As String, ByVal _FieldName As String, ByVal _ComboBox As ComboBox, Optional ByVal _defaultValue As String = "") As Boolean
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim sql As String = "select distinct(" & _FieldName & ")from " & _TableName
        Dim result As Boolean = False
        ' Clearing happens before the Try, so the list is emptied even when the query then fails.
        _ComboBox.Items.Clear()
        Try
            cmd = New SqlCommand(sql, gDBConnection1)
            reader = cmd.ExecuteReader
            'Add the specified default Item to combobox
            _ComboBox.Items.Add(_defaultValue)
            While reader.Read
                _ComboBox.Items.Add(reader.Item(_FieldName))
                ' The result is True only if at least one row was read.
                result = True
            End While
        Catch ex As Exception
            result = False
            Debug.WriteLine("Error in Loading Combobox Values..!!!! " & ex.Message)
        Finally
            If Not reader Is Nothing Then reader.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
        Return result
    End Function

#End Region

#Region "rtf_helpers"
    Public Function OpenGeneratedReport(ByVal ReportFile As String) As Boolean
        ' The report path is handed to Process.Start as-is, without checking that the file exists.
        Process.Start(ReportFile)
    End Function
    Private Function getOpenWith() As String
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim sql As String = "select open_with from report_admin"
        Dim result As String
        Try
            cmd = New SqlCommand(sql, gDBConnection1)
            reader = cmd.ExecuteReader

            While reader.Read
                ' If report_admin holds several rows, the last row read supplies the value. With
                ' no rows, the result stays Nothing.
                result = reader.GetString(0).Trim
            End While
        Catch ex As Exception
            Debug.WriteLine("resturnResult => Exception ..!!!! " & ex.Message)
        Finally
            If Not reader Is Nothing Then reader.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
        Return result
    End Function
    Private Function getExePath(ByVal _OpenWith As String) As String
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim sql As String = "select exe_location from report_open_table where open_with = @open_with"
        Dim result As String
        Try
            cmd = New SqlCommand(sql, gDBConnection1)
            cmd.Parameters.AddWithValue("@open_with", _OpenWith.Trim)
            reader = cmd.ExecuteReader

            While reader.Read
                result = reader.GetString(0).Trim
            End While
            ' For example, an exe_location of "C:\Tools" and an open_with of "viewer.exe" give
            ' "C:\Tools\viewer.exe". With no matching row, VB treats Nothing as empty, so the
            ' result is "\viewer.exe".
            result = result & "\" & _OpenWith.Trim
        Catch ex As Exception
            ' Callers get an empty string rather than a partial path when the lookup throws.
            result = ""
            Debug.WriteLine("resturnResult => Exception ..!!!! " & ex.Message)
        Finally
            If Not reader Is Nothing Then reader.Close()
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
        Return result
    End Function
#End Region

End Class
