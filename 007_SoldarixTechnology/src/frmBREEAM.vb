' Shows a live clock and moves between steps: back to frmJobSafety, or forward to frmSignature
' only when the embedded ctlBreaam control reports valid answers. A clock-time watcher is created
' on each activation and disposed on deactivation, so the label refreshes only while the form is
' active. Navigation shows the other form and hides this one.
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE

Imports Soldarix.Technology.Code.Utilities


Public Class frmBREEAM

#Region "Time Code"
    Private WithEvents _statetime As SystemState

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        ' The format gives a 24-hour short stamp such as "Mar 5, 14:07". The handler never reads
        ' its arguments, so Activated can call it with Nothing.
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

#End Region

#Region "Click Events"

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmJobSafety.Show()
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        ' When validation fails, the user stays on this form and sees the warning.
        If ctlBreaam.IsValid = True Then
            frmSignature.Show()
            Me.Hide()
        Else
            MessageBox.Show("You must provide answers to the above questions or you may not enter site. Please contact the site manager for assistance.", "BREEAM", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        ' The cursor is reset after either branch.
        Cursor.Current = Cursors.Default

    End Sub

#End Region


    Private Sub frmBREEAM_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Any earlier watcher is disposed first, so repeated activations never leave two watchers
        ' raising events.
        If _statetime IsNot Nothing Then _statetime.Dispose()
        _statetime = New SystemState(SystemProperty.ClockTime)
        ' Fills the label right away instead of waiting for the next clock change.
        Time_Changed(Nothing, Nothing)

    End Sub

    Private Sub frmBREEAM_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Disposing the watcher releases its notifications; clearing the WithEvents field unhooks Time_Changed.
        If _statetime IsNot Nothing Then _statetime.Dispose()
        _statetime = Nothing
    End Sub

    Private Sub frmBREEAM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'LOADING IMAGES
        imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        ' The button images are loaded once, at Load, not on every activation.
        imgBack.Image = New Bitmap(General.AppBtnBackPath)
        imgNext.Image = New Bitmap(General.AppBtnNextPath)

    End Sub
End Class
