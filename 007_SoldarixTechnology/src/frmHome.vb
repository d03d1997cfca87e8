Imports System.Threading
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.Collections
Imports System.IO
Imports System.MissingMemberException
Imports System.Data.SqlTypes
Imports System.Drawing
Imports System.Text


Imports DorsaVel
Imports DorsaVel.Events
Imports DorsaVel.Upek

Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Sync
Imports Soldarix.Technology.Code.Utilities
Imports Soldarix.DataEntities

Imports Innovatrics.IEngine

Imports Resco.Controls.OutlookControls


Imports System.Runtime.InteropServices
Imports System.Collections.Generic

Imports OpenNETCF
Imports OpenNETCF.WindowsCE
Imports OpenNETCF.Windows.Forms

Imports ZendaRa
Imports ZendaRa.Code.Helpers

''' <summary>
''' Home screen of the device application. Page_Load runs Initialise once to prepare the database,
''' device record, network, timers and fingerprint data. After that, timers and system events drive
''' the background work. DeviceSyncTimer hands synchronisation to a thread-pool worker, and
''' DeviceUpgradeTimer downloads a software package. Both share the General.isSynchronising flag,
''' the power-requirement handle fields, the status label and the progress bar. Methods reached from
''' other threads re-enter themselves through Me.Invoke with a matching delegate, so controls are
''' only touched on the UI thread.
''' </summary>
Public Class frmHome
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' Signatures used with Me.Invoke: each marshalling method wraps itself in one of these so the
    ''' call is replayed on the UI thread with the same arguments.
    ''' </summary>
    Private Delegate Sub UpdateStatusDelegate(ByVal message As String, ByVal isSync As Boolean, ByVal isError As Boolean)
    Private Delegate Sub UpdateSyncError(ByVal ex As Exception)
    Private Delegate Sub BindLocationDelegate()
    Public Delegate Sub LoadFPDelegate()
    Private Delegate Sub BindGPSChanged()
    Private Delegate Sub UpdateDownloadSizeDelegate(ByVal bytes As Integer)
    Private Delegate Sub UpdateFingerPrintProgressBar(ByVal val As Integer, ByVal fp_maxcount As Integer)
    Private Delegate Sub UpdateFinishSync()

    ''' <summary>
    ''' Set to this instance in Page_Load before Initialise runs, so other code can reach the home
    ''' form through a shared field.
    ''' </summary>
    Public Shared objForm1 As Form

    ''' <summary>
    ''' Raises Changed whenever the system time changes; Time_Changed handles it to refresh the
    ''' clock label and to trigger the late-evening soft reset.
    ''' </summary>
    Private WithEvents _statetime As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.TimeChanged)

    ''' <summary>
    ''' Repeating timer whose interval and first tick come from g_Device.sync_freq in
    ''' InitDeviceEvents; its Tick handler is also called directly by btnSyncNow_Click.
    ''' </summary>
    Private WithEvents DeviceSyncTimer As New LargeIntervalTimer
    ''' <summary>
    ''' Left disabled by InitDeviceEvents. It is rearmed by FinishSync (every 30 minutes) or
    ''' SyncError (every hour) when an update is pending and not yet downloaded, or when an install
    ''' is forced.
    ''' </summary>
    Private WithEvents DeviceUpgradeTimer As New LargeIntervalTimer
    ''' <summary>
    ''' Ticks every 20 seconds but is enabled only while a sync or upgrade download is running, so
    ''' it keeps resetting the system idle timer.
    ''' </summary>
    Private WithEvents DeviceIdleResetTimer As New LargeIntervalTimer
    Private WithEvents doneEvent As AutoResetEvent

    ''' <summary>
    ''' Holds the result of the last Utility.SyncAll call. FinishSync reloads fingerprints only when
    ''' it is True, and SyncDevice sets it False when a sync throws.
    ''' </summary>
    Private _reloadFingerprints As Boolean = True
    Public Shared currentDateTime() As ArrayList

    ''' <summary>
    ''' Handles from SetPowerRequirement that pin named devices at full power. SyncDevice fills the
    ''' UPT1, ATT1, WWN0, DPT0, WAM1 and PWR1 fields, and DeviceUpgradeTimer_Tick reuses the first
    ''' two; each releases them in its Finally block.
    ''' </summary>
    Private _upt1Handle As IntPtr = IntPtr.Zero
    Private _att1Handle As IntPtr = IntPtr.Zero
    Private _wwn0Handle As IntPtr = IntPtr.Zero
    Private _blk1Handle As IntPtr = IntPtr.Zero
    Private _dpt0Handle As IntPtr = IntPtr.Zero
    Private _wam1Handle As IntPtr = IntPtr.Zero
    Private _pwr1Handle As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Created in InitDeviceEvents with PowerButtonEvent as its standby callback; frmHome_Closing
    ''' clears the callback before disposing it.
    ''' </summary>
    Private pwrButton As PsionPowerButtonControl.PsionPowerButton = Nothing

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Undoes start-up: stops and disposes the sync and upgrade timers, turns the GPS off, then
    ''' closes the fingerprint reader and drops the power-button callback.
    ''' </summary>
    Private Sub frmHome_Closing(ByVal sender As Object, ByVal e As _
    System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


        DeviceSyncTimer.Enabled = False
        DeviceSyncTimer.Dispose()
        DeviceSyncTimer = Nothing

        DeviceUpgradeTimer.Enabled = False
        DeviceUpgradeTimer.Dispose()
        DeviceUpgradeTimer = Nothing

        _gps.DisableGPS()

        ' The sensor version gates the reader shutdown. For version 5 or higher the reader is
        ' closed and the power button released; for a lower version neither happens.
        Dim i As Integer = ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UPEKSensorVersion

        If i >= 5 Then
            Dim ret As RCPC = ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UpekReader.CloseReader()

            If pwrButton IsNot Nothing Then
                pwrButton.psionStandbyCallback = Nothing
                pwrButton.Dispose()
            End If

        ElseIf i <= 5 Then
        End If


    End Sub

    ''' <summary>
    ''' Layout is suspended for the whole start-up so controls repaint once. The version label set
    ''' here reads "Version X"; Initialise later replaces it with "Version: X" unless it exits
    ''' early.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As _
    System.EventArgs) Handles MyBase.Load

        Me.SuspendLayout()
        objForm1 = Me

        'Load the logo
        Me.imgLogo.Image = New Bitmap(General.AppLogoPathLrg)

        'Version Number
        Me.lblVersion.Text = "Version " & My.Resources.application_version

        Initialise()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Runs each time the form regains focus, for example when frmStart or frmPIN closes. Setting
    ''' AppUserState back to Normal here is what lets isSyncValid accept automatic syncs again.
    ''' </summary>
    Private Sub frmHome_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.SuspendLayout()
        BindLocation()
        UpdateBattery()
        UpdateDateTime()
        General.AppUserState = General.ApplicationUserState.Normal
        Me.ResumeLayout()
    End Sub

#End Region

#Region "Initialise"

    ''' <summary>
    ''' Start-up sequence whose order matters: database settings, fingerprint engine, local database
    ''' check, location, network, device record, version bookkeeping, event and timer wiring, then
    ''' the fingerprint load. Declining or failing the database download exits before timers and
    ''' events are wired, so the form opens with no background sync. The Finally block still shows
    ''' the form.
    ''' </summary>
    Private Sub Initialise()

        Try

            ' The password and file name must be in place before any local database access, such
            ' as InitializeDataStore or the download below.
            ClientDatabaseSchema.clientPassword = AppConfig.db_password
            DataStoreHelper.ListDbFileName = AppConfig.DatabaseFile

            Utility.Address = ConfigurationManager.AppSettings("SyncServiceURL")

            ' Forces the screen back to the default, unrotated orientation.
            Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0

            Try
                ' The fingerprint engine instance is kept in _idkit for LoadFingerPrintsAsync. An
                ' engine error is reported to the user and the application is told to exit.
                _idkit = IDKit.GetInstance
            Catch ex As IEngineException
                MessageBox.Show("Soldarix could not start due to the following problem with the fingerprint reader. " & ex.Message & " Please contact Soldarix for help to resolve this problem.", "FingerPrint Reader Issue", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                Application.Exit()
            End Try

            General.DeviceUniqueID = OpenNETCF.WindowsCE.DeviceManagement.GetDeviceID.ToString

            'check if we have a local device database
            Using cnStart As New SqlCeConnection(AppConfig.conn_sigsafe)

                ' A missing database file means first run. The user must accept a full download;
                ' declining, or a download that fails, ends Initialise here.
                If Not System.IO.File.Exists(cnStart.Database) Then
                    Dim result = MessageBox.Show("The application requires a first time synchronise to continue. Would you like to Sync Now?", "First Time Run", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    If result = DialogResult.Yes Then
                        If Not General.DownloadDatabase(cnStart) Then
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    ' After the store is opened, DBVersion is compared with the database_version
                    ' resource as a Single. For example, a stored 1.5 against a resource "2" gives
                    ' 1.5 < 2.0, so the user is asked to download a fresh database; declining ends
                    ' Initialise.
                    DataStoreHelper.InitializeDataStore()

                    'here we check for a minimum required database version (which really just tests whether the database needs to be re-created or not)
                    If General.DBVersion < CSng(My.Resources.database_version) Then
                        Dim result = MessageBox.Show("The application requires a major database update to continue. Would you like to Sync Now?", "First Time Run", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        If result = DialogResult.Yes Then
                            If Not General.DownloadDatabase(cnStart) Then
                                Exit Sub
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                End If

                ' Runs only once a usable database exists; it sets g_Location, which BindLocation
                ' later shows.
                DeviceManager.setDeviceLocation()
                General.AppUserState = General.ApplicationUserState.Normal

            End Using

            ' The splash stays up until the Finally block closes it, whatever path Initialise
            ' takes from here.
            frmSplashLoading.Show()

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Application.DoEvents()

            ' Closes a sync progress form if one is open; any error from closing is ignored.
            Try
                frmSyncProgress.Close()
            Catch ex As Exception
            End Try

            ' Starts a background connection only when not already connected. A failure surfaces
            ' as an exception that the outer Catch wraps, which aborts the rest of start-up.
            BindNetworkBackground()

            'Get Details of the device
            General.DeviceUniqueID = OpenNETCF.WindowsCE.DeviceManagement.GetDeviceID().ToString
            ' Loads g_Device, which the last-sync label, the version check and the timer settings
            ' in InitDeviceEvents all read.
            DeviceManager.GetDeviceDetails()

            'Display Date
            If IsDate(g_Device.lastsync_date) Then
                ' Only a present, date-like last sync value is shown; otherwise the label keeps
                ' its designer text.
                If g_Device.lastsync_date IsNot Nothing Then
                    Me.lblLastSync.Text = g_Device.lastsync_date.Value.ToString("MMM d, yyyy HH:mm")
                End If
            End If

            'Run the installation now
            If g_Device.software_version <> My.Resources.application_version Then

                ' A stored version that differs from the running one means this build has just
                ' been installed. The record is updated and the update flags are cleared, so the
                ' rearm conditions in FinishSync and SyncError start out False. The change is then
                ' saved through DeviceManager.
                g_Device.software_version = My.Resources.application_version
                g_Device.is_forced_install = False
                g_Device.is_update_available = False

                g_Device.software_installed_date = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime

                DeviceManager.Update()
                Dim results As Boolean = DeviceManager.ApplyDeviceChanges()
            Else
                isInstallExists()
            End If

            'Get version number
            Me.lblVersion.Text = "Version: " & My.Resources.application_version

            ' Must follow GetDeviceDetails, because the sync interval and upgrade start time come
            ' from g_Device.
            InitDeviceEvents()

            ' Loads fingerprints on the UI thread before the splash closes, so the screen can
            ' identify users once it is shown.
            General.LoadFingerPrints()


        Catch ex As Exception
            ' Any failure in start-up, including a network start failure, is rethrown wrapped with
            ' a home-screen message.
            Throw New SoldarixException("Error initialising the home screen.", ex)
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the cursor is reset and
            ' the form becomes visible.
            Cursor.Current = Cursors.Default
            Me.Visible = True
            frmSplashLoading.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Wires system notifications, GPS, timers and the power-button callback. Any exception
    ''' reaching the outer Catch is dropped and skips every later step, so the order of the steps
    ''' decides what is still set up after a failure.
    ''' </summary>
    Private Sub InitDeviceEvents()

        Try

            'handle battery power change
            General._state_batterypower = New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.PowerBatteryState)
            ' The SystemState objects are kept in General fields so they stay referenced while
            ' their Changed events are needed; both events just call UpdateBattery.
            AddHandler General._state_batterypower.Changed, AddressOf PowerBatteryState_Changed

            'handle battery power change
            General._state_batterystrength = New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.PowerBatteryStrength)
            AddHandler General._state_batterystrength.Changed, AddressOf PowerBatteryStrength_Changed

            'handle device power down for GPS and other devices
            AddHandler OpenNETCF.WindowsCE.PowerManagement.PowerDown, AddressOf PowerManagement_PowerDown

            ' Charger connect and disconnect update the battery display straight away rather than
            ' waiting for a battery state change.
            AddHandler OpenNETCF.WindowsCE.DeviceManagement.ACPowerApplied, AddressOf DeviceManagement_ACPowerApplied
            AddHandler OpenNETCF.WindowsCE.DeviceManagement.ACPowerRemoved, AddressOf DeviceManagement_ACPowerRemoved

            'Add Device Wake Handler to enable real time updates
            AddHandler OpenNETCF.WindowsCE.DeviceManagement.DeviceWake, AddressOf DeviceManagement_DeviceWake

            'Add Event Handler to show the download progress
            AddHandler General.evtDownloading, AddressOf UpdateDownloadSize

            'Initialise GPS Value and Add Event; a GPS that fails to open leaves the sync set up
            Try
                ' A GPS start failure is only logged; the handlers below are still attached.
                _gps.EnableGPS()
            Catch ex As Exception
                SoldarixException.DeviceLog(CStr(DateTimeHelper.LocalTime) & " - Error enabling the GPS", ex)
            End Try
            AddHandler _gps.LocationChanged, AddressOf gps_Changed
            AddHandler _gps.DeviceStateChanged, AddressOf gps_Changed

            'Start the Sync Timer
            DeviceSyncTimer.Interval = New TimeSpan(0, 0, g_Device.sync_freq)
            ' sync_freq is in seconds. For example, 900 makes the first tick fire 900 seconds from
            ' now and then repeat every 15 minutes; TimeSpan accepts a seconds value above 59.
            DeviceSyncTimer.OneShot = False
            DeviceSyncTimer.FirstEventTime = Now.AddSeconds(g_Device.sync_freq)
            DeviceSyncTimer.Enabled = True

            'Start the upgrade timer
            DeviceUpgradeTimer.FirstEventTime = g_Device.software_check_date
            ' The upgrade timer takes its first event time from software_check_date but stays off
            ' until a sync reports a pending update.
            DeviceUpgradeTimer.OneShot = False
            DeviceUpgradeTimer.Enabled = False

            ' Used for both the interval and the first tick of the idle reset timer, which stays
            ' disabled until a sync or upgrade enables it.
            Dim secs As Integer = 20

            'Start the IdleStateTimer
            DeviceIdleResetTimer.Interval = New TimeSpan(0, 0, secs)
            DeviceIdleResetTimer.OneShot = False
            DeviceIdleResetTimer.FirstEventTime = Now.AddSeconds(secs)
            DeviceIdleResetTimer.Enabled = False

            'Add callback to psion power key event
            pwrButton = New PsionPowerButtonControl.PsionPowerButton
            ' PowerButtonEvent runs when the power key sends the device to standby, and resets the
            ' fingerprint reader.
            pwrButton.psionStandbyCallback = AddressOf PowerButtonEvent

            Dim phoneWait As String
            ' Reads a notification Options value for the current user and writes "0" when it is
            ' anything else. The string is compared with 0 through VB's implicit numeric
            ' conversion.
            phoneWait = ZendaRa.Code.RegistryManager.getRegistry("ControlPanel\Notifications\{8ddf46e7-56ed-4750-9e58-afc6ce486d03}", "Options", ZendaRa.Code.RegistryManager.RegKey.CurrentUser)
            If phoneWait <> 0 Then
                ZendaRa.Code.RegistryManager.setRegistry("ControlPanel\Notifications\{8ddf46e7-56ed-4750-9e58-afc6ce486d03}", "Options", "0", ZendaRa.Code.RegistryManager.RegKey.CurrentUser)
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' for psion devices
    ''' p/button
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PowerButtonEvent() As Integer

        ' Tears the reader down in order: stop reading, close, unregister both fingerprint events,
        ' clear the open and reading flags so the next use reopens it, then power the sensor. The
        ' returned 1 goes back to the power-button control.
        Dim ret As RCPC = ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UpekReader.StopReading()
        ret = ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UpekReader.CloseReader()
        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()
        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()

        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.IsOpened = False
        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.IsReading = False
        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.powerUPEKSensor()

        Return 1

    End Function


    ''' <summary>
    ''' The text set here can be replaced at once by UpdateBattery, which derives its own label from
    ''' the power line status; DoEvents lets the change paint.
    ''' </summary>
    Private Sub DeviceManagement_ACPowerApplied()

        Me.lblBatteryState.Text = "Charging"
        UpdateBattery()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Clears the charging text before UpdateBattery recalculates the battery display.
    ''' </summary>
    Private Sub DeviceManagement_ACPowerRemoved()
        Me.lblBatteryState.Text = Nothing
        UpdateBattery()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' On wake, the scanning manager's isShutDown flag is set, the same as on power-down. The form
    ''' is then brought forward if it lost focus, and any error is dropped.
    ''' </summary>
    Private Sub DeviceManagement_DeviceWake()

        Try

            ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.isShutDown = True

            'force focus after coming back from screen saver- because of gps code !!
            If Me.Focused = False Then
                Me.BringToFront()
                Me.Focus()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Marks the scanning manager as shut down when the device powers down.
    ''' </summary>
    Private Sub PowerManagement_PowerDown()
        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.isShutDown = True
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Called from FinishSync and Activated; marshals to the UI thread when needed before writing
    ''' g_Location.location_name.
    ''' </summary>
    Public Sub BindLocation()
        If Me.InvokeRequired Then
            Dim d As New BindLocationDelegate(AddressOf BindLocation)
            Me.Invoke(d, New Object() {})
        Else
            Me.lblLocation.Text = g_Location.location_name
        End If
    End Sub

#End Region

#Region "DEVICE - Background Events"

#Region "Upgrade"

    ''' <summary>
    ''' Each of three conditions returns False: power "on" with the user in Normal state, a running
    ''' sync, or no pending update. Past that, only the Normal state returns True; any other state
    ''' reaches End Function and returns the default False. For example, "backlightoff", Normal, no
    ''' sync and an update pending gives True.
    ''' </summary>
    Private Function isUpgradeValid() As Boolean

        Dim state As String = GetPowerStatus()

        If (state.Equals("on") And General.AppUserState = General.ApplicationUserState.Normal) Or General.isSynchronising Or g_Device.is_update_available = False Then
            Return False
        End If

        If General.AppUserState = General.ApplicationUserState.Normal Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' True when the downloaded package is still in the upgrade folder. FinishSync and SyncError
    ''' use it to avoid rearming the upgrade timer once a package is waiting.
    ''' </summary>
    Private Function isInstallExists() As Boolean

        Dim path As String = General.AppUpgradePath & "SoldarixCAB.cab"

        If System.IO.File.Exists(path) Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Downloads the update package while the device is unattended. It raises unattended mode, full
    ''' power for two devices and the idle reset timer, then downloads over a fresh connection. On
    ''' success it keeps the package, shows btnInstall, and installs at once when forced. The
    ''' Finally block undoes every setting, drops the connection and deletes the package unless the
    ''' Install button now depends on it.
    ''' </summary>
    Private Sub DeviceUpgradeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DeviceUpgradeTimer.Tick

        Dim url As String = Nothing
        Dim filename As String = Nothing
        Dim path As String = Nothing
        Dim bytes As Integer
        Dim isInstallShown As Boolean = False

        If isUpgradeValid() Then

            Try

                ' Unattended mode lets the system keep running with the display off; the Finally
                ' block sends 0 to end it.
                DeviceUtilities.PowerPolicyNotify(ZendaRa.Code.Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, CShort(-1))
                DeviceIdleResetTimer.Enabled = True

                ' Holds UPT1 and ATT1 at full power (D0) during the download; both are released in
                ' the Finally block.
                _upt1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("UPT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
                _att1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("ATT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)

                ' The package is downloaded into AppUpgradePath and also copied into an update
                ' folder beside the application folder, where the updater executable lives.
                url = g_Device.software_version_url
                filename = General.AppUpgradePath & "SoldarixCAB.cab"
                path = General.AppPath & "\..\SoldarixUpdate\"

                ' A sync running at this point leaves the download for a later tick.
                If Not General.isSynchronising Then

                    ' Two beeps mark the start of a download.
                    Microsoft.VisualBasic.Beep()
                    Microsoft.VisualBasic.Beep()

                    '------------------------------------
                    ' Download the file and then copy to the right path
                    '------------------------------------

                    'Ensure we have a connection first
                    Me.BindNetworkImmediate()

                    ' Without a connection nothing is downloaded and the network error message is
                    ' shown; the repeating timer tries again on its next tick.
                    If ZendaRa.Code.NetworkManager.isConnected Then

                        'Set controls to Sync Progress
                        General.isSynchronising = True
                        ' With isSynchronising set, isSyncValid and the sync timer refuse to start
                        ' a sync during the download.
                        General.isSyncError = False

                        ' A positive byte count counts as success. Zero or less takes the retry
                        ' path, which logs and deletes the partial file.
                        bytes = DownloadFile(url, filename)
                        If bytes > 0 Then


                            ' The copy happens only when the update folder already exists;
                            ' overwrite is on, so an older package there is replaced.
                            If File.Exists(filename) Then

                                'copy to path - overwrite if required
                                Dim dir As New DirectoryInfo(path)

                                If dir.Exists Then
                                    File.Copy(filename, path & "SoldarixCAB.cab", True)
                                End If

                                'Show the Install button now
                                General.UpdateControlVisibility(Me, btnInstall, True)
                                ' Marks the package as needed by the Install button, so the
                                ' Finally block keeps it.
                                isInstallShown = True

                                'If forcing installation - then call the installation now
                                If g_Device.is_forced_install Then
                                    ' A forced install launches the updater without asking the
                                    ' user.
                                    InstallUpgrade(filename)
                                End If

                            Else
                                General.UpdateControlVisibility(Me, btnInstall, False)
                            End If

                        Else

                            'Log the failure
                            SoldarixException.DeviceLog(CStr(DateTimeHelper.LocalTime) & " - " & _
                            "Download update part failed... (retrying) - " & _
                             "Device#" & g_Device.device_id.ToString)

                            ' The status shows a retry, and the file is deleted so isInstallExists
                            ' stays False and the upgrade timer keeps being rearmed.
                            DoUpdateMessageSync("Error downloading new software... (retrying) ", General.isSynchronising, General.isSyncError)

                            If File.Exists(filename) Then
                                File.Delete(filename)
                            End If


                        End If ' bytes > 0


                    Else

                        ' No connection: the flags mark an error so the status line shows the
                        ' network message.
                        General.isSynchronising = False
                        General.isSyncError = True
                        DoUpdateMessageSync("Mobile network connection not available:", General.isSynchronising, General.isSyncError)

                    End If


                End If ' isSynchronising

            Catch ex As Exception
                'Log the error
                General.isSynchronising = False
                ' The log line includes whatever the status label showed when the error happened.
                General.isSyncError = True
                SoldarixException.DeviceLog(CStr(DateTimeHelper.LocalTime) & " - " & _
                    "Error downloading new software..." & lblSyncMsg.Text.ToString, ex)

            Finally
                ' The flag is cleared on every path so the sync timer can run again.
                General.isSynchronising = False

                Microsoft.VisualBasic.Beep()
                DoUpdateMessageSync("Last Synchronised:", General.isSynchronising, General.isSyncError)

                'Disconnect from the GPRS Network
                ZendaRa.Code.NetworkManager.DoConnectRelease()
                ' Drops the connection manager request and every RAS connection opened for the
                ' download.
                ZendaRa.Code.Helpers.Win32.RasManager.DisconnectFromAllConnection()

                ' Releases the two full-power requests taken before the download.
                ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_upt1Handle)
                ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_att1Handle)

                'The package the Install button installs stays
                If File.Exists(filename) And Not isInstallShown Then
                    ' After a failed or interrupted download the file is removed, so
                    ' isInstallExists turns False and a later tick downloads it again.
                    File.Delete(filename)
                End If

                'remove device idle timer
                DeviceUtilities.PowerPolicyNotify(ZendaRa.Code.Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, 0)
                ' Stops the idle resets so the device can sleep normally again.
                Me.DeviceIdleResetTimer.Enabled = False

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Launches the updater executable from the update folder through the shell, and logs a launch
    ''' failure with the device id. p starts as a new Process so the Close in Finally has an object
    ''' even when Start throws; Close frees only this process's handle.
    ''' </summary>
    Private Sub InstallUpgrade(ByVal location As String)

        Dim p As New Process

        Try
            Dim startInfo As New ProcessStartInfo()

            'filename
            startInfo.FileName = General.AppPath & "\..\SoldarixUpdate\SoldarixUpdate.exe"

            'Use the shell to start the new exe
            startInfo.UseShellExecute = True
            p = System.Diagnostics.Process.Start(startInfo)

        Catch ex As Exception
            'add to log
            SoldarixException.DeviceLog(CStr(DateTimeHelper.LocalTime) & " - " & _
                "Error running the process SoldarixUpdate.exe on Device#" & g_Device.device_id.ToString, ex)

        Finally
            p.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Handler for General.evtDownloading. It marshals to the UI thread, shows the running byte
    ''' count, and resets the system idle timer on each progress report so the device stays awake
    ''' while data arrives.
    ''' </summary>
    Public Sub UpdateDownloadSize(ByVal bytes As Integer)

        If Me.InvokeRequired Then
            Dim d As New UpdateDownloadSizeDelegate(AddressOf UpdateDownloadSize)
            Me.Invoke(d, New Object() {bytes})
        Else

            Me.lblSyncMsg.Text = "Downloading new software..." & FormatBytes(bytes)

            'Reset the idle Timer
            ZendaRa.Code.Helpers.Win32.CoreDLL.SystemIdleTimerReset()
            Application.DoEvents()

        End If
    End Sub

#End Region

#Region "Device Activities"

    ''' <summary>
    ''' Writes a sync-frequency log line only when force_sync_log is set. A missing or non-boolean
    ''' setting makes Boolean.Parse throw, and that exception is logged.
    ''' </summary>
    Private Sub DeviceWakeUp(ByVal secs As Integer)

        Dim syncinfo As String

        Try

            If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
                syncinfo = "WakeUp - " & GetPowerStatus() & ", Sync?: " & General.isSynchronising.ToString & ", IsConnected?: " & ZendaRa.Code.NetworkManager.isConnected
                SoldarixException.WriteSyncFrequencyFile(syncinfo)
            End If

        Catch ex As Exception
            SoldarixException.DeviceLog("Device Wakeup Exception", ex)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Gets the current system power state
    ''' </summary>
    ''' <returns>on,off,cradle,standby,backlightoff</returns>
    ''' <remarks></remarks>
    Private Function GetPowerStatus() As String
        ' Asks the OS for the current system power state name in a 260-character buffer. A zero
        ' result is success and returns the name, such as "on" or "backlightoff"; anything else
        ' returns "error", which callers treat as not "on".
        Dim sb As New System.Text.StringBuilder(260)
        ' The flags value is passed to the call but not read afterwards.
        Dim flags As ZendaRa.Code.Helpers.Win32.PowerState = CType(0, ZendaRa.Code.Helpers.Win32.PowerState)

        Dim result As Integer = ZendaRa.Code.Helpers.Win32.CoreDLL.GetSystemPowerState(sb, sb.Capacity, flags)

        If result = 0 Then
            Return sb.ToString
        Else
            Return "error"
        End If

    End Function

    ''' <summary>
    ''' Checks whether a synchronisation may run now
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isSyncValid() As Boolean

        ' Decides whether an automatic sync may start. With force_sync true, the user in Normal
        ' state and no sync running, it returns True even with the screen on. Otherwise it refuses
        ' while the power state is "on", while the user is in any state but Normal, or during a
        ' sync. For example, "backlightoff", Normal and no sync running returns True.
        Dim state As String = GetPowerStatus()
        Dim th As New TimesHandler

        If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync")) And General.AppUserState = General.ApplicationUserState.Normal And Not General.isSynchronising Then
            ' forced call to the sync function
            Return True
        End If


        If state.Equals("on") Or General.AppUserState <> General.ApplicationUserState.Normal Or General.isSynchronising Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sets the status area for three cases: error, sync in progress, and idle. isError wins over
    ''' isSync, and the error case hides the bar but leaves lblLastSync as it was.
    ''' </summary>
    Private Sub DoUpdateMessageSync(ByVal message As String, ByVal isSync As Boolean, ByVal isError As Boolean)

        If Me.InvokeRequired Then
            Dim d As New UpdateStatusDelegate(AddressOf DoUpdateMessageSync)
            Me.Invoke(d, New Object() {message, isSync, isError})
        Else

            If Not isError Then

                If isSync Then

                    'SYNC Progress
                    Me.lblSyncMsg.Text = message
                    Me.pBar.Visible = True
                    Me.lblLastSync.Visible = False
                Else

                    'SYNC Normal
                    Me.lblSyncMsg.Text = message

                    If g_Device.lastsync_date IsNot Nothing Then
                        ' Unlike the format used in Initialise, this one adds the AM/PM
                        ' designator.
                        Me.lblLastSync.Text = g_Device.lastsync_date.Value.ToString("MMM d, yyyy HH:mm tt")
                    End If
                    Me.lblLastSync.Visible = True

                    Me.pBar.Value = 1
                    Me.pBar.Visible = False

                End If

            Else
                'SYNC ERROR

                'SYNC Progress
                Me.lblSyncMsg.Text = message
                Me.pBar.Value = 1
                Me.pBar.Visible = False

            End If


        End If

    End Sub

    ''' <summary>
    ''' Written by UpdateProgressBar on the sync thread and read by UpdatePB on the UI thread.
    ''' </summary>
    Dim percent As Integer

    ''' <summary>
    ''' Handler for Utility.Progress, attached only during SyncDevice. Invoke is synchronous, so the
    ''' worker waits until UpdatePB has painted the value it just stored.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal sender As Object, ByVal e As ProgressArgs)
        percent = e.percentage
        Me.Invoke(New EventHandler(AddressOf UpdatePB), New Object() {e, EventArgs.Empty})
    End Sub

    Public Sub UpdatePB(ByVal sender As Object, ByVal e As EventArgs)
        Me.pBar.Value = percent
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Shows fingerprint-loading progress counted in prints rather than percent. Maximum is set
    ''' before Value, so for example val 200 with fp_maxcount 350 fits even when the bar last had a
    ''' maximum of 100.
    ''' </summary>
    Public Sub FingerPrintProgressBar(ByVal val As Integer, ByVal fp_maxcount As Integer)

        If Me.InvokeRequired Then
            Dim d As New UpdateFingerPrintProgressBar(AddressOf FingerPrintProgressBar)
            Me.Invoke(d, New Object() {val, fp_maxcount})
        Else
            With Me.pBar
                .Minimum = 0
                .Maximum = fp_maxcount
                .Value = val
            End With
            Me.pBar.Visible = True
            Application.DoEvents()
        End If

    End Sub

#End Region

#Region "Device Sync"

    ''' <summary>
    ''' Handles both timer ticks and manual requests. When btnSyncNow calls it, the sender is the
    ''' image button, which bypasses isSyncValid; either way, a running sync blocks a second one.
    ''' The flag is set before the work is queued, so a later tick sees it and does not queue
    ''' another worker.
    ''' </summary>
    Private Sub DeviceSyncTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceSyncTimer.Tick

        Dim automan As String = "Auto"

        If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then

            ' With logging enabled, each call is recorded as Auto or Manual according to the
            ' sender type.
            If TypeOf (sender) Is ImageButton Then
                automan = "Manual"
            End If

            SoldarixException.WriteSyncFrequencyFile(automan)
        End If


        Try


            If TypeOf (sender) Is ImageButton OrElse isSyncValid() Then

                If Not General.isSynchronising Then

                    General.isSynchronising = True
                    General.isSyncError = False

                    Microsoft.VisualBasic.Beep()
                    Microsoft.VisualBasic.Beep()

                    ' The sync runs on a thread-pool worker, and every UI update from it goes
                    ' through Invoke.
                    ThreadPool.QueueUserWorkItem(AddressOf SyncDevice)

                End If

            Else

                ' When logging is enabled, a refused automatic sync is logged with the state
                ' values that decided it.
                If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then

                    Dim logstr As String = Nothing

                    Dim th As New TimesHandler
                    Dim dtLastSync As DateTime = th.GetLastInsert(g_Location.location_id)

                    logstr = Now & "DeviceSyncTimer_Tick2 - Synchronisation Error " & vbCrLf
                    logstr = logstr & "DateTimeHelper.LocalTime=" & DateTimeHelper.LocalTime & vbCrLf
                    logstr = logstr & "isSyncValid=" & isSyncValid() & vbCrLf
                    logstr = logstr & "GetPowerStatus=" & GetPowerStatus() & vbCrLf
                    logstr = logstr & "AppUserState=" & General.AppUserState & vbCrLf
                    logstr = logstr & "isSynchronising=" & General.isSynchronising & vbCrLf
                    logstr = logstr & "NetworkManager.isConnected=" & ZendaRa.Code.NetworkManager.isConnected & vbCrLf
                    logstr = logstr & "Device Last Sync (g_Device.lastsync_date.value)=" & g_Device.lastsync_date.Value & vbCrLf
                    logstr = logstr & "Last Inserted Timesheet Date (dtLastSync)=" & dtLastSync & vbCrLf
                    logstr = logstr & "Location_id=" & g_Location.location_id.ToString & vbCrLf

                    SoldarixException.DeviceSyncLog(logstr)
                    Exit Sub
                End If

            End If


        Catch ex As Exception
            SyncError(ex)


        End Try


    End Sub

    ''' <summary>
    ''' Worker-thread body of a sync. It keeps the device running unattended, pins six devices at
    ''' full power, connects, runs Utility.SyncAll and hands off to FinishSync on the UI thread. The
    ''' Finally block undoes this on every path, including the no-network Exit Sub and exceptions.
    ''' </summary>
    Private Sub SyncDevice()

        Try

            ' Unattended mode plus a forced unattended power state keep the system running while
            ' the display may be off. The idle timer reset covers the time until
            ' DeviceIdleResetTimer takes over.
            DeviceUtilities.PowerPolicyNotify(ZendaRa.Code.Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, CShort(-1))
            ZendaRa.Code.Helpers.Win32.CoreDLL.SetSystemPowerState(Nothing, ZendaRa.Code.Helpers.Win32.PowerState.POWER_STATE_UNATTENDED, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE)
            PowerManagement.ResetSystemIdleTimer()

            If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
                SoldarixException.WriteSyncFrequencyFile("PPN_UNATTENDEDMODE TRUE - " & GetPowerStatus() & ", IsConnected?: " & ZendaRa.Code.NetworkManager.isConnected)
            End If

            ' Keeps resetting the idle timer every 20 seconds until the Finally block disables it.
            DeviceIdleResetTimer.Enabled = True

            DoUpdateMessageSync("Synchronising...", General.isSynchronising, General.isSyncError)

            Application.DoEvents()

            ' Removed again in the Finally block so handlers do not pile up across syncs.
            AddHandler Utility.Progress, AddressOf UpdateProgressBar


            ' Each named device is held at full power (D0) for the connection and the transfer.
            _upt1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("UPT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _att1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("ATT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _wwn0Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("WWN0:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _dpt0Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("DPT0:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _wam1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("WAM1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _pwr1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("PWR1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.D0, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)

            'Connect to the GPRS Web Service
            BindNetworkImmediate()

            ' Only a live connection proceeds. BindNetworkImmediate swallows its own errors, so
            ' this check is the real outcome of the connect attempt.
            If ZendaRa.Code.NetworkManager.isConnected Then

                '-------------------------------------
                'H A N D L E   S Y N C   P R O C E S S
                '-------------------------------------

                _reloadFingerprints = Utility.SyncAll()

                ' FinishSync marshals itself to the UI thread and runs synchronously, before this
                ' method's Finally block resets AppUserState.
                FinishSync()

            Else

                ' Without a connection, the diagnostic block is written when logging is on. The
                ' error state is then shown and the method leaves through the Finally block.
                If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then

                    Dim dtLastSync As DateTime
                    Dim logstr As String = Nothing

                    Dim th As New TimesHandler
                    dtLastSync = th.GetLastInsert(g_Location.location_id)

                    logstr = Now & "DeviceSyncTimer_Tick1 - Synchronisation Error " & vbCrLf
                    logstr = logstr & "DateTimeHelper.LocalTime=" & DateTimeHelper.LocalTime & vbCrLf
                    logstr = logstr & "isSyncValid=" & isSyncValid() & vbCrLf
                    logstr = logstr & "GetPowerStatus=" & GetPowerStatus() & vbCrLf
                    logstr = logstr & "AppUserState=" & General.AppUserState & vbCrLf
                    logstr = logstr & "isSynchronising=" & General.isSynchronising & vbCrLf
                    logstr = logstr & "NetworkManager.isConnected=" & ZendaRa.Code.NetworkManager.isConnected & vbCrLf
                    logstr = logstr & "Device Last Sync (g_Device.lastsync_date.value)=" & g_Device.lastsync_date.Value & vbCrLf
                    logstr = logstr & "Last Inserted Timesheet Date (dtLastSync)=" & CStr(dtLastSync) & vbCrLf
                    logstr = logstr & "Location_id=" & g_Location.location_id.ToString & vbCrLf

                    SoldarixException.DeviceSyncLog(logstr)
                End If

                General.isSynchronising = False
                General.isSyncError = True
                DoUpdateMessageSync("Mobile network connection not available:", General.isSynchronising, General.isSyncError)
                Exit Sub

            End If

        Catch ex As Exception
            ' A failed sync skips the fingerprint reload and clears the flag before SyncError
            ' reports it.
            _reloadFingerprints = False
            General.isSynchronising = False
            SyncError(ex)

        Finally

            ' Cleanup runs on every path.
            RemoveHandler Utility.Progress, AddressOf UpdateProgressBar


            'Disconnect from the GPRS Network
            If Microsoft.WindowsMobile.Status.SystemState.ConnectionsDesktopCount <= 0 Then
                ' The connection is kept while a desktop link is active, so a cradled device stays
                ' connected.
                ZendaRa.Code.NetworkManager.DoConnectRelease()
                ZendaRa.Code.Helpers.Win32.RasManager.DisconnectFromAllConnection()
            End If

            ' Each device's requirement is set back to PwrDeviceUnspecified. The fields then hold
            ' the handles from these calls, which the next six calls release.
            _upt1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("UPT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _att1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("ATT1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _wwn0Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("WWN0:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _dpt0Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("DPT0:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _wam1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("WAM1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            _pwr1Handle = ZendaRa.Code.Helpers.Win32.CoreDLL.SetPowerRequirement("PWR1:", ZendaRa.Code.Helpers.Win32.CEDEVICE_POWER_STATE.PwrDeviceUnspecified, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)

            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_upt1Handle)
            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_att1Handle)
            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_wwn0Handle)
            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_dpt0Handle)
            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_wam1Handle)
            ZendaRa.Code.Helpers.Win32.CoreDLL.ReleasePowerRequirement(_pwr1Handle)

            'remove device idle timer
            Me.DeviceIdleResetTimer.Enabled = False

            ' Ends the Sync state set by btnSyncNow, so automatic syncs pass isSyncValid again.
            General.AppUserState = General.ApplicationUserState.Normal

            If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
                SoldarixException.WriteSyncFrequencyFile("PPN_UNATTENDEDMODE FALSE- " & GetPowerStatus() & ", IsConnected?: " & ZendaRa.Code.NetworkManager.isConnected)
            End If

            ' Ends the unattended mode raised at the start of the sync.
            DeviceUtilities.PowerPolicyNotify(ZendaRa.Code.Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, CShort(0))

            ' A state other than "on" or "backlightoff" means nobody is using the device, so the
            ' system is forced to idle and can suspend again; a screen in use is left alone.
            Dim pwrStatus As String = GetPowerStatus()

            If pwrStatus <> "on" And pwrStatus <> "backlightoff" Then
                ZendaRa.Code.Helpers.Win32.CoreDLL.SetSystemPowerState(Nothing, ZendaRa.Code.Helpers.Win32.PowerState.POWER_STATE_IDLE, ZendaRa.Code.Helpers.Win32.DevicePowerFlags.POWER_FORCE)
            End If

        End Try


    End Sub

    'Used to close off the sync process
    Private Sub FinishSync()

        ' Runs on the UI thread through Invoke. Fingerprints are reloaded when SyncAll returned
        ' True and either the screen is not "on" or the sync came from the button. For example,
        ' "backlightoff" with reload True loads; "on" in Sync state loads; "on" after a forced
        ' automatic sync in Normal state does not.
        Try

            If Me.InvokeRequired Then
                Dim d As New UpdateFinishSync(AddressOf FinishSync)
                Me.Invoke(d, New Object() {})
            Else
                DeviceManager.GetDeviceDetails()
                General.isSynchronising = False
                General.isSyncError = False

                Dim pwrStatus As String = GetPowerStatus()

                'Load fingerprints in the background
                If (Not pwrStatus.Equals("on") And _reloadFingerprints) Or (General.AppUserState = General.ApplicationUserState.Sync And _reloadFingerprints) Then

                    ' The progress handler is attached only for this load. The bar shows counts
                    ' instead of percent, and btnSign stays disabled until the load returns, so
                    ' sign-in waits for the full fingerprint set.
                    AddHandler General.evtFingerPrintStatus, AddressOf FingerPrintProgressBar

                    DoUpdateMessageSync("Loading Fingerprints...", General.isSynchronising, General.isSyncError)
                    Me.lblLastSync.Visible = False
                    Me.pBar.Value = 10
                    Me.pBar.Visible = True

                    Me.pBar.ShowValueText = True
                    Me.pBar.ShowPercentValueText = False

                    btnSign.Enabled = False

                    Application.DoEvents()

                    General.LoadFingerPrints()

                    btnSign.Enabled = True

                    'Reset back to Normal
                    Me.lblLastSync.Visible = True
                    Me.pBar.ShowValueText = False
                    Me.pBar.ShowPercentValueText = True
                    Me.pBar.Visible = False
                    Me.pBar.Maximum = 100
                    Me.pBar.Value = 1

                    RemoveHandler General.evtFingerPrintStatus, AddressOf FingerPrintProgressBar

                End If

                ' A beep and the status text mark the end of a successful sync.
                Microsoft.VisualBasic.Beep()
                DoUpdateMessageSync("Last Synchronised:", General.isSynchronising, General.isSyncError)

                'Get the Location and set it
                DeviceManager.setDeviceLocation()
                ' setDeviceLocation may change g_Location during a sync, so the label is
                ' refreshed.
                BindLocation()

                'Get Details of the device
                DeviceManager.GetDeviceDetails()


                'Show the Install button now
                If (g_Device.is_update_available And Not isInstallExists()) Or g_Device.is_forced_install Then
                    ' Rearms the upgrade timer to try every 30 minutes from software_check_date
                    ' when an update is pending with no package yet, or when an install is forced.
                    ' A pending update whose package already exists is left to the Install button.
                    DeviceUpgradeTimer.Enabled = False

                    DeviceUpgradeTimer.FirstEventTime = g_Device.software_check_date
                    DeviceUpgradeTimer.Interval = TimeSpan.FromMinutes(30)
                    DeviceUpgradeTimer.OneShot = False
                    DeviceUpgradeTimer.Enabled = True
                End If

            End If

        Catch ex As Exception
            SyncError(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, marks the error and shows a retry message. It writes a diagnostic
    ''' when force_sync_log converts to True through CBool, then rearms the upgrade timer with a
    ''' one-hour interval under the same condition FinishSync uses.
    ''' </summary>
    Private Sub SyncError(ByVal ex As Exception)

        Dim dtLastSync As DateTime
        Dim logstr As String

        Try

            If Me.InvokeRequired Then
                Dim d As New UpdateSyncError(AddressOf SyncError)
                Me.Invoke(d, New Object() {ex})
            Else
                General.isSynchronising = False
                General.isSyncError = True
                DoUpdateMessageSync("Sync unavailable: (retrying)", General.isSynchronising, General.isSyncError)

                If CBool(ConfigurationManager.AppSettings.Item("force_sync_log")) Then

                    logstr = Nothing

                    Dim th As New TimesHandler
                    dtLastSync = th.GetLastInsert(g_Location.location_id)

                    logstr = System.DateTime.Now & "SyncError - " & "Synchronisation Error Exception. " & vbCrLf
                    logstr = logstr & "DateTimeHelper.LocalTime=" & DateTimeHelper.LocalTime & vbCrLf
                    logstr = logstr & "isSyncValid=" & isSyncValid() & vbCrLf
                    logstr = logstr & "GetPowerStatus=" & GetPowerStatus() & vbCrLf
                    logstr = logstr & "AppUserState=" & General.AppUserState & vbCrLf
                    logstr = logstr & "isSynchronising=" & General.isSynchronising & vbCrLf
                    logstr = logstr & "NetworkManager.isConnected=" & ZendaRa.Code.NetworkManager.isConnected & vbCrLf
                    logstr = logstr & "Device Last Sync (g_Device.lastsync_date.value)=" & g_Device.lastsync_date.Value & vbCrLf
                    logstr = logstr & "Last Inserted Timesheet Date (dtLastSync)=" & CStr(dtLastSync) & vbCrLf
                    logstr = logstr & "Location_id=" & g_Location.location_id.ToString & vbCrLf

                    SoldarixException.DeviceSyncLog(logstr, ex)
                End If


                'Show the Install button now
                If (g_Device.is_update_available And Not isInstallExists()) Or g_Device.is_forced_install Then
                    Me.DeviceUpgradeTimer.Enabled = False
                    Me.DeviceUpgradeTimer.FirstEventTime = g_Device.software_check_date
                    Me.DeviceUpgradeTimer.Interval = TimeSpan.FromHours(1)
                    Me.DeviceUpgradeTimer.OneShot = False
                    Me.DeviceUpgradeTimer.Enabled = True
                End If

            End If

        Catch e As Exception
            SoldarixException.DeviceLog("Device Wakeup Exception", ex)
        End Try


    End Sub

#End Region

#Region "Sync NetworkManager"

    ''' <summary>
    ''' Used at start-up. A failed background connect becomes an exception carrying the original
    ''' message, which Initialise wraps again.
    ''' </summary>
    Private Sub BindNetworkBackground()

        If Not ZendaRa.Code.NetworkManager.isConnected Then
            Try
                ZendaRa.Code.NetworkManager.DoConnectBackground(ConfigurationManager.AppSettings.Item("WebServiceURL"))
            Catch ex As Exception
                Throw New Exception("Connection returns error: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Synchronous connect used by sync and upgrade before they check NetworkManager.isConnected.
    ''' The health-check result is only logged and any exception is swallowed, so callers learn the
    ''' outcome from isConnected alone.
    ''' </summary>
    Private Sub BindNetworkImmediate()
        If Not ZendaRa.Code.NetworkManager.isConnected Then
            Try
                Dim syncinfo As String

                If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
                    syncinfo = "Before Connect - " & GetPowerStatus()
                    SoldarixException.WriteSyncFrequencyFile(syncinfo)
                End If

                Cursor.Current = Cursors.WaitCursor

                Dim healthCheck As Boolean = ZendaRa.Code.NetworkManager.DoConnectImmediate(ConfigurationManager.AppSettings.Item("WebServiceURL"))

                If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
                    syncinfo = "After Connect - " & GetPowerStatus() & ", connstate = " & healthCheck.ToString
                    SoldarixException.WriteSyncFrequencyFile(syncinfo)

                End If


            Catch ex As Exception
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ConnectionsCount_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs)

        Dim status As ZendaRa.Code.Helpers.Win32.ConnectionManager.ConnMgrStatus = ZendaRa.Code.Helpers.Win32.ConnectionManager.ConnMgrStatus.ConnMgrConnectionStatusNotConnected

        Dim result As Integer = ZendaRa.Code.Helpers.Win32.ConnectionManager.ConnMgrConnectionStatus(ZendaRa.Code.NetworkManager._connectionHandle, status)

    End Sub

#End Region

#Region "GPS"

    ''' <summary>
    ''' Every 20 seconds while a sync or download runs, this resets the system idle timer so the
    ''' device does not suspend mid-transfer.
    ''' </summary>
    Private Sub DeviceIdleResetTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceIdleResetTimer.Tick

        PowerManagement.ResetSystemIdleTimer()

        If Boolean.Parse(ConfigurationManager.AppSettings.Item("force_sync_log")) Then
            SoldarixException.WriteSyncFrequencyFile("SystemIdleTimerReset - " & GetPowerStatus() & ", Sync?: " & General.isSynchronising.ToString & ", IsConnected?: " & ZendaRa.Code.NetworkManager.isConnected)
        End If

    End Sub

    ''' <summary>
    ''' Shared handler for location and GPS state changes, marshalled to the UI thread. A latitude
    ''' of exactly 0 is treated as no fix and leaves the previous text. Coordinates show up to six
    ''' decimals, e.g. 12.3456789 as 12.345679, and the satellite count is appended only when above
    ''' zero. Errors are ignored.
    ''' </summary>
    Private Sub gps_Changed()

        Try

            If Me.InvokeRequired Then
                Dim d As New BindGPSChanged(AddressOf gps_Changed)
                Me.Invoke(d, New Object() {})
            Else
                If GPSManager.GetLatitude <> 0 Then
                    Me.lblGPSState.Text = "Lat: " & GPSManager.GetLatitude.ToString("0.######") & ", " & "Lon: " & GPSManager.GetLongitude.ToString("0.######")
                End If

                If GPSManager.SatellitesInViewCount > 0 Then
                    Me.lblGPSDeviceState.Text = "GPS: " & GPSManager.DeviceState & "(" & GPSManager.SatellitesInViewCount.ToString & ")"
                Else
                    Me.lblGPSDeviceState.Text = "GPS: " & GPSManager.DeviceState
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Power and Battery Update"


    'Checks to see if the battery state is low
    Private Sub PowerBatteryStrength_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs)
        ' Both power notifications funnel into UpdateBattery, which marshals itself to the UI
        ' thread.
        UpdateBattery()
    End Sub

    'Checks to see if the battery state is low
    Private Sub PowerBatteryState_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs)
        UpdateBattery()
    End Sub


    'Checks to see if the battery state is low
    Private Sub batteryMon_PrimaryBatteryLifeNotification(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles batteryMon.PrimaryBatteryLifeNotification
        ' The next UpdateBattery call replaces this text.
        Me.lblBatteryState.Text = "Recharge"
    End Sub

    'Checks to see if the date has changed (from 11:59:59 to 00:00:00)
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles _statetime.Changed

        'Reset the phone at midnight ... this prevents the odd refresh issue that seems to occur
        If DateTimeHelper.LocalTime.TimeOfDay.Hours = 23 _
          And DateTimeHelper.LocalTime.TimeOfDay.Minutes = 59 Then
            ' Any time notification during the 23:59 minute soft-resets the device; a change at
            ' 23:59:40 resets it, while one at 00:00:05 does not.
            DeviceUtilities.ForceSoftReset()
        End If

        'Update the screen to show the updated date
        UpdateDateTime()

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread through a relaxed EventHandler delegate, then shows month, day and
    ''' 24-hour time.
    ''' </summary>
    Private Sub UpdateDateTime()

        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf UpdateDateTime), New Object() {})
        Else
            Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        End If

    End Sub

    ''' <summary>
    ''' Refreshes battery data, copies the percent and power line status into General, then picks
    ''' the label and image. On the charger the label reads Charging and the image is unchanged. On
    ''' battery, with a warning level of 20, 15% shows the low image, logs and plays the error
    ''' sound; 45% shows medium and 80% high. Above 100 nothing matches and the image stays.
    ''' </summary>
    Private Sub UpdateBattery()

        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf UpdateBattery), New Object() {})
        Else

            Me.batteryLife.UpdateBatteryLife()

            If Me.batteryLife IsNot Nothing Then
                General.DeviceBatteryLifePercent = Me.batteryLife.PowerStatus.BatteryLifePercent
                General.DevicePowerLineStatus = Me.batteryLife.PowerStatus.PowerLineStatus
            End If

            Dim info As String = String.Format("{0:#00}%", General.DeviceBatteryLifePercent.ToString)

            Select Case General.DevicePowerLineStatus
                Case PowerLineStatus.Online
                    'Device is on powerline
                    Me.lblBatteryState.Text = "Charging"

                Case PowerLineStatus.Offline, PowerLineStatus.BackupPower, PowerLineStatus.Unknown

                    Me.lblBatteryState.Text = Nothing

                    ' Cases are tested top to bottom. With a warning level above 50, for example
                    ' 60, a reading of 55% still counts as low because that case is tested first.
                    Select Case General.DeviceBatteryLifePercent
                        Case Is <= AppConfig.battery_warning_level
                            'Device on battery and at or below the warning level so show the indicator
                            Me.imgBatteryLevel.Image = New Bitmap(General.AppPath & "/Library/Images/batterylow.gif")

                            Me.lblBatteryState.Text = "Battery Low"
                            SoldarixException.DeviceLog("Battery Low - " & General.DeviceBatteryLifePercent.ToString, New Exception("Battery Low"))

                            Try

                                If General.DevicePowerLineStatus <> OpenNETCF.Windows.Forms.PowerLineStatus.Online Then

                                    Dim s1 As New ZendaRa.Code.Helpers.Sound.Sound(General.AppSoundError)
                                    s1.Play()

                                End If

                            Catch ex As Exception
                                ' A sound playback failure is rethrown to whichever event or
                                ' caller triggered the update.
                                Throw New SoldarixException("Problem playing error sound file", ex)
                            End Try


                        Case Is <= 50
                            'Device on battery and no more than 50% indicate medium charge
                            Me.imgBatteryLevel.Image = New Bitmap(General.AppPath & "/Library/Images/batterymedium.gif")

                        Case Is <= 100
                            Me.imgBatteryLevel.Image = New Bitmap(General.AppPath & "/Library/Images/batteryhigh.gif")

                    End Select

                Case Else
                    Me.lblBatteryState.Text = Nothing
            End Select

        End If

    End Sub

