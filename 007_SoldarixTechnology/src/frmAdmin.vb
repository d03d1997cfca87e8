' This is the admin menu form for a Windows Mobile device. Its menu buttons store a choice in the
' shared admin_option and open the evacuation, configuration or diagnostic form, and the next
' arrow later reopens the form for that stored choice. Each activation resets the button colours
' and rebinds the location, the clock and the visibility of the maintenance buttons. A SystemState
' time subscription keeps the clock label current, and a handler on General.evtUploading shows
' upload progress. The maintenance buttons act on the local database, upload it, exit the
' application or flip the screen orientation.
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Data.SqlServerCe
Imports System.Xml.XPath

Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports Soldarix.Technology.Code.Utilities.CpcSync
Imports Soldarix.Technology.Code.Utilities.Service
Imports ZendaRa.Code.Helpers.Win32
Imports ZendaRa.Code.Helpers.Win32.Upek

Imports Microsoft.WindowsMobile.Status
Imports System.Threading

Imports Resco.Controls.OutlookControls
Imports OpenNETCF.WindowsCE


Public Class frmAdmin

    ''' <summary>
    ''' Backing store for admin_option. Because it is Shared, the choice stays readable without a
    ''' form instance. The values used here are 1 for evacuation, 2 for configuration, 3 for
    ''' diagnostic and 4 for rotate.
    ''' </summary>
    Public Shared _option As Integer
    ''' <summary>
    ''' Lets UpdateUploadSize pass itself to Invoke when it is called from a thread other than the
    ''' UI thread.
    ''' </summary>
    Private Delegate Sub UpdateUploadSizeDelegate(ByVal bytes As Integer)

    ''' <summary>
    ''' Watches the system time property, and the Handles clause on Time_Changed reacts to each
    ''' change.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(SystemProperty.Time)

    Private Sub frmAdmin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ResetForm()
        BindDetails()
    End Sub

    Private Sub frmAdmin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Detaches the time handler so a closed form no longer receives clock updates.
        RemoveHandler _statetime.Changed, AddressOf Time_Changed
    End Sub

    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        imgLogo.Image = New Bitmap(AppLogoPathLrg)
        imgNext.Image = New Bitmap(AppBtnNextPath)

        ' Upload progress events arrive through this subscription. They may be raised off the UI
        ' thread, which UpdateUploadSize handles.
        AddHandler General.evtUploading, AddressOf UpdateUploadSize

    End Sub

    ''' <summary>
    ''' Uses the same "MMM d, HH:mm" format as BindDetails, so the label looks the same after a tick
    ''' as after activation.
    ''' </summary>
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        'Updated any bound date time control
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    ''' <summary>
    ''' Called on every activation, so the menu reappears with no button highlighted and the next
    ''' arrow hidden.
    ''' </summary>
    Public Sub ResetForm()

        ResetButtons()
        'Flag all pictureboxes as not in use
        imgNext.Visible = False

    End Sub

    ''' <summary>
    ''' Setting both gradient stops to the same colour draws a flat fill. Refresh repaints at once
    ''' instead of waiting for the next paint. The selected button uses (0, 164, 228) instead.
    ''' </summary>
    Public Sub ResetButtons()
        'Reset all buttons on the menu to the default color

        btnEvacuation.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnEvacuation.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnEvacuation.Refresh()

        btnLocation.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnLocation.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnLocation.Refresh()

        btnDiagnostic.GradientColors.StartColor = Color.FromArgb(0, 85, 150)
        btnDiagnostic.GradientColors.EndColor = Color.FromArgb(0, 85, 150)
        btnDiagnostic.Refresh()

    End Sub

    Public Shared Property admin_option() As Integer
        Get
            Return _option
        End Get
        Set(ByVal value As Integer)
            _option = value
        End Set
    End Property

    Private Sub BindDetails()

        lblLocation.Text = g_Location.location_name
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        ' A single device flag governs all five maintenance buttons, so they are shown or hidden
        ' together.
        btnExit.Visible = g_Device.is_showexit_btn
        btnShrink.Visible = g_Device.is_showexit_btn
        btnRepair.Visible = g_Device.is_showexit_btn
        btnCompact.Visible = g_Device.is_showexit_btn
        btnSendDB.Visible = g_Device.is_showexit_btn

    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click
        'Used to identify what form to bring up next - based on original configured option from the main screen menu

        Select Case admin_option

            Case 1
                frmEvacuation.Show()
                Me.Hide()
            Case 2
                frmConfig.Show()
                Me.Hide()
            Case 3
                frmDiagnostic.Show()
                Me.Hide()
        End Select

    End Sub

    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click

        ' frmHome is shown again only in the Config user state. In every state it is brought to
        ' the front before this form hides.
        If General.AppUserState = General.ApplicationUserState.Config Then
            frmHome.Show()
        End If
        frmHome.BringToFront()
        Me.Hide()
    End Sub

    Private Sub btnEvacuation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEvacuation.Click

        admin_option = 1

        ResetButtons()
        btnEvacuation.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnEvacuation.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        btnEvacuation.Refresh()
        frmEvacuation.Show()
        Me.Hide()

    End Sub

    Private Sub btnLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLocation.Click


        admin_option = 2

        ResetButtons()
        btnLocation.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnLocation.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        btnLocation.Refresh()
        frmConfig.Show()
        Me.Hide()

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Sets the scanning shutdown flag first, then pumps pending messages and waits 500 ms,
        ' before any form is closed.
        ScanningManager.isShutDown = True

        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(500)


        ' Closes the home form's objForm1, then this form, then ends the message loop.
        frmHome.objForm1.Close()
        Me.Close()
        Application.Exit()

    End Sub

    Private Sub btnShrink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShrink.Click
        ' Any exception here is caught and discarded, so the user sees no message either way.
        Try

            Code.Sync.ClientDatabaseSchema.ShrinkDatabase()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRepair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRepair.Click
        Try

            Code.Sync.ClientDatabaseSchema.RepairDatabase()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCompact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCompact.Click
        Try
            ' Calls SetClientPassword with the configured database password, then reports
            ' completion with a message box.
            Code.Sync.ClientDatabaseSchema.SetClientPassword(AppConfig.db_password)
            MessageBox.Show("Finished compacting", "Compact DB", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSendDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSendDB.Click

        Try
            Dim ret As Integer
            Dim localFile As String
            Dim remoteFolder As String
            ' The target folder is built per device from device_id, ending in a slash so the file
            ' name can follow.
            remoteFolder = "http://www.devicevendor.example/library/software/uploads/" & Globals.g_Device.device_id.ToString() & "/"
            'Input the path of the file you want to upload
            localFile = General.AppPath & "\Library\Database\sigsafe.sdf"

            ret = General.UploadFile(localFile, remoteFolder)

            ' A return value above zero is shown as "Uploaded", and zero or a negative value as
            ' "Failed". An exception is logged with a local timestamp and leaves the label as it
            ' was.
            If ret > 0 Then
                lblSendMsg.Text = "Uploaded"
            Else
                lblSendMsg.Text = "Failed"
            End If

        Catch exp As Exception
            SoldarixException.DeviceLog(DateTimeHelper.LocalTime & " - Uploading file error... ", exp)
        End Try


    End Sub

    Public Sub UpdateUploadSize(ByVal bytes As Integer)

        'update status of current form depending on thread
        If Me.InvokeRequired Then
            ' On a worker thread, Invoke runs this same method synchronously on the UI thread with
            ' the byte count boxed in an array.
            Dim d As New UpdateUploadSizeDelegate(AddressOf UpdateUploadSize)
            Me.Invoke(d, New Object() {bytes})
        Else
            ' Shows the formatted byte count, resets the system idle timer so the device stays
            ' awake during a long upload, and pumps messages so the label repaints.
            lblSendMsg.Text = General.FormatBytes(bytes)

            CoreDLL.SystemIdleTimerReset()
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

    Private Sub btnDiagnostic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDiagnostic.Click

        admin_option = 3

        ResetButtons()
        btnDiagnostic.GradientColors.StartColor = Color.FromArgb(0, 164, 228)
        btnDiagnostic.GradientColors.EndColor = Color.FromArgb(0, 164, 228)
        btnDiagnostic.Refresh()
        frmDiagnostic.Show()
        Me.Hide()

    End Sub

    Private Sub btnRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotate.Click

        ' Option 4 has no case in imgNext_Click, so the next arrow does nothing after a rotate.
        admin_option = 4

        ResetButtons()

        ' Toggles between 180 and 0 degrees. Any other orientation, such as 90 or 270, becomes
        ' 180.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle180 Then
            Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0
        Else
            Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle180
        End If


    End Sub

End Class
