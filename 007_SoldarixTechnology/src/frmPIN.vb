Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' The admin PIN pad opened by the home screen's config button. The PIN typed must equal the
''' device's pin (tblDevices.pin, synced from the server) before the admin screen opens.
''' </summary>
Public Class frmPIN

    Private WithEvents _statetime As New SystemState(SystemProperty.Time)

    Private Sub frmPIN_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lblLocation.Text = g_Location.location_name
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        imgBack.Image = New Bitmap(General.AppBtnBackPath)
        ResetForm()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Public Sub ResetForm()
        txtPIN.Text = Nothing
        lblMessage.Text = Nothing
    End Sub

    ''' <summary>
    ''' Every digit key shares this handler and adds its own caption to the PIN.
    ''' </summary>
    Private Sub btnDigit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click, btn1.Click, btn2.Click, btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click
        lblMessage.Text = Nothing
        txtPIN.Text = txtPIN.Text & CType(sender, Button).Text
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ResetForm()
    End Sub

    ''' <summary>
    ''' A device without a pin opens nothing: an empty PIN never matches.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Beep()

        If g_Device IsNot Nothing AndAlso Not String.IsNullOrEmpty(g_Device.pin) AndAlso txtPIN.Text = g_Device.pin Then
            ' State 3 is the admin state that frmAdmin and frmConfig test on their way back home.
            General.AppUserState = General.ApplicationUserState.Config
            ResetForm()
            frmAdmin.Show()
            Me.Hide()
        Else
            txtPIN.Text = Nothing
            lblMessage.Text = "Incorrect PIN, please try again"
        End If
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        ResetForm()
        frmHome.BringToFront()
        frmHome.Focus()
        Me.Hide()
    End Sub

End Class
