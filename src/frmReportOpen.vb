' Manages rows of report_open_table, each pairing an open_with name with an exe_location path,
' through the shared connection gDBConnection1. Picking a name in cmbOpenWith loads that row into
' txtName and txtExeFile through getRecords, while "New" clears both. Save updates (and can
' rename) the row named in the combo, or inserts a row when the combo reads "New". Delete removes
' the combo's row. Save and Delete both check existence with getOpenName first and finish by
' rebuilding the combo list with "New" selected.
Imports System.Data.SqlClient
Public Class frmReportOpen
    ''' <summary>
    ''' Created only for each combo reload and set back to Nothing right after, so it carries no
    ''' state between events.
    ''' </summary>
    Private mainClass As main_class

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub pbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClose.Click
        Me.Close()
    End Sub

    Private Sub pbBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBrowse.Click
        Dim fileName As String
        OpenExeFile.Filter = "Files|*exe"
        OpenExeFile.FilterIndex = 2
        OpenExeFile.RestoreDirectory = True
        If OpenExeFile.ShowDialog() = DialogResult.OK Then
            fileName = OpenExeFile.FileName()
            ' Only a non-blank chosen path replaces the text box, so a cancelled dialog keeps the
            ' previous value.
            If Not fileName.Trim() = "" Then
                txtExeFile.Text = fileName.Trim()
            End If
        End If
    End Sub

    Private Sub pbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSave.Click
        ' The path must exist on disk before any database work, for both update and insert.
        If Not System.IO.File.Exists(txtExeFile.Text.Trim) Then
            main_module.MessageBox(Me.Handle, "Location file does not exists ..!!", Me.Text, vbInformation)
            Exit Sub
        End If

        Dim comboExists As Boolean = False
        Dim nameExists As Boolean = False
        ' Both lookups run before anything is written. comboExists means the combo names an
        ' existing row, so this is an update. nameExists means the typed name is already taken. A
        ' read failure aborts here.
        Try
            comboExists = getOpenName(cmbOpenWith.Text.Trim)
            nameExists = getOpenName(txtName.Text.Trim)
        Catch exp As Exception
            main_module.MessageBox(Me.Handle, "Error in reading records ..!!", Me.Text, vbInformation)
            Exit Sub
        End Try

        ' And evaluates both sides, so checkValues always runs. For example, with combo "Viewer"
        ' existing and the name "Viewer2" free, the update branch renames Viewer to Viewer2.
        If comboExists And checkValues() Then
            ' Renaming onto a name held by another row is refused. Keeping the same name passes,
            ' compared case-insensitively, because nameExists is then True only due to the row
            ' being edited. For example, combo "Viewer" with name "viewer" proceeds.
            If nameExists AndAlso Not String.Equals(txtName.Text.Trim, cmbOpenWith.Text.Trim, StringComparison.OrdinalIgnoreCase) Then
                Debug.WriteLine("Can not update the duplicate / null record..!!")
                main_module.MessageBox(Me.Handle, "Can not update duplicate record ..!!", Me.Text, vbInformation)
                Exit Sub
            End If
            Dim updateQuery As String
            ' The WHERE clause matches the old name from the combo, while @new_open_with writes
            ' the typed name, so one statement both repoints the path and renames the row.
            updateQuery = "update report_open_table set " & _
                         "exe_location = @exe_location" & _
                          ", open_with = @new_open_with" & _
                          " Where open_with = @open_with"

            Dim updateCMD As SqlClient.SqlCommand
            Try

                updateCMD = New SqlClient.SqlCommand(updateQuery, melralin.solutions.globals.swglobals.gDBConnection1)
                updateCMD.Parameters.AddWithValue("@exe_location", txtExeFile.Text.Trim)
                updateCMD.Parameters.AddWithValue("@new_open_with", txtName.Text.Trim)
                updateCMD.Parameters.AddWithValue("@open_with", cmbOpenWith.Text.Trim)
                updateCMD.ExecuteNonQuery()
                main_module.MessageBox(Me.Handle, "Values Updated Sucessfully..!!", Me.Text, vbInformation)
            Catch exp As Exception
                Debug.WriteLine("Error in updating the record..!!" & exp.Message)
                main_module.MessageBox(Me.Handle, "Error in updating record ..!!", Me.Text, vbInformation)
                Exit Sub
            Finally
                updateCMD.Dispose()
            End Try
        ElseIf cmbOpenWith.Text.Trim = "New" Then
            ' Insert the new record
            If Not nameExists And checkValues() Then

                Dim insertQuery As String 'The query string
                insertQuery = "Insert into report_open_table(open_with, exe_location)" & _
                                "values(" & _
                                  "@open_with, @exe_location)"

                Dim myCMD As SqlClient.SqlCommand 'The INSERT command 
                Try
                    myCMD = New SqlClient.SqlCommand(insertQuery, melralin.solutions.globals.swglobals.gDBConnection1)
                    myCMD.Parameters.AddWithValue("@open_with", txtName.Text.Trim)
                    myCMD.Parameters.AddWithValue("@exe_location", txtExeFile.Text.Trim)
                    myCMD.ExecuteNonQuery()
                    main_module.MessageBox(Me.Handle, "Values Saved Sucessfully..!!", Me.Text, vbInformation)
                Catch exp As Exception
                    Debug.WriteLine("Error in inserting the record..!!" & exp.Message)
                    main_module.MessageBox(Me.Handle, "Error in inserting record ..!!", Me.Text, vbInformation)
                    Exit Sub
                Finally
                    myCMD.Dispose()
                End Try
            Else
                Debug.WriteLine("Can not update the duplicate / null record..!!")
                main_module.MessageBox(Me.Handle, "Can not update duplicate record ..!!", Me.Text, vbInformation)
            End If
        Else
            ' Reached when the combo text is neither an existing name nor "New". It is also
            ' reached when the combo names an existing row but a field is blank, since checkValues
            ' then fails.
            Debug.WriteLine("Can not update an non-existing record..!!")
            main_module.MessageBox(Me.Handle, "Can not update an non-existing record ..!!", Me.Text, vbInformation)
        End If

        ' Load the combo box with all the values again
        mainClass = New main_class
        ' Runs after every path that reaches the end, including refused saves, but not after an
        ' Exit Sub on a read or write error.
        mainClass.loadComboBox("report_open_table", "open_with", cmbOpenWith, "New")
        mainClass = Nothing
        cmbOpenWith.Text = "New"
    End Sub

    Private Sub pbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDelete.Click
        Dim comboExists As Boolean = False
        Try
            comboExists = getOpenName(cmbOpenWith.Text.Trim)
        Catch exp As Exception
            main_module.MessageBox(Me.Handle, "Error in reading records ..!!", Me.Text, vbInformation)
            Exit Sub
        End Try
        ' Deleting needs both text boxes filled, though only the combo's name goes into the query.
        If comboExists And checkValues() Then
            Dim deleteQuery As String
            deleteQuery = "delete from report_open_table Where open_with = @open_with"

            Dim updateCMD As SqlClient.SqlCommand
            Try

                updateCMD = New SqlClient.SqlCommand(deleteQuery, melralin.solutions.globals.swglobals.gDBConnection1)
                updateCMD.Parameters.AddWithValue("@open_with", cmbOpenWith.Text.Trim)
                updateCMD.ExecuteNonQuery()
                main_module.MessageBox(Me.Handle, "Values Deleted Sucessfully..!!", Me.Text, vbInformation)
            Catch exp As Exception
                Debug.WriteLine("Error in deleting the record..!!" & exp.Message)
                main_module.MessageBox(Me.Handle, "Error in deleting record ..!!", Me.Text, vbInformation)
                Exit Sub
            Finally
                updateCMD.Dispose()
            End Try
        Else
            Debug.WriteLine("Can not delete an non-existing record..!!")
            main_module.MessageBox(Me.Handle, "Can not delete an non-existing record ..!!", Me.Text, vbInformation)
        End If

        ' Load the combo box with all the values again
        mainClass = New main_class
        mainClass.loadComboBox("report_open_table", "open_with", cmbOpenWith, "New")
        mainClass = Nothing
        cmbOpenWith.Text = "New"
    End Sub

    ''' <summary>
    ''' True when at least one row has this name. A query error is logged and passed on to the
    ''' caller.
    ''' </summary>
    Private Function getOpenName(ByVal openName As String) As Boolean
        ' Every matching row is read only to set the flag. Exceptions are rethrown so the caller's
        ' Catch shows its message and stops.
        Dim selQuery As String = "select exe_location from report_open_table where open_with = @open_with"
        Dim myCMD As SqlClient.SqlCommand
        Dim recordsRead As SqlClient.SqlDataReader
        Dim recordAvailable As Boolean = False
        Try
            myCMD = New SqlClient.SqlCommand(selQuery, melralin.solutions.globals.swglobals.gDBConnection1)
            myCMD.Parameters.AddWithValue("@open_with", openName.Trim)
            recordsRead = myCMD.ExecuteReader()
            While recordsRead.Read()
                recordAvailable = True
            End While
        Catch exp As Exception
            Debug.WriteLine("getting open name => Exception ..!!!! " & exp.Message)
            Throw
        Finally
            ' Closing the reader frees the shared connection for the next command. SqlClient
            ' allows only one open reader per connection unless multiple active result sets are
            ' enabled.
            If Not recordsRead Is Nothing Then
                recordsRead.Close()
            End If
            myCMD.Dispose()
        End Try
        Return recordAvailable
    End Function

    Private Sub frmReportOpen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load the combo box with all the values again
        mainClass = New main_class
        mainClass.loadComboBox("report_open_table", "open_with", cmbOpenWith, "New")
        mainClass = Nothing
        cmbOpenWith.Text = "New"
    End Sub

    Private Sub cmbOpenWith_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOpenWith.Click
        ' While the list is open for picking, DropDownList limits the choice to listed entries.
        cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private Sub cmbOpenWith_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOpenWith.Leave
        ' On leaving, DropDown style is restored, so the text can again be typed freely.
        cmbOpenWith.DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    ''' <summary>
    ''' Same query as getOpenName, but it fills the text boxes and swallows errors, returning False
    ''' on failure. If names repeat, the last matching row's path is the one left shown.
    ''' </summary>
    Private Function getRecords(ByVal openName As String) As Boolean
        Dim selQuery As String = "select exe_location from report_open_table where open_with = @open_with"
        Dim myCMD As SqlClient.SqlCommand
        Dim recordsRead As SqlClient.SqlDataReader
        Dim recordAvailable As Boolean = False
        Try
            myCMD = New SqlClient.SqlCommand(selQuery, melralin.solutions.globals.swglobals.gDBConnection1)
            myCMD.Parameters.AddWithValue("@open_with", openName.Trim)
            recordsRead = myCMD.ExecuteReader()
            While recordsRead.Read()
                txtName.Text = openName.Trim
                txtExeFile.Text = recordsRead.Item("exe_location")
                recordAvailable = True
            End While
        Catch exp As Exception
            Debug.WriteLine("getting open name => Exception ..!!!! " & exp.Message)
        Finally
            If Not recordsRead Is Nothing Then
                recordsRead.Close()
            End If
            myCMD.Dispose()
        End Try
        Return recordAvailable
    End Function


    Private Sub cmbOpenWith_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOpenWith.SelectedIndexChanged
        ' "New" clears the fields ready for an insert. Any other entry loads its stored path.
        If Not cmbOpenWith.Text.Trim = "New" Then
            getRecords(cmbOpenWith.Text.Trim)
        Else
            txtName.Text = ""
            txtExeFile.Text = ""
        End If
    End Sub
    Private Function checkValues() As Boolean
        Dim proceed As Boolean = True
        ' Inspect for the name field
        If txtName.Text.Trim = "" Or txtExeFile.Text.Trim = "" Or cmbOpenWith.Text.Trim = "" Then
            proceed = False
        End If
        Return proceed
    End Function
End Class
