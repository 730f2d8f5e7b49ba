' Stand-in for the maker's standard form library: swfrmStandard (a form with a left button panel and
' a Close button) and swfrmStandardSave (loads, edits and saves one row of ZTableName).
' Written from the callers in src/.

Namespace Melralin.Solutions.swfrmStandard

    Public Class swfrmStandard
        Inherits Form

        Protected WithEvents pnlStandard As Panel
        Protected WithEvents swButtonClose As Button
        Protected myDataset As DataSet
        Public Property ZScreenId As Integer

        Public Sub New()
            MyBase.New()
            ' The screens are laid out for this font (AutoScaleBaseSize 7 x 17).
            Font = New Font("Microsoft Sans Serif", 10.5!)
            ' A screen shown with ShowDialog is never disposed; no finalizer disposes it after its
            ' font is gone either.
            GC.SuppressFinalize(Me)
            myDataset = New DataSet
            pnlStandard = New Panel With {.Name = "pnlStandard", .Dock = DockStyle.Left, .Width = 80}
            swButtonClose = New Button With {.Name = "swButtonClose", .Text = "Close", .Location = New Point(11, 10),
                                             .Size = New Size(64, 72), .TextAlign = ContentAlignment.BottomCenter}
            pnlStandard.Controls.Add(swButtonClose)
            Controls.Add(pnlStandard)
        End Sub

        ''' <summary>Called once the form has loaded its data; bNew tells a new record.</summary>
        Public Overridable Function LoadComplete(ByVal bNew As Boolean) As Boolean
            Return True
        End Function

        ''' <summary>Loads the form's data before the Load event is raised.</summary>
        Protected Overridable Sub LoadData()
            LoadComplete(False)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Try
                LoadData()
            Catch ex As Exception
                swglobals.GlobalErrorHandler(ex)
            End Try
            MyBase.OnLoad(e)
        End Sub

        Private Sub swButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonClose.Click
            Close()
        End Sub

    End Class

End Namespace

Namespace Melralin.Solutions.swfrmStandardSave

    Public Class swfrmStandardSave
        Inherits Melralin.Solutions.swfrmStandard.swfrmStandard

        Public Property ZTableName As String
        ''' <summary>When True the derived form writes the record itself (in SaveComplete).</summary>
        Public bManualSave As Boolean
        Protected WithEvents swButtonSave As Button
        Private _bNew As Boolean
        Private ReadOnly _errors As New List(Of String)

        Public Sub New()
            MyBase.New()
            swButtonSave = New Button With {.Name = "swButtonSave", .Text = "Save", .Location = New Point(11, 88),
                                            .Size = New Size(64, 72), .TextAlign = ContentAlignment.BottomCenter}
            pnlStandard.Controls.Add(swButtonSave)
        End Sub

        Public Overridable Function ValidateForm() As Boolean
            Return True
        End Function

        Public Overridable Function SaveComplete() As Boolean
            Return True
        End Function

        Public Overridable Function GetNewKey() As Boolean
            Return True
        End Function

        ''' <summary>Adds a message that stops the save in progress.</summary>
        Public Sub AddErrorMessage(ByVal message As String)
            _errors.Add(message)
        End Sub

        ' ---- Bound controls: those carrying a ZColumnName.

        Private Function BoundControls(ByVal parent As Control, Optional ByVal list As List(Of Control) = Nothing) As List(Of Control)
            If list Is Nothing Then list = New List(Of Control)
            For Each c As Control In parent.Controls
                If ColumnOf(c) <> "" Then list.Add(c)
                BoundControls(c, list)
            Next
            Return list
        End Function

        Private Shared Function ColumnOf(ByVal c As Control) As String
            Dim name As String = Nothing
            If TypeOf c Is swTextBox Then name = DirectCast(c, swTextBox).ZColumnName
            If TypeOf c Is swComboBox Then name = DirectCast(c, swComboBox).ZColumnName
            If TypeOf c Is swCheckBox Then name = DirectCast(c, swCheckBox).ZColumnName
            If TypeOf c Is swDateTimePicker Then name = DirectCast(c, swDateTimePicker).ZColumnName
            Return If(name, "")
        End Function

        Private Shared Function IsKey(ByVal c As Control) As Boolean
            Return (TypeOf c Is swTextBox AndAlso DirectCast(c, swTextBox).ZIsKey) OrElse
                   (TypeOf c Is swComboBox AndAlso DirectCast(c, swComboBox).ZIsKey)
        End Function

        Private Shared Function KeyValue(ByVal c As Control) As Object
            Dim dataType As String = If(TypeOf c Is swTextBox, DirectCast(c, swTextBox).ZDataType, DirectCast(c, swComboBox).ZDataType)
            If dataType <> "Number" Then Return c.Text
            Dim i As Integer
            If Integer.TryParse(c.Text, i) Then Return i
            Return If(IsNumeric(c.Text), CDec(c.Text), 0)
        End Function

        Private Shared Function ControlValue(ByVal c As Control) As Object
            If TypeOf c Is swCheckBox Then
                Dim cb As swCheckBox = DirectCast(c, swCheckBox)
                Return If(cb.Checked, If(String.IsNullOrEmpty(cb.ZSaveValue), "Y", cb.ZSaveValue), "N")
            End If
            If TypeOf c Is swDateTimePicker Then Return DirectCast(c, swDateTimePicker).Value
            Dim cmb As ComboBox = TryCast(c, ComboBox)
            If cmb IsNot Nothing AndAlso cmb.DataSource IsNot Nothing AndAlso cmb.ValueMember <> "" AndAlso cmb.SelectedValue IsNot Nothing Then Return cmb.SelectedValue
            Return c.Text
        End Function

        Private Shared Sub ShowValue(ByVal c As Control, ByVal value As Object)
            If TypeOf c Is swCheckBox Then
                Dim cb As swCheckBox = DirectCast(c, swCheckBox)
                cb.Checked = swglobals.booleanNullToEmpty(value) OrElse (cb.ZSaveValue <> "" AndAlso swglobals.sNullToEmpty(value) = cb.ZSaveValue)
            ElseIf TypeOf c Is swDateTimePicker Then
                If Not IsDBNull(value) Then DirectCast(c, swDateTimePicker).Value = CDate(value)
            Else
                Dim cmb As ComboBox = TryCast(c, ComboBox)
                If cmb IsNot Nothing AndAlso cmb.DataSource IsNot Nothing AndAlso cmb.ValueMember <> "" AndAlso Not IsDBNull(value) Then
                    cmb.SelectedValue = value
                Else
                    c.Text = swglobals.sNullToEmpty(value)
                End If
            End If
        End Sub

        Private Shared Sub SetColumn(ByVal row As DataRow, ByVal column As String, ByVal value As Object)
            Dim col As DataColumn = row.Table.Columns(column)
            If value Is Nothing OrElse IsDBNull(value) OrElse (col.DataType IsNot GetType(String) AndAlso value.ToString() = "") Then
                row(col) = DBNull.Value
            ElseIf col.DataType Is GetType(Boolean) Then
                row(col) = swglobals.booleanNullToEmpty(value)
            Else
                row(col) = Convert.ChangeType(value, col.DataType)
            End If
        End Sub

        Private ReadOnly Property Table As DataTable
            Get
                Return myDataset.Tables(ZTableName)
            End Get
        End Property

        Private ReadOnly Property CurrentRow As DataRow
            Get
                Return DirectCast(BindingContext(myDataset, ZTableName).Current, DataRowView).Row
            End Get
        End Property

        ''' <summary>
        ''' Loads the ZTableName row chosen by the key controls into myDataset (adding a new row when
        ''' there is none), shows its columns in the bound controls and calls LoadComplete(bNew).
        ''' </summary>
        Protected Overrides Sub LoadData()
            If String.IsNullOrEmpty(ZTableName) Then
                LoadComplete(False)
                Return
            End If
            Dim controls As List(Of Control) = BoundControls(Me)
            Dim where As New List(Of String)
            Using conn As SqlConnection = swglobals.OpenConnection()
                Dim da As New SqlDataAdapter("", conn)
                For Each c As Control In controls
                    If Not IsKey(c) Then Continue For
                    where.Add(ColumnOf(c) & " = @k" & where.Count)
                    da.SelectCommand.Parameters.AddWithValue("@k" & (where.Count - 1), KeyValue(c))
                Next
                da.SelectCommand.CommandText = "select * from " & ZTableName & If(where.Count > 0, " where " & String.Join(" and ", where), "")
                If myDataset.Tables.Contains(ZTableName) Then myDataset.Tables.Remove(ZTableName)
                da.Fill(myDataset, ZTableName)
            End Using
            _bNew = Table.Rows.Count = 0
            If _bNew Then
                Dim row As DataRow = Table.NewRow()
                For Each c As Control In controls
                    If IsKey(c) AndAlso Table.Columns.Contains(ColumnOf(c)) Then SetColumn(row, ColumnOf(c), KeyValue(c))
                Next
                Table.Rows.Add(row)
            End If
            ShowRow()
            LoadComplete(_bNew)
        End Sub

        Private Sub ShowRow()
            Dim row As DataRow = CurrentRow
            For Each c As Control In BoundControls(Me)
                If Table.Columns.Contains(ColumnOf(c)) Then ShowValue(c, row(ColumnOf(c)))
            Next
        End Sub

        Private Sub swButtonSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonSave.Click
            SaveRecord()
        End Sub

        ''' <summary>
        ''' Validates, writes the bound controls back to the row (UPDATE by key, or INSERT for a new
        ''' row after GetNewKey) unless bManualSave, then calls SaveComplete. False when stopped.
        ''' </summary>
        Public Function SaveRecord() As Boolean
            _errors.Clear()
            Dim ok As Boolean = ValidateForm()
            If _errors.Count > 0 OrElse Not ok Then
                If _errors.Count > 0 Then System.Windows.Forms.MessageBox.Show(String.Join(vbCrLf, _errors), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Try
                If Not bManualSave AndAlso Table IsNot Nothing Then
                    BindingContext(myDataset, ZTableName).EndCurrentEdit()
                    Dim row As DataRow = CurrentRow
                    Dim controls As List(Of Control) = BoundControls(Me)
                    For Each c As Control In controls
                        If Table.Columns.Contains(ColumnOf(c)) Then SetColumn(row, ColumnOf(c), ControlValue(c))
                    Next
                    If _bNew AndAlso Not GetNewKey() Then Return False
                    WriteRow(row, controls)
                    row.AcceptChanges()
                    _bNew = False
                    ShowRow()
                End If
                SaveComplete()
                Return True
            Catch ex As Exception
                swglobals.GlobalErrorHandler(ex)
                Return False
            End Try
        End Function

        Private Sub WriteRow(ByVal row As DataRow, ByVal controls As List(Of Control))
            Using conn As SqlConnection = swglobals.OpenConnection()
                Dim cmd As New SqlCommand("", conn)
                Dim names As New List(Of String), values As New List(Of String), where As New List(Of String)
                If _bNew Then
                    For Each col As DataColumn In Table.Columns
                        If IsDBNull(row(col)) Then Continue For
                        names.Add(col.ColumnName)
                        values.Add("@p" & values.Count)
                        cmd.Parameters.AddWithValue(values(values.Count - 1), row(col))
                    Next
                    cmd.CommandText = "insert into " & ZTableName & " (" & String.Join(", ", names) & ") values (" & String.Join(", ", values) & ")"
                Else
                    For Each c As Control In controls
                        Dim col As String = ColumnOf(c)
                        If Not Table.Columns.Contains(col) OrElse names.Contains(col) Then Continue For
                        names.Add(col)
                        If IsKey(c) Then
                            where.Add(col & " = @w" & where.Count)
                            cmd.Parameters.AddWithValue("@w" & (where.Count - 1), row(col, If(row.HasVersion(DataRowVersion.Original), DataRowVersion.Original, DataRowVersion.Current)))
                        End If
                        values.Add(col & " = @p" & values.Count)
                        cmd.Parameters.AddWithValue("@p" & (values.Count - 1), row(col))
                    Next
                    cmd.CommandText = "update " & ZTableName & " set " & String.Join(", ", values) & If(where.Count > 0, " where " & String.Join(" and ", where), "")
                End If
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
