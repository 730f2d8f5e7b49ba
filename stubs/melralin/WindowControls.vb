' Stand-in for the maker's window controls library: WinForms controls carrying the Z* data-binding
' settings the screens set in their designers. Written from the callers in src/.

Namespace Melralin.Solutions.swWindowControls

    Public Class swLabel
        Inherits Label
        Public Property ZControlId As Integer
    End Class

    Public Class swButton
        Inherits Button
        Public Property ZControlId As Integer
    End Class

    ''' <summary>A side-panel button of the standard forms; 64 x 64 where the designer sets no size.</summary>
    Public Class swButtonGeneric
        Inherits Button
        Public Property ZControlId As Integer

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(64, 64)
            End Get
        End Property
    End Class

    Public Class swGroupBox
        Inherits GroupBox
        Public Property ZControlId As Integer
    End Class

    Public Class swPanel
        Inherits Panel
        Public Enum enumPanelType
            swPanelStandard = 0
            swPanelNoBorder = 1
            swPanelBorder = 2
        End Enum
        Private _type As enumPanelType
        Public Property ZControlId As Integer
        Public Property ZPanelType As enumPanelType
            Get
                Return _type
            End Get
            Set(ByVal value As enumPanelType)
                _type = value
                If value = enumPanelType.swPanelNoBorder Then BorderStyle = BorderStyle.None
                If value = enumPanelType.swPanelBorder Then BorderStyle = BorderStyle.FixedSingle
            End Set
        End Property
    End Class

    ''' <summary>A CheckBox bound to a column: checked when the column holds ZSaveValue (or a true value).</summary>
    Public Class swCheckBox
        Inherits CheckBox
        Public Property ZControlId As Integer
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZIsKey As Boolean
        Public Property ZDatabaseValue As String
        Public Property ZSaveValue As String
        Public Property ZCheckedColor As Integer
    End Class

    Public Class swRadioButton
        Inherits RadioButton
        Public Property ZControlId As Integer
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZIsKey As Boolean
        Public Property ZDatabaseValue As String
        Public Property ZSaveValue As String
        Public Property ZCheckedColor As Integer
        Public Property ZFamily As Integer
    End Class

    Public Class swDateTimePicker
        Inherits DateTimePicker
        Public Property ZControlId As Integer
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZIsKey As Boolean
    End Class

    Public Class swTextBox
        Inherits TextBox
        Public Enum ValidationModes
            Undefined = 0
            None = 1
            NonNegativeInteger = 2
            Masked = 3
        End Enum
        Public Enum RegularExpressionModes
            Undefined = 0
            None = 1
            Far_General = 2
        End Enum
        Public Property ZControlId As Integer
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZIsKey As Boolean
        Public Property ZDataType As String
        Public Property ZNotesMiscKey As Boolean
        Public Property ZScreenPartId As Integer
        Public Property EnableSpellChecking As Boolean
        Public Property Z_Val_FieldReference As Control
        Public Property Z_Val_MaskEdit As String = ""
        Public Property Z_Val_RegExPattern As RegularExpressionModes
        Public Property Z_Val_Required As Boolean
        Public Property Z_Val_ShowErrorIcon As Boolean
        Public Property Z_Val_ValidText As String
        Public Property Z_Val_ValidationMode As ValidationModes

        ''' <summary>Non-negative-integer boxes take digits only.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Z_Val_ValidationMode = ValidationModes.NonNegativeInteger AndAlso Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    Public Class swComboBox
        Inherits ComboBox
        Public Property ZControlId As Integer
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZIsKey As Boolean
        Public Property ZDataType As String
        Public Property ZComboBoxId As Integer

        ''' <summary>
        ''' Fills the list named by ZComboBoxId: -11 is the Active/InActive status list; any other id
        ''' reads combo_values (value_text, display_text) for that combo_id in sequence_no order.
        ''' Display and value are bound, so SelectedValue gives the stored value.
        ''' </summary>
        Public Sub LoadComboBox()
            Dim t As New DataTable
            t.Columns.Add("display_text", GetType(String))
            t.Columns.Add("value_text", GetType(String))
            If ZComboBoxId = -11 Then
                t.Rows.Add("Active", "Active")
                t.Rows.Add("InActive", "InActive")
            Else
                Try
                    Using c As SqlConnection = Globals.swglobals.OpenConnection()
                        Using cmd As New SqlCommand("select display_text, value_text from combo_values where combo_id = @id order by sequence_no, display_text", c)
                            cmd.Parameters.AddWithValue("@id", ZComboBoxId)
                            Using r As SqlDataReader = cmd.ExecuteReader()
                                While r.Read()
                                    t.Rows.Add(Globals.swglobals.sNullToEmpty(r(0)), Globals.swglobals.sNullToEmpty(r(1)))
                                End While
                            End Using
                        End Using
                    End Using
                Catch ex As SqlException
                    Debug.WriteLine("LoadComboBox " & ZComboBoxId & ": " & ex.Message)
                End Try
            End If
            DataSource = Nothing
            DisplayMember = "display_text"
            ValueMember = "value_text"
            DataSource = t
            SelectedIndex = -1
        End Sub
    End Class

    ''' <summary>A ListView with a context menu of its own (ZMyContextMenu) that callers add items to.</summary>
    Public Class swListView
        Inherits ListView
        Private ReadOnly _menu As New ContextMenu
        Public Sub New()
            ContextMenu = _menu
        End Sub
        Public Property ZControlId As Integer
        Public Property ZAllowDelete As Boolean
        Public ReadOnly Property ZMyContextMenu As ContextMenu
            Get
                Return _menu
            End Get
        End Property
        Public Function AddRow(ByVal item As ListViewItem) As ListViewItem
            Return Items.Add(item)
        End Function
    End Class

    ''' <summary>A button that picks a file (or a folder when ZFolderOnly) into MyFieldToUpdate.</summary>
    Public Class swFileOpen
        Inherits Button
        Public Property ZControlId As Integer
        Public Property ZFolderOnly As Boolean
        Public Property MyFieldToUpdate As TextBox

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim picked As String = Nothing
            If ZFolderOnly Then
                Using d As New FolderBrowserDialog
                    If MyFieldToUpdate IsNot Nothing Then d.SelectedPath = MyFieldToUpdate.Text
                    If d.ShowDialog(FindForm()) = DialogResult.OK Then picked = d.SelectedPath
                End Using
            Else
                Using d As New OpenFileDialog
                    If d.ShowDialog(FindForm()) = DialogResult.OK Then picked = d.FileName
                End Using
            End If
            If picked IsNot Nothing AndAlso MyFieldToUpdate IsNot Nothing Then MyFieldToUpdate.Text = picked
        End Sub
    End Class

End Namespace
