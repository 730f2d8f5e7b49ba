' Edits the custom text rows of report_custom_label for one label within a report section and
' subsection. The constructor stores the caller's ids and names, and Load shows the names, fills
' the status list and the list view through loadValues, then pre-selects a row and copies it into
' the editor through ShowText. New inserts a row whose id comes from getMaxId, while Save runs
' ValidateTags and then updates the row whose id ShowText last stored in _custom_id, and both
' reload the list on success. checkData guards both against empty text or status. getMaxId, the
' insert and the update use LanguageId, but loadValues lists the label's rows of every language.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient
Imports Melralin.Solutions.swWindowControls
Imports melralin.solutions.globals.swglobals
Public Class frmReportTextConfiguration
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' Context from the caller: the ids build every query, and the names are only displayed.
    ''' </summary>
    Private _rptId As Integer
    Private _sectId As Integer
    Private _subSectId As Integer
    Private _labelId As Integer
    Private _rptName As String
    Private _sectName As String
    Private _subsectName As String
    ''' <summary>
    ''' Row to pre-select on load; a negative value skips the selection.
    ''' </summary>
    Private _customTextId As Integer

    'Put the context menu in a private variable on the form since it is used in the 
    'code and visual designer sections
    Private MyContextMenu As New ContextMenu

    ''' <summary>
    ''' Lives only for the Enable_Disable_TextBox call in Load and is set to Nothing right after.
    ''' </summary>
    Private mainClass As main_class

    ''' <summary>
    ''' subSectId arrives as Short and widens into the Integer field.
    ''' </summary>
    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal subSectId As Short, ByVal rptName As String, ByVal sectName As String, _
                   ByVal subSectName As String, ByVal labelId As Integer, ByVal customTextId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _rptId = rptId
        _sectId = sectId
        _subSectId = subSectId
        _rptName = rptName
        _sectName = sectName
        _subsectName = subSectName
        _labelId = labelId
        _customTextId = customTextId

        'Associate the context menu with richtextbox
        txtMessage.ContextMenu = MyContextMenu
    End Sub

    Private Sub frmRepTextConfg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMessage, strTitle As String
        ' Only the three names are checked, because the ids are value types and cannot be Nothing;
        ' on failure the form still opens with its fields empty.
        If IsNothing(_rptName) Or IsNothing(_sectName) Or IsNothing(_subsectName) Then
            strMessage = "Invalid parameters passed ..!!"
            strTitle = Me.Text
            MessageBox(Me.Handle, strMessage, strTitle, vbOKOnly + vbInformation)
            Me.Text = strTitle
        Else

            txtReportName.Text = _rptName
            txtSectionName.Text = _sectName
            txtSubSectionName.Text = _subsectName
            mainClass = New main_class

            ''Disable the textboxes
            mainClass.Enable_Disable_TextBox(Me, False)

            mainClass = Nothing

            Try
                ' These strings must match what loadValues writes and the "Active" test that New
                ' and Save map to Y.
                cmbStatus.Items.Add("Active")
                cmbStatus.Items.Add("InActive")
            Catch ex As Exception
                Debug.Write("Error occured - Loading values to ststus !!")
            End Try

            '' Load the avaialble labels
            loadValues(_labelId)

            ''Select the for editing
            If _customTextId >= 0 Then
                ' The first list column holds the id as text, so CInt works; if no row matches,
                ' ShowText finds no selection and _custom_id stays 0.
                Dim lvItem As ListViewItem
                For Each lvItem In lvReportTextConfig.Items
                    If CInt(lvItem.Text) = _customTextId Then
                        lvItem.Selected = True
                    End If
                Next
                ShowText()
            End If
            '' append the label code
            lblLabelId.Text = lblLabelId.Text & " " & _labelId.ToString()
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SubSectionStatus = Nothing
        Me.Close()
    End Sub

    Private Sub loadValues(ByVal label_id As Integer)
        Dim strSQL As String
        Dim cmdSql As SqlCommand
        Dim drSql As SqlDataReader
        ' Cleared first so the reload after each insert or update does not duplicate rows.
        lvReportTextConfig.Items.Clear()
        Dim lvItem As ListViewItem
        ' No language filter here, so rows that Save cannot update for the current LanguageId
        ' still appear.
        strSQL = "select * from report_custom_label where label_id = " & label_id
        Try
            cmdSql = New SqlCommand(strSQL, gDBConnection1)
            drSql = cmdSql.ExecuteReader
            While drSql.Read
                With lvReportTextConfig
                    ' A row that fails to read is logged and skipped, though its item may already
                    ' be in the list with fewer columns.
                    Try

                        ' Ordinals 2, 4 and 5 are read as the id, description and Y/N flag, so
                        ' this depends on the table's column order.
                        lvItem = .Items.Add(CStr(drSql.GetInt32(2)))


                        lvItem.SubItems.Add(drSql.GetString(4).Trim)
                        ' A flag other than Y or N adds no status column, which is why ShowText
                        ' checks the subitem count.
                        If drSql.GetString(5).Trim = "Y" Then
                            lvItem.SubItems.Add("Active")
                        ElseIf drSql.GetString(5).Trim = "N" Then
                            lvItem.SubItems.Add("InActive")
                        End If
                    Catch exSet As Exception
                        Debug.WriteLine("Error occured during value setting " & exSet.Message)
                    End Try

                End With


            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
            ' Exit Sub still runs the Finally block below.
            Exit Sub
        Finally
            ' Either object can be Nothing if the command or reader failed; the reader must be
            ' closed before the shared connection can run another command.
            If Not drSql Is Nothing Then drSql.Close()
            If Not cmdSql Is Nothing Then cmdSql.Dispose()
        End Try
    End Sub

    Private Function getMaxId(ByVal lblId As Integer) As Integer
        Dim strQuery As String
        Dim maxId As Integer
        Dim lstrSQL As SqlCommand
        Dim lsdataReader As SqlDataReader

        ' Example: ids 1, 2 and 5 for this label and language give 6.
        strQuery = "select max(custom_txt_id) as MaxId from report_custom_label where label_id = " & lblId & " AND lang_id = " & LanguageId
        ' Stays 0 only when the query throws; btnNew treats 0 as failure.
        maxId = 0
        Try
            lstrSQL = New SqlCommand(strQuery, gDBConnection1)
            lsdataReader = lstrSQL.ExecuteReader
            If lsdataReader.Read = True Then
                ' MAX over no rows returns one NULL row, so the first id for a label and language
                ' is 1.
                If lsdataReader(0) Is DBNull.Value Then
                    maxId = 1
                Else
                    maxId = lsdataReader.GetInt32(0) + 1
                End If

            End If
        Catch ex As Exception
            Debug.WriteLine("Error in getting Max Id ..!!" & ex.Message)
        Finally
            If Not lsdataReader Is Nothing Then lsdataReader.Close()
            If Not lstrSQL Is Nothing Then lstrSQL.Dispose()
        End Try
        Return maxId

    End Function

    Private Sub lvReportTextConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvReportTextConfig.Click
        ShowText()
    End Sub
    ''' <summary>
    ''' Id of the row last shown in the editor; clicking the list with nothing selected leaves the
    ''' previous value.
    ''' </summary>
    Private _custom_id As Integer = 0
    Private Sub ShowText()
        Dim lvItem As ListViewItem
        ' If several items are selected, each one overwrites the editor in turn and the last one
        ' stays.
        For Each lvItem In lvReportTextConfig.SelectedItems
            _custom_id = CInt(lvItem.Text)
            lblCustomId.Text = lvItem.Text
            txtMessage.Text = lvItem.SubItems(1).Text.Trim
            If lvItem.SubItems.Count > 2 Then
                cmbStatus.Text = lvItem.SubItems(2).Text.Trim
            Else
                cmbStatus.Text = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a new row with label_code 'Ref' and the next id from getMaxId. The editor and status
    ''' are cleared and the list is reloaded only on success, because Exit Sub in Catch skips
    ''' loadValues.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' checkData shows its own message and focuses the empty control.
        If checkData() = False Then Exit Sub
        Dim lblId As Integer, strStatus As String
        Dim strSQL As String
        Dim dbCommand As SqlCommand
        lblId = getMaxId(_labelId)
        ' 0 means getMaxId's query failed.
        If lblId = 0 Then
            MessageBox(Me.Handle, "Error in inserting record ..!!", Me.Text, vbInformation)
            Exit Sub
        End If
        strStatus = "N"
        ' Any status other than "Active" is stored as N.
        If cmbStatus.Text = "Active" Then strStatus = "Y"
        Try
            strSQL = "Insert into report_custom_label(label_id, lang_id, custom_txt_id, label_code, label_desc, active)" & _
                    "values(" & _labelId & "," & LanguageId & "," & lblId & ",'Ref'," & _
                    "@label_desc,'" & strStatus.Trim & "')"
            dbCommand = New SqlCommand(strSQL, gDBConnection1)
            ' The description goes in as a parameter, so quotes in the text need no escaping.
            dbCommand.Parameters.AddWithValue("@label_desc", txtMessage.Text.Trim)
            dbCommand.ExecuteNonQuery()
            MessageBox(Me.Handle, "Values Saved Sucessfully..!!", Me.Text, vbInformation)
            txtMessage.Text = ""
            cmbStatus.Text = ""
        Catch ex As Exception
            Debug.WriteLine("Error in inserting the record..!!" & ex.Message)
            MessageBox(Me.Handle, "Error in inserting record ..!!", Me.Text, vbInformation)
            Exit Sub
        Finally
            dbCommand.Dispose()
        End Try
        loadValues(_labelId)
    End Sub

    Private Function checkData() As Boolean
        Dim blnFlag As Boolean = True
        ' Both values are tested; only the first empty control, text before status, is enabled and
        ' focused.
        If txtMessage.Text = "" Or cmbStatus.Text = "" Then
            MessageBox(Me.Handle, "Enter text &/or Select the status..!!", Me.Text, vbInformation)
            If txtMessage.Text = "" Then
                txtMessage.Enabled = True
                txtMessage.Focus()
                blnFlag = False
            ElseIf cmbStatus.Text = "" Then
                cmbStatus.Enabled = True
                cmbStatus.Focus()
                blnFlag = False
            Else

            End If
        Else

        End If
        Return blnFlag
    End Function

    ''' <summary>
    ''' Updates the row picked in the list through _custom_id. That value stays 0 until ShowText has
    ''' run from a click or for the row pre-selected at load. ValidateTags must run before the
    ''' command reads txtMessage.Text so the quote replacement is stored.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        '' if requiremnt is check please ..!!!!!
        If checkData() = False Then Exit Sub
        Dim _lblId As Integer, strStatus As String
        Dim strSQL As String
        Dim dbCommand As SqlCommand
        _lblId = getMaxId(_labelId)
        strStatus = "N"
        If cmbStatus.Text = "Active" Then strStatus = "Y"
        Try
            ' ValidateTags shows its own message; Exit Sub here skips the reload.
            If Not ValidateTags() Then Exit Sub
            ' The first ten characters of the "u" format are the year-month-day date.
            strSQL = "update report_custom_label set update_dt = '" & Today.ToString("u").Substring(0, 10) & "',label_desc = " & _
                    "@label_desc, " & _
                    " active = '" & strStatus.Trim & "' " & _
                    " Where label_id = " & _labelId & " AND custom_txt_id = " & _custom_id & _
                    " AND  lang_id = " & LanguageId
            dbCommand = New SqlCommand(strSQL, gDBConnection1)
            dbCommand.Parameters.AddWithValue("@label_desc", txtMessage.Text.Trim)
            ' Zero rows means _custom_id is still 0 or the selected row belongs to another
            ' language.
            If dbCommand.ExecuteNonQuery() = 0 Then
                MessageBox(Me.Handle, "Select a record of the current language to update ..!!", Me.Text, vbInformation)
                Exit Sub
            End If
            MessageBox(Me.Handle, "Values Updated Sucessfully..!!", Me.Text, vbInformation)
        Catch ex As Exception
            Debug.WriteLine("Error in updating the record..!!" & ex.Message)
            MessageBox(Me.Handle, "Error in updating record ..!!" & ex.Message, Me.Text, vbInformation)
            Exit Sub
        Finally

            If Not dbCommand Is Nothing Then dbCommand.Dispose()
        End Try
        loadValues(_labelId)
    End Sub

    Private Sub pbBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBold.Click
        ' With nothing selected the click does nothing.
        If txtMessage.SelectedText = Nothing Or txtMessage.SelectedText = "" Then
        Else
            ' Rebuilds the text around the selection; example: "make this bold" with start 5 and
            ' length 4 gives "make " + "<b>this</b>" + " bold".
            txtMessage.Text = txtMessage.Text.Substring(0, txtMessage.SelectionStart) & "<b>" & txtMessage.Text.Substring(txtMessage.SelectionStart, txtMessage.SelectionLength) & "</b>" & txtMessage.Text.Substring(txtMessage.SelectionStart + txtMessage.SelectionLength, txtMessage.Text.Length - (txtMessage.SelectionStart + txtMessage.SelectionLength))
        End If
    End Sub

    Private Function ValidateTags() As Boolean
        Dim iOpeningTags As Integer
        Dim iClosingTags As Integer

        Dim sLeftDoubleQuotes As Char = ChrW(&H201C)
        Dim sRightDoubleQuotes As Char = ChrW(&H201D)
        Dim sCharToReplaceWith As Char = """"c
        ' The patterns hold no regex metacharacters, so these are plain case-sensitive counts;
        ' "<B>" is not counted, and "</b>" never matches "<b>".
        iOpeningTags = System.Text.RegularExpressions.Regex.Matches(txtMessage.Text, "<b>").Count
        iClosingTags = System.Text.RegularExpressions.Regex.Matches(txtMessage.Text, "</b>").Count
        ' Example: "<b>a</b> <b>b" has 2 opening and 1 closing tag and is rejected.
        If iOpeningTags <> iClosingTags Then
            System.Windows.Forms.MessageBox.Show("The number of beginning and ending Bold tags do not match.  They must match to save your changes.")
            Return False
        Else


            ' Curly double quotes are replaced in the text box itself, so the change stays visible
            ' even if the update then fails.
            txtMessage.Text = txtMessage.Text.Replace(sLeftDoubleQuotes, sCharToReplaceWith)
            txtMessage.Text = txtMessage.Text.Replace(sRightDoubleQuotes, sCharToReplaceWith)
            Return True
        End If
    End Function

    ''' <summary>
    ''' The button caption always names the action its next click will take.
    ''' </summary>
    Private Sub pbWrapUnwrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWrapUnwrap.Click
        If Not txtMessage.WordWrap Then
            txtMessage.WordWrap = True
            pbWrapUnwrap.Text = "Unwrap"
        Else
            txtMessage.WordWrap = False
            pbWrapUnwrap.Text = "Wrap"
        End If
    End Sub

    ''' <summary>
    ''' These handlers are attached only by the context menu built in txtMessage_MouseUp.
    ''' </summary>
    Private Sub swTextBox_Cut(ByVal sender As Object, ByVal e As EventArgs)
        txtMessage.Cut()
    End Sub

    Private Sub swTextBox_Copy(ByVal sender As Object, ByVal e As EventArgs)
        txtMessage.Copy()
    End Sub

    Private Sub swTextBox_Paste(ByVal sender As Object, ByVal e As EventArgs)
        txtMessage.Paste()
    End Sub

    Private Sub swTextBox_Undo(ByVal sender As Object, ByVal e As EventArgs)
        txtMessage.Undo()
    End Sub

    Private Sub txtMessage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMessage.MouseUp

        'Show the context menu if the right mouse button was clicked
        If e.Button = MouseButtons.Right Then
            'If the context menu has not yet been created, create it
            If MyContextMenu.MenuItems.Count = 0 Then
                'Add the items to the context menu
                MyContextMenu.MenuItems.Add("Cut", AddressOf swTextBox_Cut)
                ' Items are added on the first right-click and reused afterwards; the count check
                ' keeps them from being added twice.
                MyContextMenu.MenuItems.Add("Copy", AddressOf swTextBox_Copy)
                MyContextMenu.MenuItems.Add("Paste", AddressOf swTextBox_Paste)
                MyContextMenu.MenuItems.Add("Undo", AddressOf swTextBox_Undo)
            End If
        End If
    End Sub

End Class
