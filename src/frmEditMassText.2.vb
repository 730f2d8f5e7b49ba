' Loads a report's custom labels into the grid and saves the edited label text back to
' report_custom_label. The load handler reads label rows for the report, keeps one row per label,
' language and text id, and fills a column with the matching sub-section descriptions. Editing a
' cell flags its row, and the save button writes only flagged rows. ValidateEdit records the caret
' position and AfterEdit records the row, so the Tab and Return buttons can reopen the editor and
' insert at that point.
Imports melralin.solutions.globals.swglobals
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class frmEditMassText
    Inherits melralin.solutions.swfrmStandard.swfrmStandard

    ''' <summary>
    ''' The report id is kept so the load query can pick this report's labels.
    ''' </summary>
    Public Sub New(ByVal ReportId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _rptId = ReportId
    End Sub

    Private Sub frmEditMassText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sc As SqlCommand
        Dim dr As SqlDataReader
        Dim gridRow As Row
        Dim i As Integer = 1

        ' Ordering by section sequence and then sub-section sequence makes the grid rows follow
        ' the report's layout.
        Dim str As String = "select c.label_id, c.lang_id, c.custom_txt_id, c.label_desc from " & _
                                "report_section a, report_sub_section b, report_custom_label c "
        str += " where a.rpt_id = " & _rptId.ToString & " and a.rpt_id = b.rpt_id and a.sect_id = b.sect_id "
        str += " and b.label_id = c.label_id order by a.seq_no, b.seq_no"

        sc = New SqlCommand(str, gDBConnection1)

        dr = sc.ExecuteReader()
        Dim ssc1 As SqlCommand
        Dim ssr1 As SqlDataReader = Nothing
        Dim seen As New System.Collections.Generic.List(Of String)
        ' The per-row lookup runs on gDBConnection2 because dr still holds an open reader on
        ' gDBConnection1, and Finally closes both readers and this connection.
        Try
        gDBConnection2.Open()

        Do While dr.Read
            ' For example, label 7, language 1 and text 3 give the key "7|1|3", so a label reached
            ' through several sub-sections gets only one row.
            Dim key As String = dr("label_id").ToString & "|" & dr("lang_id").ToString & "|" & dr("custom_txt_id").ToString
            If seen.Contains(key) Then Continue Do
            seen.Add(key)
            ' The counter i advances only for kept rows, so it stays in step with the rows added.
            gridRow = C1FlexGrid1.Rows.Add
            C1FlexGrid1(i, 0) = dr("label_id")
            C1FlexGrid1(i, 1) = dr("lang_id")
            C1FlexGrid1(i, 2) = dr("custom_txt_id")
            C1FlexGrid1(i, 4) = dr("label_desc")
            str = "select sub_sect_desc from report_sub_section where label_id = @label_id"

            ssc1 = New SqlCommand(str, gDBConnection2)
            ssc1.Parameters.AddWithValue("@label_id", C1FlexGrid1(i, 0))
            ssr1 = ssc1.ExecuteReader
            Do While ssr1.Read

                ' Descriptions are joined with CrLf, so "A" and then "B" become "A", a line break
                ' and "B".
                If C1FlexGrid1(i, 3) = Nothing Or C1FlexGrid1(i, 3) = "" Then
                    C1FlexGrid1(i, 3) = ssr1("sub_sect_desc")
                Else
                    C1FlexGrid1(i, 3) = C1FlexGrid1(i, 3) + ControlChars.CrLf + ssr1("sub_sect_desc")
                End If


            Loop
            ssr1.Close()
            ' Resizing the row lets the multi-line description show in full.
            C1FlexGrid1.AutoSizeRow(i)
            i = i + 1
        Loop

        Finally
            If ssr1 IsNot Nothing Then ssr1.Close()
            dr.Close()
            gDBConnection2.Close()
        End Try
    End Sub

    Private Sub C1FlexGrid1_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.AfterEdit
        ' The "Y" in column 5 marks the row for saving, and the row number lets the Tab and Return
        ' buttons reopen it.
        C1FlexGrid1(e.Row, 5) = "Y"

        _CurrentRow = e.Row
    End Sub

    Private Sub SwButtonGeneric1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwButtonGeneric1.Click
        Dim sc As SqlCommand
        Dim r As Row
        Dim i As Integer = 1

        Dim str As String

        Try
            For Each r In C1FlexGrid1.Rows
                ' Columns 0 to 2 identify the label and column 4 holds the new text; flags are not
                ' cleared, so saving again rewrites the same rows.
                If C1FlexGrid1(r.Index, 5) = "Y" Then
                    str = "update report_custom_label set label_desc = @label_desc" _
                        & " where label_id = @label_id" & _
                         " and lang_id = @lang_id and custom_txt_id = @custom_txt_id"

                    sc = New SqlCommand(str, gDBConnection1)
                    sc.Parameters.AddWithValue("@label_desc", CStr(C1FlexGrid1(r.Index, 4)))
                    sc.Parameters.AddWithValue("@label_id", C1FlexGrid1(r.Index, 0))
                    sc.Parameters.AddWithValue("@lang_id", C1FlexGrid1(r.Index, 1))
                    sc.Parameters.AddWithValue("@custom_txt_id", C1FlexGrid1(r.Index, 2))
                    sc.ExecuteNonQuery()
                End If
                i = i + 1
            Next

        Catch ex As Exception
            ' An error stops the loop, and rows already updated stay updated.
            GlobalErrorHandler(ex)
        End Try

    End Sub

    Private Sub C1FlexGrid1_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles C1FlexGrid1.ValidateEdit
        Dim tb As System.Windows.Forms.TextBox

        ' The caret is read while the editor is still open, so the buttons insert where typing
        ' stopped.
        tb = C1FlexGrid1.Editor

        If Not tb Is Nothing Then
            _Position = tb.SelectionStart
        End If
    End Sub

    Private Sub pbTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTab.Click
        Dim tb As System.Windows.Forms.TextBox

        ' Nothing happens until AfterEdit has set a row.
        If _CurrentRow > 0 Then
            C1FlexGrid1.Focus()
            C1FlexGrid1.StartEditing(_CurrentRow, 4)
            tb = C1FlexGrid1.Editor

            If Not tb Is Nothing Then
                tb.SelectionStart = _Position
                tb.SelectionLength = 0
                ' With _Position 5, the tab goes in at index 5 and the caret moves to 6.
                tb.Text = tb.Text.Insert(tb.SelectionStart, ControlChars.Tab)
                tb.SelectionStart = _Position + 1
            End If
        End If
    End Sub

    Private Sub pbReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbReturn.Click
        Dim tb As System.Windows.Forms.TextBox

        If _CurrentRow > 0 Then
            C1FlexGrid1.Focus()
            C1FlexGrid1.StartEditing(_CurrentRow, 4)
            tb = C1FlexGrid1.Editor

            If Not tb Is Nothing Then
                tb.SelectionStart = _Position
                tb.SelectionLength = 0
                tb.Text = tb.Text.Insert(tb.SelectionStart, ControlChars.CrLf)
                ' CrLf is two characters, so the caret moves two places.
                tb.SelectionStart = _Position + 2
            End If
        End If
    End Sub
End Class
