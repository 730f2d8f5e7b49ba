' Stand-in for ComponentOne's flex grid (C1.Win.C1FlexGrid.C1FlexGrid), with only the members the mass
' text editor uses. It hosts an editable DataGridView. As in the original, row 0 is the fixed header row:
' Item(0, c) is column c's caption and data row r is the DataGridView's row r - 1. ColumnInfo sets the
' columns (count, Width, Caption, Visible, DataType). Cells draw wrapped multi-line text (the grid does
' this itself, as Mono's DataGridView does not); the Styles string is kept but not applied.
Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Only None and SingleColumn exist here, while C1FlexGrid's enum has more values, such as
    ''' MultiColumn.
    ''' </summary>
    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum

    ''' <summary>Holds the designer's style definitions as given; cells always wrap and align top-left.</summary>
    Public Class CellStyleCollection
        Private ReadOnly _definition As String

        Public Sub New(ByVal definition As String)
            _definition = definition
        End Sub

        Public Overrides Function ToString() As String
            Return _definition
        End Function
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Public Property Cancel As Boolean

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    ''' <summary>
    ''' Row carries only its index here, while C1FlexGrid's Row also exposes members such as Height
    ''' and Visible.
    ''' </summary>
    Public Class Row
        Public ReadOnly Property Index As Integer

        Friend Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class

    ''' <summary>Rows including the fixed header row (index 0).</summary>
    Public Class RowCollection
        Implements IEnumerable(Of Row)
        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.Rows.Count + 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return New Row(index)
            End Get
        End Property

        ''' <summary>Appends an empty data row and returns it.</summary>
        Public Function Add() As Row
            Return New Row(_grid.Rows.Add() + 1)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Row) Implements IEnumerable(Of Row).GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) New Row(i)).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _grid As New DataGridView
        Private _columnInfo As String = ""
        Private _extendLastCol As Boolean
        Private _allowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Private _fitting As Boolean

        Public ReadOnly Property Rows As RowCollection
        Public Property Styles As CellStyleCollection
        ''' <summary>
        ''' AutoResize is stored but never read here, unlike C1FlexGrid, which sizes columns to the
        ''' data when it is loaded.
        ''' </summary>
        Public Property AutoResize As Boolean = True

        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)

        Public Sub New()
            Rows = New RowCollection(_grid)
            With _grid
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            End With
            Controls.Add(_grid)
        End Sub

        ''' <summary>Column layout as "count,fixed,...,Columns:i{Width:n;Caption:"x";Visible:False;DataType:T;}" separated by tabs.</summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = If(value, "")
                _grid.Columns.Clear()
                Dim parts As String() = _columnInfo.Split(New String() {"Columns:"}, 2, StringSplitOptions.None)
                Dim count As Integer = CInt(Val(parts(0).Split(","c)(0)))
                For i As Integer = 0 To count - 1
                    _grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Col" & i, .HeaderText = "", .ValueType = GetType(String)})
                Next
                If parts.Length > 1 Then
                    For Each m As Match In Regex.Matches(parts(1), "(\d+)\{([^}]*)\}")
                        Dim c As Integer = CInt(m.Groups(1).Value)
                        If c >= count Then Continue For
                        Dim col As DataGridViewColumn = _grid.Columns(c)
                        For Each setting As String In m.Groups(2).Value.Split(";"c)
                            Dim p As Integer = setting.IndexOf(":"c)
                            If p < 0 Then Continue For
                            Dim v As String = setting.Substring(p + 1)
                            Select Case setting.Substring(0, p)
                                Case "Caption" : col.HeaderText = v.Trim(""""c)
                                Case "Width" : col.Width = CInt(Val(v))
                                Case "Visible" : col.Visible = Not v.Equals("False", StringComparison.OrdinalIgnoreCase)
                                Case "DataType"
                                    Dim t As Type = Type.GetType(v)
                                    If t IsNot Nothing Then col.ValueType = t
                            End Select
                        Next
                    Next
                End If
                ApplyColumnModes()
            End Set
        End Property

        ''' <summary>When True the last visible column fills the remaining width.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(ByVal value As Boolean)
                _extendLastCol = value
                ApplyColumnModes()
            End Set
        End Property

        Public Property AllowSorting As AllowSortingEnum
            Get
                Return _allowSorting
            End Get
            Set(ByVal value As AllowSortingEnum)
                _allowSorting = value
                ApplyColumnModes()
            End Set
        End Property

        Private Sub ApplyColumnModes()
            For Each col As DataGridViewColumn In _grid.Columns
                col.SortMode = If(_allowSorting = AllowSortingEnum.None, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Automatic)
            Next
            FitLastColumn()
        End Sub

        ''' <summary>With ExtendLastCol, the last visible column takes the width the others leave.</summary>
        Private Sub FitLastColumn() Handles _grid.Resize, _grid.ColumnWidthChanged
            If Not _extendLastCol OrElse _fitting Then Return
            Dim last As DataGridViewColumn = _grid.Columns.Cast(Of DataGridViewColumn)().LastOrDefault(Function(c) c.Visible)
            If last Is Nothing Then Return
            Dim used As Integer = _grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso c IsNot last).Sum(Function(c) c.Width)
            Dim vbar As Boolean = _grid.Controls.OfType(Of VScrollBar)().Any(Function(b) b.Visible)
            _fitting = True
            last.Width = Math.Max(last.MinimumWidth, _grid.ClientSize.Width - used - 2 - If(vbar, SystemInformation.VerticalScrollBarWidth, 0))
            _fitting = False
        End Sub

        ''' <summary>Cell value; row 0 is the header row, whose cells are the column captions.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If row = 0 Then Return _grid.Columns(col).HeaderText
                Return _grid.Rows(row - 1).Cells(col).Value
            End Get
            Set(ByVal value As Object)
                If row = 0 Then
                    _grid.Columns(col).HeaderText = CStr(value)
                Else
                    _grid.Rows(row - 1).Cells(col).Value = value
                End If
            End Set
        End Property

        ''' <summary>Row of the current cell (-1 when there is none).</summary>
        Public ReadOnly Property Row As Integer
            Get
                ' Row and Col are read-only here, unlike C1FlexGrid, where setting them moves the
                ' cursor; in this stub StartEditing is what moves the current cell.
                Return If(_grid.CurrentCell Is Nothing, -1, _grid.CurrentCell.RowIndex + 1)
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return If(_grid.CurrentCell Is Nothing, -1, _grid.CurrentCell.ColumnIndex)
            End Get
        End Property

        ''' <summary>The text box of the cell being edited, or Nothing when no cell is in edit mode.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return _grid.EditingControl
            End Get
        End Property

        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer) As Boolean
            If row < 1 OrElse row > _grid.Rows.Count OrElse col < 0 OrElse col >= _grid.Columns.Count Then Return False
            If Not _grid.Columns(col).Visible Then Return False
            _grid.Focus()
            _grid.CurrentCell = _grid.Rows(row - 1).Cells(col)
            Return _grid.BeginEdit(False)
        End Function

        ''' <summary>Makes the row tall enough for the wrapped text of all its visible cells.</summary>
        Public Sub AutoSizeRow(ByVal row As Integer)
            If row < 1 OrElse row > _grid.Rows.Count Then Return
            Dim h As Integer = _grid.RowTemplate.Height
            For Each col As DataGridViewColumn In _grid.Columns
                If col.Visible Then
                    Dim text As String = Convert.ToString(_grid.Rows(row - 1).Cells(col.Index).Value)
                    h = Math.Max(h, TextRenderer.MeasureText(text, CellFont, New Size(Math.Max(1, col.Width - 4), 0), TextFlags).Height + 6)
                End If
            Next
            _grid.Rows(row - 1).Height = h
        End Sub

        Private Const TextFlags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.ExpandTabs Or TextFormatFlags.NoPrefix

        Private ReadOnly Property CellFont As Font
            Get
                Return If(_grid.DefaultCellStyle.Font, _grid.Font)
            End Get
        End Property

        ''' <summary>Data cells draw their text wrapped, line breaks and tabs included, from the top left.</summary>
        Private Sub Grid_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles _grid.CellPainting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            e.Paint(e.CellBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
            Dim selected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.Value), If(e.CellStyle.Font, CellFont), Rectangle.Inflate(e.CellBounds, -2, -3),
                                  If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor), TextFlags)
            e.Handled = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            _grid.Focus()
        End Sub

        Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _grid.CellDoubleClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then _grid.BeginEdit(False)
        End Sub

        Private Sub Grid_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles _grid.CellValidating
            If Not _grid.IsCurrentCellInEditMode Then Return
            Dim args As New ValidateEditEventArgs(e.RowIndex + 1, e.ColumnIndex)
            RaiseEvent ValidateEdit(Me, args)
            e.Cancel = args.Cancel
        End Sub

        Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _grid.CellEndEdit
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex + 1, e.ColumnIndex))
        End Sub
    End Class
End Namespace
