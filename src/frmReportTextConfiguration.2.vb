' Lets a user list, add and edit the custom texts kept in report_custom_label for one label and
' the current LanguageId. The constructor stores the report, section and label identifiers, and
' Load shows the names, fills the status choices and calls loadValues, which rebuilds the list
' from the database. Clicking a row copies its id into _custom_id and its text and status into the
' editors, and Save later updates only that row, so a row must be clicked before saving. New
' computes the next id through getMaxId and inserts a row, and both New and Save reload the list
' afterwards. Bold and Wrap only change the message editor.
Imports melralin.solutions.globals.swglobals
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class frmReportTextConfiguration

#Region "Local Declarations"
#End Region

    ''' <summary>
    ''' Only stores the arguments; nothing is shown until Load reads them, and a customTextId below
    ''' zero means no row is preselected.
    ''' </summary>
    Public Sub New(ByVal rptId As Integer, ByVal sectId As Integer, ByVal subSectId As Short, ByVal rptName As String, ByVal sectName As String, ByVal subSectName As String, ByVal labelId As Integer, ByVal customTextId As Integer)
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
    End Sub

#Region "GUI Initializations"

#End Region

#Region "Form Processing"
    Private Sub frmRepTextConfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If any of the three names is Nothing, the form shows a message and stays empty: no
        ' names, no status choices and no list.
        If IsNothing(_rptName) Or _
            IsNothing(_sectName) Or _
            IsNothing(_subsectName) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, _
                MB_ICONINFORMATION)
        Else
            Me.txtReportName.Text = _rptName
            Me.txtSectionName.Text = _sectName
            Me.txtSubSectionName.Text = _subsectName
            ' The helper is created for this single call and released at once; it is passed this
            ' form and False.
            mainClass = New main_class
            mainClass.Enable_Disable_TextBox(Me, False)
            mainClass = Nothing
            Try
                Me.cmbStatus.Items.Add("Active")
                Me.cmbStatus.Items.Add("InActive")
            Catch ex As Exception
                Debug.Write("Error occured - Loading values to ststus !!")
            End Try
            loadValues(_labelId)
            ' Preselection only marks the item; the editors are filled by ShowText, which runs
            ' when the list is clicked.
            If _customTextId >= 0 Then
                For Each item As ListViewItem In Me.lvReportTextConfig.Items
                    If CInt(item.Text) = CInt(_customTextId) Then
                        item.Selected = True
                    End If
                Next
            End If
            ' Appends a space and the label id to the caption the label already has, so an id of
            ' 12 adds " 12".
            Me.lblLabelId.Text = Me.lblLabelId.Text & " " & Me._labelId.ToString
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SubSectionStatus = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears and refills the list with one row per stored text, reading by position: column 2 as
    ''' the item text (the id that Load and ShowText compare), column 4 trimmed as the message, and
    ''' column 5 mapped from Y or N to Active or InActive. Any other flag value leaves the status
    ''' column off that row.
    ''' </summary>
    Private Sub loadValues(ByVal label_id As Integer)
        Me.lvReportTextConfig.Items.Clear()
        Dim sql As String
        ' This lists rows for the current language only, as getMaxId and the update both filter by
        ' LanguageId.
        sql = "select * from report_custom_label " & _
            "where label_id = " & label_id & _
            " AND lang_id = " & LanguageId

        Dim command As SqlCommand
        Dim lvitem As ListViewItem
        Dim reader As SqlDataReader
        Try
            command = New SqlCommand(sql, gDBConnection1)
            reader = command.ExecuteReader
            While reader.Read()
                ' A row that fails to read is written to the debug output and skipped, so the
                ' remaining rows still load.
                Try
                    With Me.lvReportTextConfig
                        lvitem = .Items.Add(reader.GetInt32(2))
                        lvitem.SubItems.Add(reader.GetString(4).Trim)
                        If reader.GetString(5).Trim = "Y" Then
                            lvitem.SubItems.Add("Active")
                        ElseIf reader.GetString(5).Trim = "N" Then
                            lvitem.SubItems.Add("InActive")
                        End If
                    End With
                Catch ex As Exception
                    Debug.WriteLine("Error occured during value setting " & ex.Message)
                End Try
            End While
        Catch ex As Exception
            Debug.WriteLine("Exception ..!!!! " & ex.Message)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
            End If
            command.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns one more than the highest custom_txt_id for this label and language, so ids 1, 2 and
    ''' 5 give 6, and no rows (a NULL max) give 1. If the query fails or returns no row, the
    ''' function keeps its default of 0, which btnNew treats as failure.
    ''' </summary>
    Private Function getMaxId(ByVal lblId As Integer) As Integer
        Dim sql As String
        sql = "select max(custom_txt_id) as MaxId from report_custom_label " & _
            "where label_id = " & lblId & _
            " AND lang_id = " & LanguageId

        Dim command As SqlCommand
        Dim reader As SqlDataReader
        Dim maxId As Integer = 0
        Try
            command = New SqlCommand(sql, gDBConnection1)
            reader = command.ExecuteReader
            If reader.Read Then
                If reader.Item(0) Is DBNull.Value Then
                    getMaxId = 1
                Else
                    getMaxId = reader.GetInt32(0) + 1
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine("Error in getting Max Id ..!!" & ex.Message)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
            End If
            command.Dispose()
        End Try
    End Function

    Private Sub lvReportTextConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvReportTextConfig.Click
        ShowText()
    End Sub

    ''' <summary>
    ''' Copies the selected row into the editors and remembers its id in _custom_id, which btnSave
    ''' uses in its WHERE clause. With several rows selected, the last one wins.
    ''' </summary>
    Private Sub ShowText()
        Dim lvitemCol As System.Windows.Forms.ListView.SelectedListViewItemCollection = _
            Me.lvReportTextConfig.SelectedItems()
        Dim lvitem As ListViewItem

        For Each lvitem In lvitemCol
            _custom_id = CInt(lvitem.Text)
            Me.txtMessage.Text = lvitem.SubItems(1).Text.Trim
            Me.cmbStatus.Text = lvitem.SubItems(2).Text.Trim
        Next
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If Not checkData() Then
            Exit Sub
        End If
        Dim maxId As Integer = getMaxId(Me._labelId)
        ' A value of 0 only comes back when getMaxId failed, since a successful lookup returns at
        ' least 1.
        If maxId = 0 Then
            MessageBox(Me.Handle, "Error in inserting record ..!!", Me.Text, MB_ICONINFORMATION)
            Exit Sub
        End If
        Dim activeFlag As String = "N"

        Dim sql As String
        Dim command As SqlCommand

        ' Any status other than exactly Active is stored as N.
        If Me.cmbStatus.Text = "Active" Then
            activeFlag = "Y"
        End If

        Try
            sql = "Insert into report_custom_label" & _
                "(label_id, lang_id, custom_txt_id, label_code, label_desc, active)" & _
                "values(" & Me._labelId & "," & LanguageId & "," & maxId
            ' The message goes in as a parameter; label_code is always 'Ref' for rows added here.
            sql &= ",'Ref',@label_desc"
            sql &= ",'" & activeFlag.Trim & "')"
            command = New SqlCommand(sql, gDBConnection1)
            command.Parameters.AddWithValue("@label_desc", Me.txtMessage.Text.Trim)
            command.ExecuteNonQuery()
            MessageBox(Me.Handle, "Values Saved Sucessfully..!!", Me.Text, MB_ICONINFORMATION)
            ' The editors are cleared only after a successful insert; on failure the method exits
            ' before reloading the list.
            Me.txtMessage.Text = ""
            Me.cmbStatus.Text = ""
        Catch ex As Exception
            Debug.WriteLine("Error in inserting the record..!!" & ex.Message)
            MessageBox(Me.Handle, "Error in inserting record ..!!", Me.Text, MB_ICONINFORMATION)
            Exit Sub
        Finally
            command.Dispose()
        End Try
        loadValues(Me._labelId)

    End Sub
    ''' <summary>
    ''' Returns False when the message or the status is empty, enabling and focusing the first empty
    ''' one; when both are empty, only the message gets focus.
    ''' </summary>
    Private Function checkData() As Boolean
        checkData = True
        If Me.txtMessage.Text = "" Or Me.cmbStatus.Text = "" Then
            MessageBox(Me.Handle, "Enter text &/or Select the status..!!", Me.Text, MB_ICONINFORMATION)
            If Me.txtMessage.Text = "" Then
                Me.txtMessage.Enabled = True
                Me.txtMessage.Focus()
                checkData = False
            ElseIf Me.cmbStatus.Text = "" Then
                Me.cmbStatus.Enabled = True
                Me.cmbStatus.Focus()
                checkData = False
            End If
        End If
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Not checkData() Then
            Exit Sub
        End If
        Dim maxId As Integer = getMaxId(Me._labelId)

        Dim sql As String
        Dim command As SqlCommand

        Dim activeFlag As String = "N"
        If Me.cmbStatus.Text = "Active" Then
            activeFlag = "Y"
        End If
        Try
            ' Must run before the parameter is read, because it rewrites txtMessage by turning
            ' curly double quotes into straight ones, and it blocks the save when bold tags are
            ' unbalanced. Exiting here still runs the Finally block.
            If (Not ValidateTags()) Then
                Exit Sub
            End If

            ' Targets only the row last clicked in the list, for this label and language, and
            ' stamps update_dt with the local time.
            sql = "update report_custom_label set " & _
                "update_dt = @update_dt," & _
                "label_desc = @label_desc" & _
                ", active = '" & activeFlag.Trim & "' Where label_id = " & Me._labelId & _
                " AND custom_txt_id = " & _custom_id & _
                " AND  lang_id = " & LanguageId

            command = New SqlCommand(sql, gDBConnection1)
            command.Parameters.AddWithValue("@update_dt", Date.Now)
            command.Parameters.AddWithValue("@label_desc", Me.txtMessage.Text.Trim)
            ' No matching row, for example when nothing was clicked since the form opened, is
            ' reported as a prompt to pick a record rather than as an error.
            If command.ExecuteNonQuery() = 0 Then
                MessageBox(Me.Handle, "Select a record from the list to update ..!!", Me.Text, MB_ICONINFORMATION)
                Exit Sub
            End If
            MessageBox(Me.Handle, "Values Updated Sucessfully..!!", Me.Text, MB_ICONINFORMATION)
        Catch ex As Exception
            Debug.WriteLine("Error in updating the record..!!" & ex.Message)
            MessageBox(Me.Handle, "Error in updating record ..!!" & ex.Message, Me.Text, MB_ICONINFORMATION)
            Exit Sub
        Finally
            If Not command Is Nothing Then
                command.Dispose()
            End If
        End Try
        loadValues(Me._labelId)


    End Sub

    ''' <summary>
    ''' Wraps the selected text in &lt;b&gt; and &lt;/b&gt; by rebuilding the whole text from the
    ''' part before the selection, the selection itself and the rest; with "hello world" and "world"
    ''' selected (start 6, length 5), the result is "hello &lt;b&gt;world&lt;/b&gt;". With nothing
    ''' selected, the text is left as is.
    ''' </summary>
    Private Sub pbBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBold.Click
        If (Me.txtMessage.SelectedText = Nothing Or Me.txtMessage.SelectedText = "") Then

        Else

            Me.txtMessage.Text = Me.txtMessage.Text.Substring(0, Me.txtMessage.SelectionStart) + _
            "<b>" + Me.txtMessage.Text.Substring(Me.txtMessage.SelectionStart, Me.txtMessage.SelectionLength) + _
            "</b>" + Me.txtMessage.Text.Substring(Me.txtMessage.SelectionStart + Me.txtMessage.SelectionLength, Me.txtMessage.Text.Length - (Me.txtMessage.SelectionStart + Me.txtMessage.SelectionLength))
        End If


    End Sub

    ''' <summary>
    ''' Counts literal &lt;b&gt; and &lt;/b&gt; occurrences, case-sensitive, so
    ''' "&lt;b&gt;a&lt;/b&gt;&lt;b&gt;b" gives 2 and 1 and fails; only the counts are compared, not
    ''' their order. On success it replaces U+201C and U+201D with a plain double quote in the
    ''' editor.
    ''' </summary>
    Private Function ValidateTags() As Boolean

        Const smartQuoteOpen As Char = ChrW(&H201C)
        Const smartQuoteClose As Char = ChrW(&H201D)
        Const regularQuote As Char = """"c
        Dim matchCount1 As Integer
        Dim matchCount2 As Integer


        matchCount1 = Regex.Matches(Me.txtMessage.Text, "<b>").Count
        matchCount2 = Regex.Matches(Me.txtMessage.Text, "</b>").Count
        If matchCount1 <> matchCount2 Then
            System.Windows.Forms.MessageBox.Show("The number of beginning and ending Bold tags do " & _
                "not match.  They must match to save your changes.")
            Return False
        Else
            Me.txtMessage.Text = Me.txtMessage.Text.Replace(smartQuoteOpen, _
                regularQuote)
            Me.txtMessage.Text = Me.txtMessage.Text.Replace(smartQuoteClose, _
                regularQuote)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Toggles word wrap; the button caption names the action the next click will perform.
    ''' </summary>
    Private Sub pbWrapUnwrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWrapUnwrap.Click
        If (Me.txtMessage.WordWrap = False) Then
            Me.txtMessage.WordWrap = True
            Me.pbWrapUnwrap.Text = "Unwrap"
        Else
            Me.txtMessage.WordWrap = False
            Me.pbWrapUnwrap.Text = "Wrap"

        End If
    End Sub

#End Region

End Class
