' Report edit form on a standard save base: the constructor puts the report id in a text box,
' ValidateForm queues messages for empty title fields, and SaveComplete raises Populate.
Option Strict Off
Imports System.Data.SqlClient
Imports melralin.SharedForms
Imports Melralin.Solutions.swWindowControls

Partial Public Class frmReportEdit
    Inherits melralin.solutions.swfrmStandardSave.swfrmStandardSave

    Public Event Populate()

    Public Sub New(ByVal RptId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The Integer id is implicitly converted to text, which Option Strict Off permits.
        txtRptId.Text = RptId

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Overrides Function SaveComplete() As Boolean
        ' Any handler of Populate runs here.
        RaiseEvent Populate()
    End Function

    Public Overrides Function ValidateForm() As Boolean

        ' Comparing a string to Nothing with = also matches an empty string, so blank fields are
        ' caught too.
        If txtScreenTitle.Text = Nothing Then
            AddErrorMessage("Please enter a value for the Screen Title field.")
        End If

        If txtPrintedTitle.Text = Nothing Then
            AddErrorMessage("Please enter a value for the Printed Title field.")
        End If

        If txtTemplate.Text = Nothing Then
            AddErrorMessage("Please enter a value for the Template Title field.")
        End If

        Return True

    End Function

End Class
