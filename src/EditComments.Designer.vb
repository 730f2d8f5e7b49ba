Imports melralin.solutions.swWindowControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditComments
    Inherits swfrmStandardSave.swfrmStandardSave

    Friend WithEvents lblPatientName As System.Windows.Forms.Label
    Friend WithEvents txtEMBody As swWindowControls.swTextBox
    Friend WithEvents txtPatientId As swWindowControls.swTextBox
    Friend WithEvents txtFileNameFromEditComment As swWindowControls.swTextBox

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblPatientName = New System.Windows.Forms.Label
        Me.txtEMBody = New melralin.solutions.swWindowControls.swTextBox
        Me.txtPatientId = New melralin.solutions.swWindowControls.swTextBox
        Me.txtFileNameFromEditComment = New melralin.solutions.swWindowControls.swTextBox
        Me.pnlStandard.SuspendLayout()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Size = New System.Drawing.Size(80, 309)
        '
        'lblPatientName
        '
        Me.lblPatientName.BackColor = System.Drawing.Color.Transparent
        Me.lblPatientName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientName.Location = New System.Drawing.Point(87, 9)
        Me.lblPatientName.Name = "lblPatientName"
        Me.lblPatientName.Size = New System.Drawing.Size(561, 20)
        Me.lblPatientName.TabIndex = 81
        Me.lblPatientName.Text = "Report Comment"
        Me.lblPatientName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtEMBody
        '
        Me.txtEMBody.EnableSpellChecking = False
        Me.txtEMBody.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEMBody.Location = New System.Drawing.Point(86, 41)
        Me.txtEMBody.MaxLength = 2000
        Me.txtEMBody.Multiline = True
        Me.txtEMBody.Name = "txtEMBody"
        Me.txtEMBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEMBody.Size = New System.Drawing.Size(562, 257)
        Me.txtEMBody.TabIndex = 0
        Me.txtEMBody.Z_Val_FieldReference = Nothing
        Me.txtEMBody.Z_Val_MaskEdit = ""
        Me.txtEMBody.Z_Val_RegExPattern = swTextBox.RegularExpressionModes.Undefined
        Me.txtEMBody.Z_Val_Required = False
        Me.txtEMBody.Z_Val_ShowErrorIcon = False
        Me.txtEMBody.Z_Val_ValidationMode = swTextBox.ValidationModes.Undefined
        Me.txtEMBody.Z_Val_ValidText = Nothing
        Me.txtEMBody.ZColumnName = "comments"
        Me.txtEMBody.ZControlId = 1
        Me.txtEMBody.ZDataType = Nothing
        Me.txtEMBody.ZIsKey = False
        Me.txtEMBody.ZNotesMiscKey = False
        Me.txtEMBody.ZScreenPartId = 0
        Me.txtEMBody.ZTableName = Nothing
        '
        'txtPatientId
        '
        Me.txtPatientId.EnableSpellChecking = False
        Me.txtPatientId.Location = New System.Drawing.Point(496, 245)
        Me.txtPatientId.MaxLength = 14
        Me.txtPatientId.Name = "txtPatientId"
        Me.txtPatientId.Size = New System.Drawing.Size(59, 24)
        Me.txtPatientId.TabIndex = 83
        Me.txtPatientId.Visible = False
        Me.txtPatientId.Z_Val_FieldReference = Nothing
        Me.txtPatientId.Z_Val_MaskEdit = ""
        Me.txtPatientId.Z_Val_RegExPattern = swTextBox.RegularExpressionModes.Undefined
        Me.txtPatientId.Z_Val_Required = False
        Me.txtPatientId.Z_Val_ShowErrorIcon = False
        Me.txtPatientId.Z_Val_ValidationMode = swTextBox.ValidationModes.Undefined
        Me.txtPatientId.Z_Val_ValidText = Nothing
        Me.txtPatientId.ZColumnName = "patient_id"
        Me.txtPatientId.ZControlId = 0
        Me.txtPatientId.ZDataType = "Number"
        Me.txtPatientId.ZIsKey = True
        Me.txtPatientId.ZNotesMiscKey = False
        Me.txtPatientId.ZScreenPartId = 0
        Me.txtPatientId.ZTableName = Nothing
        '
        'txtFileNameFromEditComment
        '
        Me.txtFileNameFromEditComment.EnableSpellChecking = False
        Me.txtFileNameFromEditComment.Location = New System.Drawing.Point(496, 205)
        Me.txtFileNameFromEditComment.MaxLength = 14
        Me.txtFileNameFromEditComment.Name = "txtFileNameFromEditComment"
        Me.txtFileNameFromEditComment.Size = New System.Drawing.Size(59, 24)
        Me.txtFileNameFromEditComment.TabIndex = 84
        Me.txtFileNameFromEditComment.Visible = False
        Me.txtFileNameFromEditComment.Z_Val_FieldReference = Nothing
        Me.txtFileNameFromEditComment.Z_Val_MaskEdit = ""
        Me.txtFileNameFromEditComment.Z_Val_RegExPattern = swTextBox.RegularExpressionModes.Undefined
        Me.txtFileNameFromEditComment.Z_Val_Required = False
        Me.txtFileNameFromEditComment.Z_Val_ShowErrorIcon = False
        Me.txtFileNameFromEditComment.Z_Val_ValidationMode = swTextBox.ValidationModes.Undefined
        Me.txtFileNameFromEditComment.Z_Val_ValidText = Nothing
        Me.txtFileNameFromEditComment.ZColumnName = "sent_file_name"
        Me.txtFileNameFromEditComment.ZControlId = 0
        Me.txtFileNameFromEditComment.ZDataType = ""
        Me.txtFileNameFromEditComment.ZIsKey = True
        Me.txtFileNameFromEditComment.ZNotesMiscKey = False
        Me.txtFileNameFromEditComment.ZScreenPartId = 0
        Me.txtFileNameFromEditComment.ZTableName = Nothing
        '
        'EditComments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 309)
        Me.Controls.Add(Me.txtFileNameFromEditComment)
        Me.Controls.Add(Me.txtPatientId)
        Me.Controls.Add(Me.txtEMBody)
        Me.Controls.Add(Me.lblPatientName)
        Me.Name = "EditComments"
        Me.Text = "Edit Comment"
        Me.ZTableName = "sent_reports"
        Me.Controls.SetChildIndex(Me.lblPatientName, 0)
        Me.Controls.SetChildIndex(Me.pnlStandard, 0)
        Me.Controls.SetChildIndex(Me.txtEMBody, 0)
        Me.Controls.SetChildIndex(Me.txtPatientId, 0)
        Me.Controls.SetChildIndex(Me.txtFileNameFromEditComment, 0)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
