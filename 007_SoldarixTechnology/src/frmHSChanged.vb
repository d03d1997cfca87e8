' Shows a welcome screen with the user's name and the current local date and time, plus back and
' next image buttons. Load sets the logo and button images, Activated refreshes the greeting and
' clock on every return, and a system-state watcher keeps the clock current. Back returns to
' frmStart and Next opens frmPurposeVisit; both hide this form instead of closing it.
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports Soldarix.Technology.Code

Public Class frmHSChanged

    ''' <summary>
    ''' Watches the system property cast from 37, and WithEvents routes its Changed event to
    ''' Time_Changed.
    ''' </summary>
    Private WithEvents _statetime As SystemState = New SystemState(CType(37, SystemProperty))
#Region "Form Events"

    Private Sub frmHSChanged_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Set default input modes
        InputPanel1.Enabled = False

        ' The format gives short month, day and 24-hour time, such as "Mar 5, 14:07".
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        ' This runs on every activation, so the name follows the current Globals.g_User, which
        ' must not be Nothing here.
        lblName.Text = "Welcome " & Globals.g_User.first_name

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set default input modes
        InputPanel1.Enabled = False

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        ' The images load once, from file paths, when the form first loads.
        imgLogo.Image = New Bitmap(Utilities.General.AppLogoPathSmlTxt)
        imgBack.Image = New Bitmap(Utilities.General.AppBtnBackPath)
        imgNext.Image = New Bitmap(Utilities.General.AppBtnNextPath)

    End Sub
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

#End Region

    Public Sub ResetForm()
        ' The greeting goes back to "Welcome" here, and the next activation adds the name again.
        lblName.Text = "Welcome"
    End Sub

#Region "Buttons and Keypresses"
    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmStart.BringToFront()
        ' Hiding keeps this instance and its loaded images for the next visit.
        Me.Hide()
    End Sub
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        frmPurposeVisit.Show()
        Me.Hide()
    End Sub
#End Region

End Class
