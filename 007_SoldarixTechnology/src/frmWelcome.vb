' Greets a user on sign-in or sign-out, captures a signature and records a timesheet entry on a
' Windows Mobile device. Each activation reloads the user, switches between sign-in and sign-out
' mode and clears the signature pad; the Next image appears only after the pad is tapped. Tapping
' Next saves the signature as a GIF, puts its bytes with GPS and time into the shared g_Timesheet,
' may insert a BREEAM travel record, then saves the times and returns to frmHome. State passes
' through shared globals such as g_User, g_Location, g_VisitType and g_Timesheet.
Option Explicit On 
Option Strict On
Imports SqlCeOfflineDataTier
Imports Soldarix.DataEntities
Imports Soldarix.Technology.Code
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports System.IO

Public Class frmWelcome

    ''' <summary>
    ''' Folder for the signature file, later joined with the file name through Path.Combine.
    ''' </summary>
    Dim SignaturePath As String = Utilities.General.AppPath & "/Library/Images/Signatures/"
    ''' <summary>
    ''' Set when a save starts in imgNext_Click and cleared by ResetForm in that handler's Finally,
    ''' so it blocks a second save only while the first one is running.
    ''' </summary>
    Private _is_set_onceonly As Boolean

    ''' <summary>
    ''' SystemState raises Changed when the device clock changes, which keeps the date label current
    ''' while the form stays open.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(SystemProperty.Time)

#Region "Visual"
    ''' <summary>
    ''' Runs each time the form comes to the front, so the user and mode are reloaded and a fresh
    ''' signature is required on every visit.
    ''' </summary>
    Private Sub frmWelcome_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.SuspendLayout()
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        Me.lblLocation.Text = g_Location.location_name.ToString
        Me.lblFirstName.Text = "Welcome"

        BindUserDetails()

        imgSignature.Clear()
        showNext(False)

        Me.TabControl1.SelectedTab = Me.tabPage1
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Runs once, so the visit purpose list and its current selection persist across activations.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        imgNext.Image = New Bitmap(Utilities.General.AppBtnFinishPath)
        TabControl1.BackgroundImage = New Bitmap(Utilities.General.AppBgTabVGAPath)

        BindVisitPurposeData()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex raises SelectedIndexChanged, which also resets g_VisitType to the
    ''' first visit type.
    ''' </summary>
    Public Sub ResetForm()
        Me.lblFirstName.Text = "Welcome"
        ddlVisitPurpose.SelectedIndex = 0
        _is_set_onceonly = False
    End Sub

    Private Sub showNext(ByVal value As Boolean)
        If value Then
            imgNext.Visible = True
        Else
            imgNext.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' isLogin True shows the visit purpose choice and labels the tab "Sign In"; False hides it for
    ''' signing out.
    ''' </summary>
    Public Sub SetFormLoginStatus(ByVal isLogin As Boolean, ByVal colour As Drawing.Color)
        If isLogin Then
            lblVisitPurpose.Visible = True
            ddlVisitPurpose.Visible = True
            Me.tabPage1.TabItem.Text = "Sign In"
        Else
            lblVisitPurpose.Visible = False
            ddlVisitPurpose.Visible = False
            Me.tabPage1.TabItem.Text = "Sign Out"
        End If
    End Sub
#End Region

