' Edits one report title row: the constructor fills in the report and title ids and loads the
' status list, and overridden hooks default new rows to Active, assign a fresh title key and raise
' Populate after saving.
Imports Melralin.Solutions


Partial Class frmReportTitlesEdit
	Public Event Populate()

	Public Sub New(ByVal RptId As Integer, ByVal RptTitleId As Integer)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

        txtRptId.Text = CStr(RptId)
        txtRptTitlesId.Text = CStr(RptTitleId)
        cmbStatus.LoadComboBox()

	End Sub

	Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
		If bnew = True Then
			' Only new rows get the default; existing rows keep their loaded status.
			cmbStatus.Text = "Active"
		End If


	End Function
	Public Overrides Function SaveComplete() As Boolean
		' Lets the opening screen refresh its list once the save is done.
		RaiseEvent Populate()
	End Function

	Public Overrides Function GetNewKey() As Boolean
		' Writes the key returned by GetKey for this table's rpt_titles_id column into the bound
		' current row.
		Me.BindingContext(Me.myDataset, Me.ZTableName).Current("rpt_titles_id") = globals.swglobals.GetKey(Me.ZTableName, "rpt_titles_id")

		Return True
	End Function
	Public Overrides Function ValidateForm() As Boolean
		If txtScreenTitle.Text = Nothing Then
			AddErrorMessage("Please enter a value for the Printed Title field.")
		End If


		Return True
	End Function

End Class
