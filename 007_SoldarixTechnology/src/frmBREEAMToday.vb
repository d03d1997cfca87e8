Imports OpenNETCF.WindowsCE
Imports Soldarix.DataEntities
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities

Partial Public Class frmBREEAMToday

#Region "Declarations"

    Dim SignaturePath As String = General.AppPath & "\Library\Images\Signatures\"

#End Region

#Region "Events"

    ''' <summary>
    ''' event to be fired when user navigate to this page
    ''' </summary>
    ''' <param name="sender">passed object</param>
    ''' <param name="e">passed event arguments</param>
    ''' <remarks></remarks>
    Private Sub frmBREEAMToday_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.SuspendLayout()
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        ' g_Location must be set before this form is activated.
        lblLocation.Text = g_Location.location_name.ToString
        If isLoggedOut() Then
            lblFirstName.Text = "Welcome"
        Else
            lblFirstName.Text = "Goodbye"
        End If
        BindUserDetails()
        TabControl1.SelectedTab = tabPage1
        ' A new state object is made on each activation and dropped on deactivate, so clock
        ' updates arrive only while this form is active.
        _statetime = New Microsoft.WindowsMobile.Status.SystemState(CType(37, Microsoft.WindowsMobile.Status.SystemProperty))
        ' The handler ignores both arguments, so it is called directly to show the time at once.
        Time_Changed(Nothing, Nothing)
        Me.ResumeLayout()
    End Sub

    Private Sub frmBREEAMToday_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Clearing the WithEvents field detaches the Changed handler, so the hidden form stops
        ' updating its label.
        If _statetime IsNot Nothing Then
            _statetime.Dispose()
        End If
        _statetime = Nothing
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        imgNext.Image = New Bitmap(General.AppBtnNextPath)
        TabControl1.BackgroundImage = New Bitmap(General.AppBgTabVGAPath)
    End Sub

    ' system state event to capture current time
    Private WithEvents _statetime As Microsoft.WindowsMobile.Status.SystemState

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    ''' <summary>
    ''' method to bind user details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BindUserDetails()
        Try
            ' Show Wait Cursor
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
            ' This is set before the isLoggedOut check below, so the greeting is chosen after the
            ' change.
            General.AppUserState = Enum_UserState.LoggedOut
            ' get latest user details
            Dim client As New ClientHandler
            ' This needs g_User already loaded, since its guid fetches the fresh copy that
            ' replaces it.
            g_User = client.GetUser(g_User.user_guid)
            ' populate user details
            If isLoggedOut() Then
                lblFirstName.Text = "Welcome " & g_User.first_name & ","
            Else
                lblFirstName.Text = "Goodbye " & g_User.first_name & ","
            End If
            Dim client_final As New FinalHandler
            Dim journey_final As tblBREEAM = client_final.GetLastByUser(g_User.user_guid)
            ' With no recorded journey, the panel keeps whatever values it already holds.
            If Not journey_final Is Nothing Then
                ctrlBreaam.Mileage = journey_final.mileage
                ctrlBreaam.Transport = journey_final.journey_type_id
                ctrlBreaam.FuelType = journey_final.fuel_type_id
            End If
            imgNext.Focus()
        Catch ex As Exception
            ' Any failure is rethrown wrapped, and the cursor is still reset in Finally.
            Throw New SoldarixException("Error binding the user detail data in the welcome screen", ex)
        Finally
            ' Close Wait Cursor
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' event to be fired when back image is clicked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmHome.BringToFront()
        frmHome.Focus()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' event handler when next arrow clicked
    ''' </summary>
    ''' <param name="sender">passed object</param>
    ''' <param name="e">passed event arguments</param>
    ''' <remarks></remarks>
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        ' The user stays here until the journey panel is valid.
        If ctrlBreaam.IsValid() Then
            ' show the next control
            frmWelcome.Show()
            Me.Hide()
        Else
            MessageBox.Show("Please enter your journey information to continue.", "Journey History", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

#End Region

End Class
