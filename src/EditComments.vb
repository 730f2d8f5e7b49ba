' Lets a user edit the comment stored for one sent report, keyed by patient id and file name. The
' constructor fills the key text boxes and records the target database. SaveComplete reads them
' back to build the update. Closing the form raises Populate so listeners can reload.
Option Explicit On
Option Strict On

Imports melralin.solutions.swWindowControls
Imports melralin.solutions.swfrmBase
Imports melralin.solutions.globals
Imports melralin.solutions.swdbhelper


Public Class EditComments
    Public Sub New(ByVal psPatientId As Integer, ByVal psFileName As String, ByVal psDBName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        txtFileNameFromEditComment.Text = psFileName
        ' The text comes from an Integer, so the unquoted patient_id in the update is always
        ' numeric.
        txtPatientId.Text = psPatientId.ToString()
        txtEMBody.Focus()
        _databaseName = psDBName
        If _databaseName <> "chirowrite" Then
            bManualSave = True
        End If
    End Sub

    Private _comment As String
    Private _databaseName As String
    Public Event Populate()
    Private Sub EditComments_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent Populate()
    End Sub
    Public Overrides Overloads Function SaveComplete() As Boolean
        If Me.bManualSave Then
            Dim sSQLUpdate As String = ""
            ' Doubling ] keeps the name inside its brackets, e.g. a]b becomes [a]]b].
            sSQLUpdate = " update [" & _databaseName.Replace("]", "]]") & "].dbo.sent_reports "
            sSQLUpdate = sSQLUpdate & " SET comments = '" & swglobals.FixQuotesForSql(txtEMBody.Text) & "' "
            sSQLUpdate = sSQLUpdate & " where patient_id = " & txtPatientId.Text & " and sent_file_name = '" & swglobals.FixQuotesForSql(txtFileNameFromEditComment.Text) & "' "
            dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text, sSQLUpdate)
        End If
    End Function
End Class
