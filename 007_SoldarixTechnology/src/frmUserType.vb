' Shows a role-selection screen where the user's choice is stored in g_User.user_type_id and
' decides where the wizard goes next. Each role button writes its id (1, 3, 4 or 5), highlights
' itself after all four are reset to the default blue, and reveals the Next image. Next sends ids
' 1 and 2 to frmSubContractorType and ids 3 to 5 to frmSupplier. Back returns to frmStart or
' frmFirstTime depending on AppUserState. Navigation hides forms rather than closing them, so the
' Activated handler re-prepares this screen each time it reappears.
Imports System.Data.SqlClient
Imports OpenNETCF.Windows.Forms
Imports OpenNETCF.Runtime
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Microsoft.WindowsMobile.Status
Imports Soldarix.Technology.Code.BusinessEntities

Public Class frmUserType
    ''' <summary>
    ''' Watches the device date and time so that Time_Changed can refresh the clock label whenever
    ''' the system time changes, not only when the form opens.
    ''' </summary>
    Dim WithEvents _statetime As New SystemState(SystemProperty.DateTime)

#Region "Page events"
    ''' <summary>
    ''' Runs every time the form comes back to the front, not just once, because other screens
    ''' reopen it with Show after it was hidden.
    ''' </summary>
    Private Sub frmUserType_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        InputPanel1.Enabled = False
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        If Code.Utilities.General.AppUserState = Code.Utilities.General.UserState.HasNoLocationUser Then
            lblMessage.Text = "Welcome " & g_User.first_name & " please confirm your role on this site"
        End If

        Select Case Code.Utilities.General.AppUserState
            Case Code.Utilities.General.UserState.HasNoLocationUser
                ResetButtons()
                ' For a user who already has a role, id 2 is folded into 1, so Next later opens
                ' frmSubContractorType. Ids 3, 4 and 5 are written back unchanged. Any other value
                ' is left as it is.
                Select Case g_User.user_type_id
                    Case 1, 2
                        g_User.user_type_id = 1
                    Case 5
                        g_User.user_type_id = 5
                    Case 3
                        g_User.user_type_id = 3
                    Case 4
                        g_User.user_type_id = 4
                End Select
                ' Next is shown so a user whose role is already known can continue without
                ' pressing a role button. ResetButtons has just cleared the highlights, so no
                ' button shows as selected.
                imgNext.Visible = True
        End Select

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InputPanel1.Enabled = False
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        ' The logo and navigation bitmaps are loaded from the configured paths once, on first
        ' load.
        imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathSmlTxt)
        imgBack.Image = New Bitmap(Code.Utilities.General.AppBtnBackPath)
        imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnNextPath)
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Restores the initial prompt and hides Next until a role is chosen again.
    ''' </summary>
    Public Sub ResetForm()
        lblMessage.Text = "Identify who you are?"
        imgNext.Visible = False
        ResetButtons()
    End Sub

    ''' <summary>
    ''' Uses the same start and end colour, so each button gets a flat dark fill. Refresh makes the
    ''' change visible straight away.
    ''' </summary>
    Public Sub ResetButtons()
        btnSubContractor.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnSubContractor.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnSubContractor.Refresh()

        btnEmployee.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnEmployee.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnEmployee.Refresh()

        btnVisitor.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnVisitor.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnVisitor.Refresh()

        btnCollections.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnCollections.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnCollections.Refresh()
    End Sub

#End Region

    Private Sub btnSubContractor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubContractor.Click
        ' Reset must run before the highlight, or it would paint over the selected button with the
        ' default colour.
        g_User.user_type_id = 1
        ResetButtons()
        btnSubContractor.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnSubContractor.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        imgNext.Visible = True
    End Sub

    Private Sub btnEmployee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmployee.Click
        g_User.user_type_id = 3
        ResetButtons()
        btnEmployee.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnEmployee.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        imgNext.Visible = True
    End Sub

    Private Sub btnVisitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisitor.Click
        g_User.user_type_id = 4
        ResetButtons()
        btnVisitor.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnVisitor.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        imgNext.Visible = True
    End Sub

    Private Sub btnCollections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollections.Click
        g_User.user_type_id = 5
        ResetButtons()
        btnCollections.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnCollections.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        imgNext.Visible = True
    End Sub

    ''' <summary>
    ''' The previous screen depends on the user state: users with no location go back to frmStart,
    ''' and everyone else goes to frmFirstTime.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        lblMessage.Text = "Identify who you are?"
        If Code.Utilities.General.AppUserState = Code.Utilities.General.UserState.HasNoLocationUser Then
            frmStart.Show()
        Else
            frmFirstTime.Show()
        End If
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        ' Routes by the chosen id: 1 or 2 opens the sub-contractor screen, and 3, 4 or 5 opens
        ' frmSupplier.
        Select Case g_User.user_type_id
            Case 1, 2
                frmSubContractorType.Show()
            Case 3, 4, 5
                frmSupplier.Show()
        End Select
        Me.Hide()
    End Sub

End Class