#End Region

#End Region

#Region "USER - Page Memory Events"

    ''' <summary>
    ''' Configuration is reached only through the PIN form.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click

        'Password Screen
        frmPIN.Show()

    End Sub


    ''' <summary>
    ''' A key press refreshes the clock and battery and forces the display power on; a tap does the
    ''' same in frmHome_MouseDown.
    ''' </summary>
    Private Sub frmHome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        UpdateDateTime()
        UpdateBattery()

        ZendaRa.DeviceUtilities.ForcePowerOn()

    End Sub

    Private Sub frmHome_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        UpdateDateTime()
        UpdateBattery()

        ZendaRa.DeviceUtilities.ForcePowerOn()

    End Sub

    ''' <summary>
    ''' Resets AppUserState before opening the sign-in form.
    ''' </summary>
    Private Sub btnSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSign.Click

        Beep()

        General.AppUserState = General.ApplicationUserState.Normal
        frmStart.Show()
    End Sub

    Private Sub frmHome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        Me.Focus()

        ZendaRa.DeviceUtilities.ForcePowerOn()

    End Sub

    ''' <summary>
    ''' Installs the downloaded package after the user confirms. If the file is gone, a message
    ''' explains it and the button is hidden.
    ''' </summary>
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click

        Dim filename As String = General.AppUpgradePath & "SoldarixCAB.cab"

        If File.Exists(filename) Then

            Me.WindowState = FormWindowState.Maximized
            Application.DoEvents()
            Dim result = MessageBox.Show("A new version is avalaible to install. Would you like to Install Now?", "New Version", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

            If result = DialogResult.OK Then
                InstallUpgrade(filename)
            Else
                Exit Sub
            End If

        Else

            MessageBox.Show("Sorry the update has not downloaded or has been deleted. The device will re-connect and try again later.", "Version Not Found", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            btnInstall.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' The Sync state marks a user request: FinishSync then reloads fingerprints even with the
    ''' screen on. Passing the button as sender selects the manual path. If a sync is already
    ''' running nothing is queued, and the state stays Sync until that sync's Finally block or the
    ''' next activation resets it.
    ''' </summary>
    Private Sub btnSyncNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyncNow.Click

        General.AppUserState = General.ApplicationUserState.Sync
        DeviceSyncTimer_Tick(sender, e)

    End Sub

    ''' <summary>
    ''' Reloads fingerprints on demand on the UI thread, with the same display steps as FinishSync;
    ''' DoEvents lets the status paint before the load blocks.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        AddHandler General.evtFingerPrintStatus, AddressOf FingerPrintProgressBar

        DoUpdateMessageSync("Loading Fingerprints. Please wait...", General.isSynchronising, General.isSyncError)
        Me.lblLastSync.Visible = False
        Me.pBar.Value = 10
        Me.pBar.Visible = True

        Me.pBar.ShowValueText = True
        Me.pBar.ShowPercentValueText = False

        btnSign.Enabled = False

        Application.DoEvents()

        General.LoadFingerPrints()

        btnSign.Enabled = True

        'Reset back to Normal
        Me.lblLastSync.Visible = True
        Me.pBar.ShowValueText = False
        Me.pBar.ShowPercentValueText = True
        Me.pBar.Visible = False
        Me.pBar.Maximum = 100
        Me.pBar.Value = 1

        RemoveHandler General.evtFingerPrintStatus, AddressOf FingerPrintProgressBar

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the fingerprint engine's in-memory user store on the calling thread. Rows are
    ''' grouped by consecutive user_guid, so GetAllFingerPrints must return a user's rows together.
    ''' Rows A1, A2, B1 build user A from two templates, register A when B1 arrives, then register B
    ''' after the loop; a user whose rows are split is registered more than once.
    ''' </summary>
    Private Sub LoadFingerPrintsAsync()
        'RE-CREATE THE IDKIT DATA STORE
        Dim dhFP As New ClientHandler
        Dim userguid As String = Nothing
        Dim u As User = Nothing

        Try

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            'make sure you are not connected to a database if loading previously
            _idkit.Connect("Type=Memory")
            ' Connecting to a memory store and clearing it drops users loaded earlier, and
            ' fingerprint images are not kept.
            _idkit.ClearDatabase()
            _idkit.StoreImages = False

            Dim lstfps As List(Of tblFingerPrints) = dhFP.GetAllFingerPrints
            For Each fp As tblFingerPrints In lstfps
                ' VB string comparison treats Nothing as empty, so the first row differs. Because
                ' userguid is still Nothing, no user is registered yet.
                If userguid <> fp.user_guid.ToString Then
                    'register the person when changing person and at the end of the loop?
                    If userguid <> fp.user_guid.ToString And userguid <> Nothing Then
                        _idkit.RegisterUser(u)
                    End If
                    'Recreate the User and set the guid
                    u = New Innovatrics.IEngine.User
                    userguid = fp.user_guid.ToString

                    'create custom data to set the fingerprint and user guids
                    Dim c As System.Xml.XmlDocument = New System.Xml.XmlDocument
                    With c
                        ' Each user carries an XML user element holding the guid of the first
                        ' fingerprint row and the user guid, saved as bytes in CustomData.
                        .AppendChild(c.CreateElement("user"))

                        With c.DocumentElement
                            .SetAttribute("fingerprint_guid", fp.fingerprint_guid.ToString)
                            .SetAttribute("user_guid", userguid)
                        End With

                        Dim m As MemoryStream = New MemoryStream
                        c.Save(m)
                        u.CustomData = m.ToArray
                    End With

                    'add template
                    u.ImportTemplate(fp.fingerprint_template, Innovatrics.IEngine.TemplateFormat.ISO)
                ElseIf Not u Is Nothing Then
                    ' Later rows for the same user add their ISO templates to the same User
                    ' object.
                    u.ImportTemplate(fp.fingerprint_template, Innovatrics.IEngine.TemplateFormat.ISO)
                End If

            Next

            'register the last user
            If userguid <> Nothing Then _idkit.RegisterUser(u)

        Catch ex As Exception
            ' Any failure is wrapped with a fingerprint-loading message, and the cursor is reset
            ' in Finally.
            Throw New SoldarixException("Error loading the fingerprints", ex)

        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub


End Class
