' Hosts the application's MDI container. On load it fills the shared session values, opens the
' connection and starts the status bar clock. After that, menu items and toolbar buttons open the
' report configuration, administration and open-report windows as its children. The connection is
' released from a menu item, from the third toolbar button and again when the form closes.
Imports melralin.solutions.globals
Imports System.ComponentModel

Public Class MDIForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each click builds a new child, so repeated clicks open several configuration windows side by
    ''' side.
    ''' </summary>
    Private Sub reportConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reportConfiguration.Click
        Dim frmReportCongiguration As New frmReportConfiguration(1)
        frmReportCongiguration.MdiParent = Me
        frmReportCongiguration.Show()

    End Sub

    Private Sub reportAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reportAdmin.Click
        Dim frmReportAdmin As New frmReportAdmin()
        frmReportAdmin.MdiParent = Me
        frmReportAdmin.Show()
    End Sub

    Private Sub MDIForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialize Global Variables
        VisitId = 1
        LanguageId = 1
        UserName = "demo_user"
        ' These are assigned before the check below, so the check tests the values just set
        ' together with the patient values taken from the shared globals.
        PatientName = gnCurrentPatientName

        If (IsNothing(PatientName) Or _
            IsNothing(gnCurrentPatientId) Or _
            IsNothing(VisitId) Or _
            IsNothing(LanguageId) Or _
            IsNothing(UserName)) Then
            MessageBox(Me.Handle, "Invalid parameters passed ..!!", Me.Text, vbInformation)
            Return
        Else
            ' The connection is opened only when every value passes the check; otherwise the form
            ' stays open with no connection and no status bar text.
            getConnection() 'Get the connection Info

            'get the Date and Time bar
            MDIStatusBar.Panels(0).Text = "Sample Clinic Systems Ltd."
            MDIStatusBar.Panels(1).Text = Format(Now, "dd/MM/yyyy")
            ' Called directly so the time panel is filled at once instead of staying blank until
            ' the timer's first tick.
            MDITimer_Tick(sender, e)
        End If

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        closeConnection()
    End Sub

    Private Sub MDIForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        closeConnection()
    End Sub

    Private Sub MDIToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MDIToolBar.ButtonClick
        ' The button's position in the toolbar picks the action: 0 opens configuration, 1 opens
        ' administration and 2 releases the connection; any other index does nothing.
        Select Case MDIToolBar.Buttons.IndexOf(e.Button)
            Case 0
                Debug.WriteLine("Button 1 is clicked")
                Dim frmReportCongiguration As New frmReportConfiguration(1)
                frmReportCongiguration.MdiParent = Me
                frmReportCongiguration.Show()
            Case 1
                Debug.WriteLine("Button 2 is clicked")
                Dim frmReportAdmin As New frmReportAdmin()
                frmReportAdmin.MdiParent = Me
                frmReportAdmin.Show()
            Case 2
                Debug.WriteLine("Button 3 is clicked")
                closeConnection()
        End Select
    End Sub

    ''' <summary>
    ''' Writes the time in 24-hour form, so a tick at 2:05 pm shows 14:05:00 in the third panel.
    ''' </summary>
    Private Sub MDITimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MDITimer.Tick
        ' get the time after every tick
        MDIStatusBar.Panels(2).Text = Format(Now, "HH:mm:ss")
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim frmReportOpen As New frmReportOpen
        frmReportOpen.MdiParent = Me
        frmReportOpen.Show()
    End Sub
End Class
