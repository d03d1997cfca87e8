' Edits the shared location record g_Location. Each activation copies its name, coordinates,
' perimeter and current flag into the text boxes. The finish button validates the entries, writes
' them back, persists the record through DeviceSpecHandler and returns to frmConfig. The radio
' buttons switch the coordinate boxes between live GPS readings and the stored values.
Imports ZendaRa
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports System.ComponentModel
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.Samples.Location
Imports OpenNETCF.WindowsCE

Public Class frmConfigEdit

    Private Delegate Sub ControlUpdater(ByVal c As Control, ByVal s As String)
    ''' <summary>
    ''' Raises Changed when the watched system property changes, and Time_Changed rewrites the time
    ''' label.
    ''' </summary>
    Private WithEvents _statetime As SystemState = New SystemState(CType(37, SystemProperty))


    ''' <summary>
    ''' Runs on every activation, including returns from frmConfig, so unsaved edits in the boxes
    ''' are overwritten from g_Location.
    ''' </summary>
    Private Sub frmConfigEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Call BindDetails()
    End Sub

    Private Sub frmConfigEdit_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

    End Sub

#Region "Page Load"
    
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InputPanel1.Enabled = True
        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        imgNext.Image = New Bitmap(General.AppBtnFinishPath)

    End Sub

#End Region

#Region "Screen bindings"
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        ' This format differs from BindDetails, so the label shows date and time after a change
        ' but 24-hour time with AM/PM after activation.
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub
    Private Sub BindDetails()
        Try
            With lblLocation
                .Text = g_Location.location_name
            End With

            lblDateTime.Text = DateTimeHelper.LocalTime.ToString("HH:mm tt")
            ' Keeps the previous bitmap so it can be disposed after the swap instead of holding
            ' its resources on each activation.
            Dim oldLogo As Image = imgLogo.Image
            imgLogo.Image = New Bitmap(General.AppLogoPathSml)
            If oldLogo IsNot Nothing Then oldLogo.Dispose()
            txtLocationName.Text = g_Location.location_name
            txtGPSlat.Text = g_Location.gps_latitude.ToString
            txtGPSLon.Text = g_Location.gps_longitude.ToString
            txtGPSPerim.Text = g_Location.gps_perimeter.ToString
            chkCurrent.Checked = g_Location.is_current

        Catch ex As Exception
            ' Any failure while binding shows a generic form-error message instead of propagating.
            Dim objMessage As New ZendaRa.Message(AppConfig.messagesXmlFile)
            MessageBox.Show(objMessage.GetMessage("MainMessage", ZendaRa.Message.eMessage.FormError), My.Resources.application_name)
        End Try

    End Sub

#End Region

    Private Sub txtLocationName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtLocationName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        InputPanel1.Enabled = False
    End Sub

    Private Sub gps_LocationChanged(ByVal sender As Object, ByVal args As LocationChangedEventArgs)

        ' Invoke runs UpdateControl on the form's thread and waits, since GPS events may arrive on
        ' another thread.
        Dim d As ControlUpdater = New ControlUpdater(AddressOf UpdateControl)
        Dim pos As GpsPosition = args.Position

        ' Latitude and longitude are written independently, so one box can update while the other
        ' still shows Searching....
        If rbEnable.Checked Then

            If pos.LatitudeValid Then Invoke(d, txtGPSlat, pos.Latitude.ToString)
            If pos.LongitudeValid Then Invoke(d, txtGPSLon, pos.Longitude.ToString)
        End If
    End Sub

    Private Sub UpdateControl(ByVal c As Control, ByVal s As String)
        c.Text = s
    End Sub

#Region "nav buttons"

    
    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        frmConfig.Show()
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Dim objDeviceSpecHandler As DeviceSpecHandler
        Dim objMessage As New ZendaRa.Message(AppConfig.messagesXmlFile)

        ' Validation stops at the first failure and leaves g_Location untouched.
        If txtLocationName.Text.Length <= 0 Then
            MessageBox.Show(objMessage.GetMessage("ConfigMessage", 8), My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        ElseIf Not IsNumeric(txtGPSPerim.Text) Then
            MessageBox.Show(objMessage.GetMessage("MainMessage", 17), My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else

            g_Location.is_current = chkCurrent.Checked
            g_Location.location_name = txtLocationName.Text
            ' CInt rounds half to even, so "50.5" saves 50.
            g_Location.gps_perimeter = CInt(txtGPSPerim.Text)

            ' And binds tighter than AndAlso, so CDbl runs only when both boxes hold numbers. A
            ' box showing Searching... skips the prompt and keeps the stored coordinates.
            If IsNumeric(txtGPSlat.Text) And IsNumeric(txtGPSLon.Text) AndAlso (CDbl(txtGPSlat.Text) <> g_Location.gps_latitude Or CDbl(txtGPSLon.Text) <> g_Location.gps_longitude) Then

                Dim r As DialogResult = MessageBox.Show(objMessage.GetMessage("ConfigMessage", 14), My.Resources.application_name, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                If r = Windows.Forms.DialogResult.OK Then
                    ' The saved coordinates are read from GPSManager, not parsed from the text
                    ' boxes.
                    g_Location.gps_latitude = CDec(GPSManager.GetLatitude)
                    g_Location.gps_longitude = CDec(GPSManager.GetLongitude)
                End If

            End If
        End If

        objDeviceSpecHandler = New DeviceSpecHandler
        ' The record is saved even if the coordinate prompt was cancelled, and then only the name,
        ' perimeter and current flag have changed.
        objDeviceSpecHandler.UpdateLocation(g_Location, True)

        frmConfig.Show()
        Me.Hide()

    End Sub

#End Region

    ''' <summary>
    ''' The two radio buttons clear each other. Live mode shows a placeholder until a valid reading
    ''' arrives.
    ''' </summary>
    Private Sub rbEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEnable.CheckedChanged

        If rbEnable.Checked Then
            rbDisable.Checked = False
            txtGPSLon.Text = "Searching..."
            txtGPSlat.Text = "Searching..."
        End If

    End Sub

    Private Sub rbDisable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDisable.CheckedChanged

        If rbDisable.Checked Then
            rbEnable.Checked = False
            ' Restores the stored coordinates, discarding any live reading that was shown.
            txtGPSLon.Text = g_Location.gps_longitude.ToString
            txtGPSlat.Text = g_Location.gps_latitude.ToString
        End If
    End Sub

End Class
