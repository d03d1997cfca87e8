' Finishes a sign-in on the device: it takes a drawn signature and, when the finish button is
' tapped, writes the details gathered on other forms to storage in a fixed order. That order is a
' user if one is not yet stored, the supplier, fingerprints for a new user, PPE choices, the
' user-location link, a timesheet row holding the signature bytes, and an optional BREEAM record.
' RegisterStatus reports progress from 0 to 100 while a progress form is shown. The shared data
' lives in global objects and in controls of other forms, and those forms are reset once saving
' ends.
Imports Soldarix.DataEntities
Imports System.IO
Imports iEngine = Innovatrics.IEngine
Imports System.Xml
Imports OpenNETCF.WindowsCE
Imports Microsoft.WindowsMobile.Status

Partial Public Class frmSignature

#Region " Clock Event Declaration "

    ''' <summary>
    ''' Folder where the signature GIF is written before its bytes are read back in imgNext_Click.
    ''' </summary>
    Dim SignaturePath As String = Code.Utilities.General.AppPath & "/Library/Images/Signatures/"

    ''' <summary>
    ''' Watches the device clock time, so Time_Changed can refresh the date label without a timer.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(SystemProperty.ClockTime)

    ''' <summary>
    ''' Raised with a growing percentage (0, 10, 25, 35, 45, 65, 75, 80, 85, 90, 100) as each save
    ''' stage in imgNext_Click starts or ends.
    ''' </summary>
    Public Event RegisterStatus(ByVal val As Integer)

    ''' <summary>
    ''' True while a save is running, so repeat taps on imgNext return at once; the Finally block
    ''' and ResetForm set it back to False.
    ''' </summary>
    Private _is_set_onceonly As Boolean

#End Region

#Region " Form & Class Events "

    Public Sub New()
        InitializeComponent()
        ' Load is wired here by hand rather than with Handles, so Page_Load loads the button
        ' images and the "sign here" background.
        AddHandler Me.Load, AddressOf Page_Load
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathLrg)
        imgBack.Image = New Bitmap(Code.Utilities.General.AppBtnBackPath)
        imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnFinishPath)
        imgSignature.BackgroundImage = New Bitmap(Code.Utilities.General.AppBgSignHerePath)
    End Sub

    ''' <summary>
    ''' Runs each time the form comes to the front, so a returning user gets an empty pad and a
    ''' hidden finish button. g_Location must be set before this, because its location_name is read.
    ''' </summary>
    Private Sub frmSignature_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.imgSignature.Clear()
        Me.ResetForm()
        Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        Me.lblLocation.Text = GLobals.g_Location.location_name.ToString
    End Sub

    ''' <summary>
    ''' Also clears the save guard, so a finished or failed save leaves the form ready for another
    ''' attempt.
    ''' </summary>
    Public Sub ResetForm()
        _is_set_onceonly = False
        Me.imgSignature.Clear()
        showNext(False)
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub
    ''' <summary>
    ''' The finish button is hidden until the pad has been tapped, and again after any reset.
    ''' </summary>
    Public Sub showNext(ByVal value As Boolean)
        If value Then
            Me.imgNext.Visible = True
        Else
            Me.imgNext.Visible = False
        End If

    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click

        Me.imgSignature.Clear()
        Me.ResetForm()

    End Sub
    ''' <summary>
    ''' The first tap removes the prompt background and shows the finish button, so finishing needs
    ''' at least one tap on the pad.
    ''' </summary>
    Private Sub imgSignature_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgSignature.Click

        If Not Me.imgSignature.BackgroundImage Is Nothing Then
            Me.imgSignature.BackgroundImage = Nothing
        End If

        Me.showNext(True)

    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click

        Dim client As New ClientHandler
        Dim facade As New FinalHandler
        Dim times As New TimesHandler

        ' The DoEvents call further down lets queued taps run during the save; this check returns
        ' those taps early.
        If _is_set_onceonly Then Exit Sub

        Try
            If Not _is_set_onceonly Then
                _is_set_onceonly = True

                Beep()

                RaiseEvent RegisterStatus(0)

                ' The wait cursor and progress form are shown, then DoEvents lets them paint
                ' before the blocking storage work starts.
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()
                frmSignatureProgress.Show()
                System.Windows.Forms.Application.DoEvents()

                'save the signature as image file
                Dim filename As String = "last_signature.gif"
                ' The file name is fixed, so each save overwrites the previous signature file.
                Dim filepath As String = System.IO.Path.Combine(SignaturePath, filename)
                Dim bmpSignature As New Bitmap(Me.imgSignature.ImageWithoutBackground)
                bmpSignature.Save(filepath, Imaging.ImageFormat.Gif)
                bmpSignature.Dispose()

                'get the byte array to save in the database
                Dim fs As New FileStream(filepath, FileMode.Open)
                ' A VB array bound is the highest index, so Length - 1 gives exactly Length bytes;
                ' for example, a 1,200-byte file gives b(1199), which holds 1,200 elements.
                Dim b(CInt(fs.Length) - 1) As Byte
                fs.Read(b, 0, CInt(fs.Length))
                fs.Close()

                RaiseEvent RegisterStatus(10)

                'Handle first time entry for device by adding a new user
                If g_User.user_guid = Guid.Empty Then
                    g_User.user_guid = Guid.NewGuid
                    Dim client2 As New ClientHandler
                    client2.InsertUsers(g_User, True)
                End If

                RaiseEvent RegisterStatus(25)

                'add the new supplier (only if the user has registered a new supplier)
                If frmSupplier.ddlSuppliers.SelectedIndex = 0 Then
                    g_Supplier.acceptance_date = DateTimeHelper.LocalTime
                    client.InsertSuppliers(g_Supplier, True)
                Else
                    If g_Supplier.is_risk_assessment And g_Supplier.is_method_statement And g_Supplier.is_manager_reviewed Then
                        g_Supplier.acceptance_date = DateTimeHelper.LocalTime
                        client.UpdateSuppliers(g_Supplier)
                    End If
                End If

                RaiseEvent RegisterStatus(35)

                RaiseEvent RegisterStatus(45)

                Dim strUID As String = Nothing
                Dim strFPID As String = Nothing
                Dim user As New iEngine.User()
                ' Fingerprints are stored only in the NewUser state. Three passes each make a new
                ' fingerprint guid and one row, while a single engine user collects all three
                ' templates. Case 0 must come first because it creates that user object.
                If Code.Utilities.General.AppUserState = Code.Utilities.General.ApplicationUserState.NewUser Then

                    Dim client2 As New ClientHandler
                    For i As Integer = 0 To 2
                        g_Fingerprint.fingerprint_guid = Guid.NewGuid
                        g_Fingerprint.user_guid = g_User.user_guid

                        Select Case i
                            Case 0
                                g_Fingerprint.fingerprint_template = ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template1
                                user = New iEngine.User

                                strUID = g_Fingerprint.user_guid.ToString
                                strFPID = g_Fingerprint.fingerprint_guid.ToString

                                ' The XML holds the first template's fingerprint guid and the user
                                ' guid, and is stored as the engine user's custom data so a later
                                ' match can be traced back to the database rows.
                                Dim m_doc As New XmlDocument()
                                m_doc.AppendChild(m_doc.CreateElement("user"))
                                With m_doc.DocumentElement
                                    .SetAttribute("fingerprint_guid", strFPID)
                                    .SetAttribute("user_guid", strUID)
                                End With
                                Dim ms As New MemoryStream()
                                m_doc.Save(ms)
                                user.CustomData = ms.ToArray()
                                user.ImportTemplate(g_Fingerprint.fingerprint_template, iEngine.TemplateFormat.Ansi)
                            Case 1
                                g_Fingerprint.fingerprint_template = ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template2
                                user.ImportTemplate(g_Fingerprint.fingerprint_template, iEngine.TemplateFormat.Ansi)
                            Case 2
                                g_Fingerprint.fingerprint_template = ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template3
                                user.ImportTemplate(g_Fingerprint.fingerprint_template, iEngine.TemplateFormat.Ansi)
                                ' The engine user is registered only after the third template has
                                ' been imported.
                                Code.Utilities.General._idkit.RegisterUser(user)

                        End Select

                        ' Runs on every pass, so three rows share one user_guid with different
                        ' fingerprint guids.
                        client2.InsertFingerPrints(g_Fingerprint, True)
                    Next

                End If

                RaiseEvent RegisterStatus(65)

                'add the PPE items in
                Dim items As System.Windows.Forms.ListView.ListViewItemCollection
                items = frmPPE.lvPPE.Items
                Dim client3 As New ClientHandler
                ' Deleting the user's PPE rows for this location first means a repeat registration
                ' replaces the set rather than adding to it. Each checked item's Tag is converted
                ' to the PPE id.
                client3.DeleteUserPPE_For_User_Location(g_User.user_guid, g_Location.location_id)
                For Each itm As ListViewItem In items
                    If itm.Checked Then
                        Dim u As New tblUserPPE
                        u.user_ppe_guid = Guid.NewGuid
                        u.user_guid = g_User.user_guid
                        u.location_id = g_Location.location_id
                        u.ppe_id = Convert.ToInt32(itm.Tag)
                        client3.InsertUserPPE(u, True)
                    End If
                Next

                RaiseEvent RegisterStatus(75)

                'add the user location record
                g_UserLocation.user_guid = g_User.user_guid
                ' Reusing the existing row's guid makes the update hit that row; if no row exists,
                ' a new guid is made and a row is inserted.
                Dim l As tblUserLocations = client3.GetUserLocation_By_UserAndLocation(g_User.user_guid, g_Location.location_id)
                If Not l Is Nothing Then
                    g_UserLocation.user_location_guid = l.user_location_guid
                    client3.UpdateUserLocations(g_UserLocation)
                Else
                    g_UserLocation.user_location_guid = Guid.NewGuid
                    client3.InsertUserLocations(g_UserLocation, True)
                End If

                RaiseEvent RegisterStatus(80)

                'add the timesheet record
                g_Timesheet.time_guid = Guid.NewGuid
                g_Timesheet.location_id = g_Location.location_id
                g_Timesheet.user_guid = g_User.user_guid
                g_Timesheet.supplier_guid = g_Supplier.supplier_guid
                g_Timesheet.user_type_id = g_User.user_type_id
                g_Timesheet.visit_type_id = g_VisitType.visit_type_id
                g_Timesheet.device_id = g_Device.device_id
                g_Timesheet.login_gps_latitude = Code.GPSManager.GetLatitude
                g_Timesheet.login_gps_longitude = Code.GPSManager.GetLongitude
                g_Timesheet.login_date = DateTimeHelper.LocalTime
                g_Timesheet.login_signature = b
                g_Timesheet.logoff_gps_latitude = Code.GPSManager.GetLatitude
                g_Timesheet.logoff_gps_longitude = Code.GPSManager.GetLongitude
                g_Timesheet.logoff_date = DateTimeHelper.LocalTime
                g_Timesheet.logoff_signature = b
                times.AddTimes(g_Timesheet, True)

                RaiseEvent RegisterStatus(85)

                'save the BREEAM record
                If g_Location.use_BREEAM Then
                    Dim bre As New tblBREEAM
                    With bre
                        .id = Guid.NewGuid
                        .user_guid = g_User.user_guid
                        .location_id = g_Location.location_id
                        .journey_type_id = frmBREEAM.ctlBreaam.Transport
                        .fuel_type_id = frmBREEAM.ctlBreaam.FuelType
                        .mileage = frmBREEAM.ctlBreaam.Mileage
                        .is_arrival = True
                    End With
                    facade.InsertBREEAMs(bre, True)
                    frmBREEAM.Hide()
                End If

                RaiseEvent RegisterStatus(90)

                'now reset all forms
                Try
                    frmSupplier.ResetForm()
                    frmWelcome.ResetForm()
                Catch ex As Exception
                End Try
                frmFirstTime.ResetForm()
                frmUserType.ResetForm()
                frmSubContractorType.ResetForm()
                frmUserName.ResetForm()
                frmPPE.ResetForm()
                frmPurposeVisit.ResetForm()
                frmFingerRegister.ResetForm()
                frmJobSafety.ResetForm()
                frmRiskAssessment.ResetForm()
                frmBREEAM.ctlBreaam.ResetForm()
                frmBREEAMToday.ctrlBreaam.ResetForm()
                Code.Utilities.General.AppUserState = Code.Utilities.General.ApplicationUserState.Normal

                RaiseEvent RegisterStatus(100)

                frmHome.BringToFront()
                frmHome.Focus()
                System.Windows.Forms.Application.DoEvents()

            End If

        Catch ex As Exception
            ' Any failure is wrapped with a user-facing message. Records already written before
            ' the failure are not undone in this method.
            Throw New Code.SoldarixException("Error saving your new user registration details.", ex)
        Finally
            ' Runs on success and on failure: it clears the guard, hides this form and the
            ' progress form, and restores the cursor.
            _is_set_onceonly = False
            Me.Hide()

            frmSignatureProgress.Hide()
            Cursor.Current = Cursors.Default

        End Try

    End Sub
    ''' <summary>
    ''' In the Normal state, Back returns to the welcome form. Otherwise the user type decides: type
    ''' 2 goes to risk assessment when that is enabled and to job safety if not; types 1, 3, 4 and 5
    ''' go to job safety. Any other type opens no form, yet this form still hides.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click

        Beep()

        If Code.Utilities.General.AppUserState = Code.Utilities.General.ApplicationUserState.Normal Then
            frmWelcome.Show()
        Else
            Select Case g_User.user_type_id
                Case 2
                    If frmRiskAssessment.isRiskEnabled Then
                        frmRiskAssessment.Show()
                    Else
                        frmJobSafety.Show()
                    End If
                Case 1
                    frmJobSafety.Show()
                Case 3
                    frmJobSafety.Show()
                Case 4
                    frmJobSafety.Show()
                Case 5
                    frmJobSafety.Show()
            End Select
        End If

        Me.Hide()

    End Sub

#End Region

End Class
