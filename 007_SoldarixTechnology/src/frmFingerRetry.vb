' Each time the form is activated, it refreshes the date-time and location labels, plays the error
' sound and hides imgNext. A system-state Changed event keeps the date-time label current while
' the form is open. Its buttons go back to frmStart, or clear the shared user and supplier GUIDs
' and open frmFirstTime.
Imports Microsoft.WindowsMobile.Status


Public Class frmFingerRetry
    ''' <summary>
    ''' WithEvents lets Time_Changed below handle this state object's Changed event.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(CType(37, SystemProperty))

    Private Sub frmRetry_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        'change label text when form is activated
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        Me.lblLocation.Text = Globals.g_Location.location_name

        'sound error tone
        Dim sound As New ZendaRa.Code.Helpers.Sound.Sound(Code.Utilities.General.AppSoundError)
        sound.Play()

        'reset button
        ResetForm()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Images are read from their file paths only once, at load, not on each activation.
        imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathLrg)
        imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnNextPath)
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub


    ''' <summary>
    ''' Runs on every activation, so imgNext starts hidden each time the form reappears.
    ''' </summary>
    Sub ResetForm()
        Me.imgNext.Visible = False
    End Sub


    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmStart.Show()
        Me.Hide()
    End Sub

    Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
        Beep()
        frmFirstTime.Show()
        ' Setting these shared GUIDs to Guid.Empty keeps an earlier user or supplier from carrying
        ' into the new-user flow.
        Globals.g_User.user_guid = Guid.Empty
        Globals.g_User.supplier_guid = Guid.Empty
        Globals.g_Supplier.supplier_guid = Guid.Empty
        Me.Hide()
    End Sub

    Private Sub btnReturnUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturnUser.Click
        Beep()
        frmStart.Show()
        Me.Hide()
    End Sub

End Class