#Region "Fill Data"
    Private Sub BindUserDetails()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Dim lst As Technology.Code.Utilities.General.MyList

            'update the datetime and location 
            Me.lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
            Me.lblLocation.Text = g_Location.location_name.ToString

            'Update form back to original state
            Utilities.General.AppUserState = Utilities.General.ApplicationUserState.Normal

            Dim handler As New ClientHandler
            ' Re-reads the user by guid, so g_User must already hold a valid user_guid before the
            ' form is activated.
            g_User = handler.GetUser(g_User.user_guid)
            ' A logged-out user is arriving, so the form is set to sign-in mode.
            If isLoggedOut() Then
                SetFormLoginStatus(True, Drawing.Color.Green)
                'fill in the data
                lblFirstName.Text = "Welcome " & g_User.first_name & ","

            Else
                SetFormLoginStatus(False, Drawing.Color.FromArgb(96, 0, 0))
                lblFirstName.Text = "Goodbye " & g_User.first_name & ","
            End If

            'visit type
            lst = CType(ddlVisitPurpose.Items(ddlVisitPurpose.SelectedIndex), Technology.Code.Utilities.General.MyList)

            ' g_VisitType changes only when the item's data is numeric; otherwise the previous
            ' value is kept.
            If Not lst.ItemData Is Nothing And IsNumeric(lst.ItemData) Then
                g_VisitType.visit_type_id = Convert.ToInt32(lst.ItemData)
            End If

            imgNext.Focus()
        Catch ex As Exception
            ' Any failure is wrapped, and the Finally still restores the cursor.
            Throw New SoldarixException("Error binding the user detail data in the welcome screen", ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Each item holds the visit name for display and the id as a string; setting SelectedIndex to
    ''' 0 throws if GetAllVisitType returns no rows.
    ''' </summary>
    Private Sub BindVisitPurposeData()
        Dim h As New LookupHandler
        Dim lst As List(Of tblVisitType)
        Dim v As tblVisitType

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        ddlVisitPurpose.Items.Clear()

        lst = h.GetAllVisitType

        For Each v In lst
            ddlVisitPurpose.Items.Add(New Technology.Code.Utilities.General.MyList(v.visit_name, v.visit_type_id.ToString))
        Next

        ddlVisitPurpose.SelectedIndex = 0
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "Dropdown"
    ''' <summary>
    ''' Keeps g_VisitType in step with the chosen item, using the same numeric check as
    ''' BindUserDetails.
    ''' </summary>
    Private Sub ddlVisitPurpose_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlVisitPurpose.SelectedIndexChanged
        Dim lst As Technology.Code.Utilities.General.MyList

        lst = CType(ddlVisitPurpose.Items(ddlVisitPurpose.SelectedIndex), Technology.Code.Utilities.General.MyList)
        If Not lst.ItemData Is Nothing And IsNumeric(lst.ItemData) Then
            g_VisitType.visit_type_id = Convert.ToInt32(lst.ItemData)
        End If

        btnClear.Focus()
    End Sub
#End Region

#Region "Signature"
    ''' <summary>
    ''' Tapping the pad is taken as signing, which reveals the Next image.
    ''' </summary>
    Private Sub imgSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgSignature.Click
        If Not imgSignature.BackgroundImage Is Nothing Then imgSignature.BackgroundImage = Nothing
        showNext(True)
    End Sub
#End Region

#Region "Non-Visual Changed"
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim handler As New ClientHandler
        handler.UpdateUsers(g_User)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        imgSignature.Clear()
        showNext(False)
    End Sub

    ''' <summary>
    ''' The Clear button applies only to the signature page, which is tab index 0.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            btnClear.Visible = True
        Else
            btnClear.Visible = False
        End If
    End Sub

#End Region

#Region "Buttons"
    ''' <summary>
    ''' Locations using BREEAM return to the travel form; others go back to the home form.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        If g_Location.use_BREEAM Then
            frmBREEAMToday.Show()
        Else
            Beep()
            frmHome.BringToFront()
            frmHome.Focus()
        End If
        Me.Hide()
    End Sub
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Try
            If Not _is_set_onceonly Then
                _is_set_onceonly = True
                Beep()
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()

                'save the time details first
                Dim signatureFile As String = "last_signature.gif"
                ' The same file name is reused, so each save overwrites the previous signature.
                signatureFile = Path.Combine(SignaturePath, signatureFile)
                Dim tempBMP As New Bitmap(imgSignature.ImageWithoutBackground)
                tempBMP.Save(signatureFile, Imaging.ImageFormat.Gif)
                tempBMP.Dispose()

                ' The byte array's upper bound is Length - 1, so a 2048-byte file gives bytes(0 To
                ' 2047).
                Dim fs As New FileStream(signatureFile, FileMode.Open)
                Dim bytes(CInt(fs.Length) - 1) As Byte
                fs.Read(bytes, 0, CInt(fs.Length))
                fs.Close()

                ' A new guid marks each entry; the logoff fields below repeat the same GPS
                ' readings, time and signature bytes as the login fields.
                g_Timesheet.time_guid = Guid.NewGuid
                g_Timesheet.location_id = g_Location.location_id
                g_Timesheet.user_guid = g_User.user_guid
                g_Timesheet.supplier_guid = g_User.supplier_guid
                g_Timesheet.user_type_id = g_User.user_type_id
                g_Timesheet.visit_type_id = g_VisitType.visit_type_id
                g_Timesheet.device_id = g_Device.device_id
                g_Timesheet.login_gps_latitude = CDec(GPSManager.GetLatitude)
                g_Timesheet.login_gps_longitude = CDec(GPSManager.GetLongitude)
                g_Timesheet.login_date = DateTimeHelper.LocalTime
                g_Timesheet.login_signature = bytes

                g_Timesheet.logoff_gps_latitude = CDec(GPSManager.GetLatitude)
                g_Timesheet.logoff_gps_longitude = CDec(GPSManager.GetLongitude)
                g_Timesheet.logoff_date = DateTimeHelper.LocalTime
                g_Timesheet.logoff_signature = bytes

                'save breeam details
                If g_Location.use_BREEAM AndAlso Not isBreamToday() Then

                    Dim breeam_arr As New tblBREEAM
                    With breeam_arr
                        .id = Guid.NewGuid
                        .user_guid = g_User.user_guid
                        .location_id = g_Location.location_id
                        .journey_type_id = frmBREEAMToday.ctrlBreaam.Transport
                        .fuel_type_id = frmBREEAMToday.ctrlBreaam.FuelType
                        .mileage = frmBREEAMToday.ctrlBreaam.Mileage
                        .is_arrival = isLoggedOut()
                    End With
                    Dim FinalHandler As New FinalHandler

                    FinalHandler.InsertBREEAMs(breeam_arr, True)
                    frmBREEAMToday.Hide()
                End If


                ' Both BREEAM controls are reset whether or not a record was inserted.
                frmBREEAM.ctlBreaam.ResetForm()
                frmBREEAMToday.ctrlBreaam.ResetForm()

                Dim th As New TimesHandler
                th.AddTimes(g_Timesheet, True)

                frmHome.BringToFront()
                frmHome.Focus()
                Me.Hide()
            End If
        Catch ex As Exception
            Throw New SoldarixException("Error saving the time details in the welcome screen", ex)
        Finally
            ' Runs even when the save fails, so the once-only flag is cleared and the visit
            ' purpose returns to the first entry.
            ResetForm()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

  
End Class
