Partial Class MDIForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents MDIImageList As System.Windows.Forms.ImageList
    Private WithEvents MDITimer As System.Windows.Forms.Timer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents FileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents reportConfiguration As System.Windows.Forms.MenuItem
    Friend WithEvents reportAdmin As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents textBar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents timeBar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents dateBar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MDIStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents AddImage As System.Windows.Forms.ToolBarButton
    Friend WithEvents ModifyImage As System.Windows.Forms.ToolBarButton
    Friend WithEvents DeleteImage As System.Windows.Forms.ToolBarButton
    Friend WithEvents MDIToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MDIForm))
        Me.MDIImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.MDITimer = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.FileOpen = New System.Windows.Forms.MenuItem
        Me.reportConfiguration = New System.Windows.Forms.MenuItem
        Me.reportAdmin = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.textBar = New System.Windows.Forms.StatusBarPanel
        Me.timeBar = New System.Windows.Forms.StatusBarPanel
        Me.dateBar = New System.Windows.Forms.StatusBarPanel
        Me.MDIStatusBar = New System.Windows.Forms.StatusBar
        Me.AddImage = New System.Windows.Forms.ToolBarButton
        Me.ModifyImage = New System.Windows.Forms.ToolBarButton
        Me.DeleteImage = New System.Windows.Forms.ToolBarButton
        Me.MDIToolBar = New System.Windows.Forms.ToolBar
        CType(Me.textBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.timeBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MDIImageList
        '
        Me.MDIImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.MDIImageList.ImageStream = CType(resources.GetObject("MDIImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MDIImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'MDITimer
        '
        Me.MDITimer.Enabled = True
        Me.MDITimer.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileOpen})
        '
        'FileOpen
        '
        Me.FileOpen.Index = 0
        Me.FileOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.reportConfiguration, Me.reportAdmin, Me.MenuItem2, Me.MenuItem1})
        Me.FileOpen.Text = "File"
        '
        'reportConfiguration
        '
        Me.reportConfiguration.Index = 0
        Me.reportConfiguration.Text = "Report Configuration"
        '
        'reportAdmin
        '
        Me.reportAdmin.Index = 1
        Me.reportAdmin.Text = "Report Administration"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "Report Opener"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "Close"
        '
        'textBar
        '
        Me.textBar.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.textBar.Text = "textBar"
        Me.textBar.Width = 168
        '
        'timeBar
        '
        Me.timeBar.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.timeBar.Text = "Time"
        '
        'dateBar
        '
        Me.dateBar.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.dateBar.Text = "dateBar"
        '
        'MDIStatusBar
        '
        Me.MDIStatusBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MDIStatusBar.Location = New System.Drawing.Point(0, 281)
        Me.MDIStatusBar.Name = "MDIStatusBar"
        Me.MDIStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.textBar, Me.timeBar, Me.dateBar})
        Me.MDIStatusBar.ShowPanels = True
        Me.MDIStatusBar.Size = New System.Drawing.Size(384, 24)
        Me.MDIStatusBar.TabIndex = 2
        '
        'AddImage
        '
        Me.AddImage.ImageIndex = 0
        Me.AddImage.ToolTipText = "Report Configuration"
        '
        'ModifyImage
        '
        Me.ModifyImage.ImageIndex = 1
        Me.ModifyImage.ToolTipText = "Report Admin"
        '
        'DeleteImage
        '
        Me.DeleteImage.ImageIndex = 2
        Me.DeleteImage.ToolTipText = "Close Project"
        '
        'MDIToolBar
        '
        Me.MDIToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.AddImage, Me.ModifyImage, Me.DeleteImage})
        Me.MDIToolBar.ButtonSize = New System.Drawing.Size(23, 22)
        Me.MDIToolBar.DropDownArrows = True
        Me.MDIToolBar.ImageList = Me.MDIImageList
        Me.MDIToolBar.Location = New System.Drawing.Point(0, 0)
        Me.MDIToolBar.Name = "MDIToolBar"
        Me.MDIToolBar.ShowToolTips = True
        Me.MDIToolBar.Size = New System.Drawing.Size(384, 28)
        Me.MDIToolBar.TabIndex = 1
        '
        'MDIForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(384, 305)
        Me.Controls.Add(Me.MDIStatusBar)
        Me.Controls.Add(Me.MDIToolBar)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "MDIForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Engine MDI"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.textBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.timeBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
