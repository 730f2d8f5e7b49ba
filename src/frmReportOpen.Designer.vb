Partial Class frmReportOpen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private WithEvents pbBrowse As System.Windows.Forms.Button
    Private WithEvents lblExeLocation As System.Windows.Forms.Label
    Private WithEvents pbClose As System.Windows.Forms.Button
    Private WithEvents pbSave As System.Windows.Forms.Button
    Private WithEvents pbDelete As System.Windows.Forms.Button
    Private WithEvents OpenExeFile As System.Windows.Forms.OpenFileDialog
    Private WithEvents txtExeFile As System.Windows.Forms.TextBox
    Private WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblOpenWith As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents cmbOpenWith As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pbBrowse = New System.Windows.Forms.Button
        Me.txtExeFile = New System.Windows.Forms.TextBox
        Me.lblExeLocation = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.pbClose = New System.Windows.Forms.Button
        Me.pbSave = New System.Windows.Forms.Button
        Me.pbDelete = New System.Windows.Forms.Button
        Me.OpenExeFile = New System.Windows.Forms.OpenFileDialog
        Me.lblOpenWith = New System.Windows.Forms.Label
        Me.cmbOpenWith = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'pbBrowse
        '
        Me.pbBrowse.Location = New System.Drawing.Point(552, 73)
        Me.pbBrowse.Name = "pbBrowse"
        Me.pbBrowse.Size = New System.Drawing.Size(80, 24)
        Me.pbBrowse.TabIndex = 2
        Me.pbBrowse.Text = "Browse"
        '
        'txtExeFile
        '
        Me.txtExeFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExeFile.Location = New System.Drawing.Point(200, 75)
        Me.txtExeFile.MaxLength = 200
        Me.txtExeFile.Name = "txtExeFile"
        Me.txtExeFile.Size = New System.Drawing.Size(344, 20)
        Me.txtExeFile.TabIndex = 1
        Me.txtExeFile.Text = ""
        '
        'lblExeLocation
        '
        Me.lblExeLocation.AutoSize = True
        Me.lblExeLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExeLocation.Location = New System.Drawing.Point(120, 79)
        Me.lblExeLocation.Name = "lblExeLocation"
        Me.lblExeLocation.Size = New System.Drawing.Size(47, 13)
        Me.lblExeLocation.TabIndex = 8
        Me.lblExeLocation.Text = "Location"
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(200, 46)
        Me.txtName.MaxLength = 20
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(168, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.Text = ""
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(120, 50)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 13)
        Me.lblName.TabIndex = 7
        Me.lblName.Text = "Name"
        '
        'pbClose
        '
        Me.pbClose.Location = New System.Drawing.Point(16, 8)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(76, 24)
        Me.pbClose.TabIndex = 3
        Me.pbClose.Text = "Close"
        '
        'pbSave
        '
        Me.pbSave.Location = New System.Drawing.Point(16, 41)
        Me.pbSave.Name = "pbSave"
        Me.pbSave.Size = New System.Drawing.Size(76, 24)
        Me.pbSave.TabIndex = 4
        Me.pbSave.Text = "Save"
        '
        'pbDelete
        '
        Me.pbDelete.Location = New System.Drawing.Point(16, 74)
        Me.pbDelete.Name = "pbDelete"
        Me.pbDelete.Size = New System.Drawing.Size(76, 24)
        Me.pbDelete.TabIndex = 6
        Me.pbDelete.Text = "Delete"
        '
        'lblOpenWith
        '
        Me.lblOpenWith.AutoSize = True
        Me.lblOpenWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenWith.Location = New System.Drawing.Point(120, 21)
        Me.lblOpenWith.Name = "lblOpenWith"
        Me.lblOpenWith.Size = New System.Drawing.Size(58, 13)
        Me.lblOpenWith.TabIndex = 9
        Me.lblOpenWith.Text = "Open With"
        '
        'cmbOpenWith
        '
        Me.cmbOpenWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOpenWith.Location = New System.Drawing.Point(200, 17)
        Me.cmbOpenWith.Name = "cmbOpenWith"
        Me.cmbOpenWith.Size = New System.Drawing.Size(168, 21)
        Me.cmbOpenWith.TabIndex = 10
        '
        'frmReportOpen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(642, 111)
        Me.Controls.Add(Me.cmbOpenWith)
        Me.Controls.Add(Me.lblOpenWith)
        Me.Controls.Add(Me.pbDelete)
        Me.Controls.Add(Me.pbClose)
        Me.Controls.Add(Me.pbSave)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.pbBrowse)
        Me.Controls.Add(Me.txtExeFile)
        Me.Controls.Add(Me.lblExeLocation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmReportOpen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Open Report With"
        Me.ResumeLayout(False)

    End Sub

End Class
