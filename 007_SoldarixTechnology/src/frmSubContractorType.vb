' Lets the user pick one of two subcontractor types, storing the choice in the shared
' g_User.user_type_id and marking the picked button with a light blue gradient while the other
' keeps the default dark blue. Picking a type reveals the next image, which moves on to
' frmSupplier, and the back image returns to frmUserType. On activation in the HasNoLocationUser
' state, the form re-highlights the stored type, so an earlier choice stays visible on return. A
' label shows local time, refreshed on activation and whenever the watched system state changes.
Imports Soldarix.Technology.Globals
Imports Soldarix.Technology.Code.Utilities
Public Class frmSubContractorType
    ''' <summary>
    ''' Its Changed event drives Time_Changed, so the clock label updates while the form stays open,
    ''' not only on activation.
    ''' </summary>
    Private WithEvents _statetime As New Microsoft.WindowsMobile.Status.SystemState( _
CType(37, Microsoft.WindowsMobile.Status.SystemProperty))


    Private Sub frmSubContractorType_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Set Date time
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        ' In any other state nothing here changes, so the highlights and next image keep whatever
        ' they last showed.
        Select Case Code.Utilities.General.AppUserState
            Case Code.Utilities.General.UserState.HasNoLocationUser

                ' Clears both highlights; the stored user_type_id is kept and shown as
                ' selected below.
                ResetButtons()

                Select Case g_User.user_type_id
                    Case Constants.UserType.LabourOnly
                        Me.btnLabour.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
                        Me.btnLabour.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
                        Me.btnLabour.Refresh()
                    Case Constants.UserType.Bonofide

                        Me.btnBonafide.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
                        Me.btnBonafide.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
                        Me.btnBonafide.Refresh()

                End Select

                Me.imgNext.Visible = True
                Exit Select
        End Select
    End Sub

    Private Sub frmSubContractorType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(Code.Utilities.General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnNextPath)

    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles _statetime.Changed
        'Set Date time
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

    End Sub

    ''' <summary>
    ''' Clears only the display: g_User.user_type_id is left as is, so a later activation in the
    ''' HasNoLocationUser state highlights it again.
    ''' </summary>
    Public Sub ResetForm()

        ResetButtons()

        Me.imgNext.Visible = False
    End Sub

    ''' <summary>
    ''' Both buttons go back to the unselected color, and Refresh repaints each with its new
    ''' gradient.
    ''' </summary>
    Public Sub ResetButtons()

        Me.btnLabour.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        Me.btnLabour.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        Me.btnLabour.Refresh()
        Me.btnBonafide.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        Me.btnBonafide.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        Me.btnBonafide.Refresh()
    End Sub

    Private Sub btnLabour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabour.Click


        Globals.g_User.user_type_id = Constants.UserType.LabourOnly


        ' Resetting first keeps exactly one button highlighted; without it, switching from
        ' Bonafide to Labour would leave both lit.
        ResetButtons()


        Me.btnLabour.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        Me.btnLabour.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        Me.btnLabour.Refresh()

        ' Next is offered only once a type has been picked.
        Me.imgNext.Visible = True
    End Sub

    Private Sub btnBonafide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBonafide.Click


        Globals.g_User.user_type_id = Constants.UserType.Bonofide


        ResetButtons()


        Me.btnBonafide.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        Me.btnBonafide.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        Me.btnBonafide.Refresh()

        Me.imgNext.Visible = True
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()


        frmUserType.Show()
        ' Hiding rather than closing keeps this form's highlights for when it is shown again.
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()

        frmSupplier.Show()
        Me.Hide()
    End Sub
End Class
