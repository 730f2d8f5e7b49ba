' Lists the custom labels of one report, in section and sub-section order, in a grid where the
' label text can be edited and saved back. Loading reads the labels on the main connection and,
' for each label, fills in its sub-section descriptions from a second query. Editing a cell flags
' its row in column 5 and remembers the row and caret position. The tab and return buttons use
' these to reopen the editor and insert that character, and saving writes back only the flagged
' rows.
Option Strict Off
Option Explicit On
Imports melralin.solutions.globals.swglobals
Public Class frmEditMassText
    Inherits Melralin.Solutions.swfrmStandard.swfrmStandard
    ''' <summary>
    ''' Caret offset inside the label text, captured when an edit is validated.
    ''' </summary>
    Dim _Position As Integer
    ''' <summary>
    ''' Grid row last edited. It stays 0 until the first edit, which keeps the tab and return
    ''' buttons idle.
    ''' </summary>
    Dim _CurrentRow As Integer
    ''' <summary>
    ''' Report whose labels are listed; set once by the constructor and used only in the load query.
    ''' </summary>
    Dim _rptId As Integer
    Private tb1 As System.Windows.Forms.TextBox

    Public Sub New(ReportId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _rptId = ReportId

    End Sub

    Private Sub frmEditMassText_Load(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles MyBase.Load

        Dim RowCtr As Integer = 1
        Dim sql As String
        Dim i1, i2 As SqlClient.SqlCommand
        Dim reader1, reader2 As SqlClient.SqlDataReader
        Dim row As C1.Win.C1FlexGrid.Row

        ' Columns 0 to 2 hold each label's key, column 3 its sub-section descriptions, column 4
        ' the editable text and column 5 the changed flag.
        sql = "select c.label_id, c.lang_id, c.custom_txt_id, c.label_desc" & _
                 " from report_section a, report_sub_section b, report_custom_label c "
        sql &= " where a.rpt_id = " & _rptId.ToString & _
            " and a.rpt_id = b.rpt_id" & _
            " and a.sect_id = b.sect_id "
        sql &= " and b.label_id = c.label_id order by a.seq_no, b.seq_no"

        i1 = New SqlClient.SqlCommand(sql, gDBConnection1)

        Try
        reader1 = i1.ExecuteReader

        ' gDBConnection1 still has reader1 open, so the sub-section query for each label runs on a
        ' second connection, opened unless the Run screen left it open. It is closed again once
        ' loading ends.
        get2Connection()

        While reader1.Read

            row = C1FlexGrid1.Rows.Add

            ' RowCtr starts at 1 and rises once per added row, so it addresses the row just added
            ' as long as row 0 is the grid's only earlier row.
            C1FlexGrid1.Item(RowCtr, 0) = reader1("label_id")
            C1FlexGrid1.Item(RowCtr, 1) = reader1("lang_id")
            C1FlexGrid1.Item(RowCtr, 2) = reader1("custom_txt_id")
            C1FlexGrid1.Item(RowCtr, 4) = reader1("label_desc")

            'now get the sub sect info
            sql = "select sub_sect_desc from report_sub_section where label_id = @label_id"

            i2 = New SqlClient.SqlCommand(sql, gDBConnection2)
            i2.Parameters.AddWithValue("@label_id", Me.C1FlexGrid1.Item(RowCtr, 0))

            reader2 = i2.ExecuteReader

            While reader2.Read
                ' A label used by several sub-sections gets all their descriptions, one per line.
                ' The first is assigned directly so the cell does not begin with a line break.
                If Me.C1FlexGrid1.Item(RowCtr, 3) = Nothing _
                        Or Me.C1FlexGrid1.Item(RowCtr, 3) = "" _
                        Then
                    Me.C1FlexGrid1.Item(RowCtr, 3) = reader2("sub_sect_desc")
                Else
                    Me.C1FlexGrid1.Item(RowCtr, 3) += vbCrLf & reader2("sub_sect_desc")
                End If
            End While

            ' Closed before the next label, because the next label's query runs on this same
            ' connection.
            reader2.Close()

            C1FlexGrid1.AutoSizeRow(RowCtr)
            RowCtr += 1
        End While

        Finally
            If Not reader2 Is Nothing Then reader2.Close()
            If Not reader1 Is Nothing Then reader1.Close()
            gDBConnection2.Close()
        End Try

    End Sub

    Private Sub C1FlexGrid1_AfterEdit(ByVal sender As Object, _
                                        ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
                                        Handles C1FlexGrid1.AfterEdit

        ' Flags the row for saving; the save button updates no other row.
        C1FlexGrid1.Item(e.Row, 5) = "Y"
        _CurrentRow = e.Row

    End Sub

    Private Sub SwButtonGeneric1_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles SwButtonGeneric1.Click

        Dim row As C1.Win.C1FlexGrid.Row
        Dim RowCtr As Integer = 1
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand

        Try

            For Each row In Me.C1FlexGrid1.Rows
                ' Each flagged row updates only the label that matches all three key columns,
                ' writing the edited text from column 4.
                If Me.C1FlexGrid1.Item(row.Index, 5) = "Y" Then
                    sql = "update report_custom_label set label_desc = @label_desc"
                    sql &= " where label_id = @label_id" & _
                        " and lang_id = @lang_id" & _
                        " and custom_txt_id = @custom_txt_id"
                    cmd = New SqlClient.SqlCommand(sql, gDBConnection1)
                    cmd.Parameters.AddWithValue("@label_desc", CStr(Me.C1FlexGrid1.Item(row.Index, 4)))
                    cmd.Parameters.AddWithValue("@label_id", Me.C1FlexGrid1.Item(row.Index, 0))
                    cmd.Parameters.AddWithValue("@lang_id", Me.C1FlexGrid1.Item(row.Index, 1))
                    cmd.Parameters.AddWithValue("@custom_txt_id", Me.C1FlexGrid1.Item(row.Index, 2))
                    cmd.ExecuteNonQuery()
                End If

                RowCtr += 1
            Next

        Catch ex As Exception
            GlobalErrorHandler(ex)
        End Try


    End Sub

    Private Sub C1FlexGrid1_ValidateEdit(ByVal sender As Object, _
                                        ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) _
                                        Handles C1FlexGrid1.ValidateEdit

        Dim oControl As System.Windows.Forms.TextBox
        ' Runs before the editor closes, so the caret offset can still be read. The tab and return
        ' buttons insert at this offset.
        oControl = C1FlexGrid1.Editor
        If Not oControl Is Nothing Then
            _Position = oControl.SelectionStart
        End If

    End Sub

    Private Sub pbTab_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles pbTab.Click
        If _CurrentRow > 0 Then

            C1FlexGrid1.Focus()
            ' Reopens the last edited label cell. Example: with text "AB" and _Position 1, the
            ' text becomes "A", tab, "B", and the caret lands at 2, just after the tab.
            C1FlexGrid1.StartEditing(_CurrentRow, 4)

            Dim tb1 As System.Windows.Forms.TextBox
            tb1 = Me.C1FlexGrid1.Editor

            If Not tb1 Is Nothing Then
                tb1.SelectionStart = _Position
                tb1.SelectionLength = 0
                tb1.Text = tb1.Text.Insert(tb1.SelectionStart, vbTab)
                tb1.SelectionStart = _Position + 1

            End If

        End If

    End Sub

    Private Sub pbReturn_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                        Handles pbReturn.Click
        If _CurrentRow > 0 Then

            C1FlexGrid1.Focus()
            C1FlexGrid1.StartEditing(_CurrentRow, 4)

            Dim tb1 As System.Windows.Forms.TextBox
            tb1 = Me.C1FlexGrid1.Editor

            If Not tb1 Is Nothing Then
                tb1.SelectionStart = _Position
                tb1.SelectionLength = 0
                ' Works like the tab button, but the line break is two characters, so the caret
                ' moves on by 2.
                tb1.Text = tb1.Text.Insert(tb1.SelectionStart, vbCrLf)
                tb1.SelectionStart = _Position + 2

            End If

        End If

    End Sub


End Class
