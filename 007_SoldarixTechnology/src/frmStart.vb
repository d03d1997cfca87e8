' Runs the fingerprint start screen on a Windows Mobile device: it powers the sensor on load,
' picks one of two capture paths by sensor version, and sends an identified person on to the next
' form. For version 5 and above, a reader object is opened once, and the shared IsOpened and
' IsReading flags on ScanningManager stop repeat opens. Its callback runs ReceivedFingerprint,
' which reads the captured image file and calls SearchFingerPrints when the quality is high
' enough. For lower versions, a shared background worker runs ScanFinger in a loop, and a result
' of 0 calls SearchFingerPrints. Activation registers callbacks or restarts the worker, Deactivate
' unregisters them, and the Back image stops the older loop.
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.SqlServerCe
Imports System.Web.Services
Imports System.IO
Imports System.Xml
Imports System.Configuration
Imports OpenNETCF.ComponentModel
Imports OpenNETCF.Windows.Forms
Imports OpenNETCF.WindowsCE
Imports ZendaRa.Code.Helpers.Win32.Upek
Imports ZendaRa.DeviceChangeNotifications
Imports Microsoft.WindowsMobile.Status
Imports Innovatrics.IEngine
Imports Soldarix.Technology.Code
Imports Soldarix.DataEntities

Partial Public Class frmStart

    ''' <summary>
    ''' Watches the system local time, so its Changed event drives Time_Changed and the clock label
    ''' updates without a timer of its own.
    ''' </summary>
    Private WithEvents _statetime As New Microsoft.WindowsMobile.Status.SystemState(Microsoft.WindowsMobile.Status.SystemProperty.LocalTime)

    Public DeviceSyncTimer As New LargeIntervalTimer()

    ''' <summary>
    ''' Created in Page_Load and kept in a field, so the notification object stays reachable and
    ''' keeps raising SerialPortAttached while the form exists.
    ''' </summary>
    Private dcn As DeviceChangeNotification = Nothing

    Private Delegate Sub OnSerialPortAttachedDelegate(ByVal PortName As String)
    ''' <summary>
    ''' These delegates let DisplayFingerPrintImage and SearchFingerPrints call themselves again
    ''' through Invoke when a sensor callback or worker reaches them off the UI thread.
    ''' </summary>
    Private Delegate Sub SetFingerPrintCallback(ByVal bmp As Bitmap)
    Private Delegate Sub SearchFingerPrintsDelegate()

    ' The sensor keeps only the callbacks' function pointers; these fields keep their delegates alive.
    Private _fingerAvailable As DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler = AddressOf ReceivedFingerprint
    ''' <summary>
    ''' Both fields bind to the parameterless ReceivedFingerprint, so either sensor event leads to
    ''' the same read of the image file.
    ''' </summary>
    Private _fingerAvailableMemory As DorsaVel.ClsUpek.OnFingerPrintAvailableMemoryEventHandler = AddressOf ReceivedFingerprint

    Private Sub frmStart_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Select Case takes the first matching Case, so version 5 closes the reader object and
            ' only versions below 5 stop the background worker.
            Select Case ScanningManager.UPEKSensorVersion
                Case Is >= 5
                    Dim err As DorsaVel.RCPC = ScanningManager.UpekReader.CloseReader()
                Case Is <= 5
                    DisposeSensor()
            End Select
        Catch ex As Exception
            ' The original exception is kept as the inner exception of the wrapper.
            Throw New SoldarixException("Error disposing of the EPEK sensor on frmStart_Closing", ex)
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing logo file throws here, and the outer Catch wraps it, so the rest of the
            ' load is skipped.
            imgLogo.Image = New Bitmap(Utilities.General.AppLogoPathLrg)

            ' Every force_sync_log check parses the setting again; Boolean.Parse accepts only True
            ' or False, so a missing or malformed key throws and is wrapped by the outer Catch.
            If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                SoldarixException.WriteSyncFrequencyFile("Page_Load - Initialiasing ScanningManager.powerUPEKSensor()")
            End If

            ' Reply is only logged, so the load goes on whether or not power-up reported success.
            Dim Reply As Boolean = ScanningManager.powerUPEKSensor()
            If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                SoldarixException.WriteSyncFrequencyFile("Page_Load - ScanningManager.powerUPEKSensor() = " & Reply.ToString())
            End If

            ' OnSerialPortAttached uses this to reopen the reader when its port is attached again.
            dcn = New DeviceChangeNotification()
            AddHandler dcn.SerialPortAttached, AddressOf OnSerialPortAttached

            ' The version is kept on the shared ScanningManager so that Closing, Activated,
            ' Deactivate, SearchFingerPrints and the Back click all take the same branch; CInt
            ' throws if the value is not numeric.
            ScanningManager.UPEKSensorVersion = CInt(ScanningManager.GetUPEKSensorVersion())
            If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                SoldarixException.WriteSyncFrequencyFile("Page_Load - ScanningManager.UPEKSensorVersion = " & ScanningManager.UPEKSensorVersion.ToString)
            End If

            Select Case ScanningManager.UPEKSensorVersion
                Case Is >= 5

                    Try
                        If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                            SoldarixException.WriteSyncFrequencyFile("Page_Load - ScanningManager.UpekReader.RegisterFingerPrintAvailableEvent")
                        End If
                        ' The reader writes each captured image to this path, and
                        ' ReceivedFingerprint reads it back through the same property.
                        ScanningManager.UpekReader.FileName = Utilities.General.AppPath & "/Library/Images/FingerPrint.bmp"
                        ' ReceivedFingerprint searches only when the computed quality is strictly
                        ' greater than this, so a score of 50 is rejected and 51 is accepted.
                        ScanningManager.Quality = 50

                        Dim err As DorsaVel.RCPC
                        ' IsOpened is shared state, so a reader already opened is not opened
                        ' again.
                        If ScanningManager.IsOpened = False Then
                            If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                                SoldarixException.WriteSyncFrequencyFile("Page_Load - Trying to ScanningManager.UpekReader.OpenReader()")
                            End If
                            err = ScanningManager.UpekReader.OpenReader()
                            If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                                SoldarixException.WriteSyncFrequencyFile("Page_Load - ScanningManager.UpekReader.OpenReader() = " & err.ToString())
                            End If
                            ' A failed open is followed by CloseReader and IsOpened stays False,
                            ' so frmStart_Activated tries to open again.
                            If err = DorsaVel.RCPC.MM_OK Then
                                ScanningManager.IsOpened = True
                            Else
                                ScanningManager.IsOpened = False
                                If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                                    SoldarixException.WriteSyncFrequencyFile("Page_Load - Trying to ScanningManager.UpekReader.CloseReader()")
                                End If
                                err = ScanningManager.UpekReader.CloseReader()
                                If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                                    SoldarixException.WriteSyncFrequencyFile("Page_Load - ScanningManager.UpekReader.CloseReader() = " & err.ToString())
                                End If
                            End If
                        End If

                        If err <> DorsaVel.RCPC.MM_OK Then
                            MessageBox.Show("Error in reading from the sensor. Please try again or re-boot.", "Fingerprint Sensor", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
                        End If
                    Catch ex As Exception
                        ' Sensor errors are wrapped here and then wrapped again by the outer
                        ' Catch.
                        Throw New SoldarixException("Error starting UPEK Sensor", ex)
                    End Try

                Case Is <= 5
                    If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                        SoldarixException.WriteSyncFrequencyFile("Page_Load - InitSensor Old Sensor")
                    End If

                    ' InitSensor attaches the worker handlers and starts the first scan.
                    InitSensor()
            End Select
        Catch ex As Exception
            Throw New SoldarixException("Error initialising UPEK Sensor on page load (frmStart)", ex)
        End Try
    End Sub

    Private Sub frmStart_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Try
            ' Activated runs every time this form comes back to the front, since the other forms
            ' hide it and show it again, so location, clock and capture are refreshed each time.
            lblLocation.Text = g_Location.location_name
            UpdateDateTime()

            ' The log text builds up through the whole activation and is written once, only when
            ' force_sync_log is true.
            Dim s As String
            s = DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.UPEKSensorVersion = " & ScanningManager.UPEKSensorVersion.ToString() & vbNewLine
            Select Case ScanningManager.UPEKSensorVersion
                Case Is >= 5
                    ' Clearing the old image and pumping messages lets the blank box paint before
                    ' the sensor calls that follow.
                    pbFingerPrint.Image = Nothing
                    Application.DoEvents()

                    s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.UpekReader.RegisterFingerPrintAvailableEvent" & vbNewLine
                    ' Callbacks are registered on every activation and removed in
                    ' frmStart_Deactivate, so captures reach this form only while it is active.
                    ScanningManager.UpekReader.RegisterFingerPrintAvailableEvent(_fingerAvailable)

                    ScanningManager.UpekReader.RegisterFingerPrintAvailableMemoryEvent(_fingerAvailableMemory)

                    s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.IsOpened = " & ScanningManager.IsOpened.ToString() & vbNewLine
                    If ScanningManager.IsOpened = False Then
                        s = s & DateTimeHelper.LocalTime & " - Page_Activated - Trying to ScanningManager.UpekReader.OpenReader()" & vbNewLine
                        Dim err As DorsaVel.RCPC = ScanningManager.UpekReader.OpenReader()
                        s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.UpekReader.OpenReader() = " & err.ToString() & vbNewLine
                        If err = DorsaVel.RCPC.MM_OK Then
                            ScanningManager.IsOpened = True
                        Else
                            ScanningManager.IsOpened = False
                            s = s & DateTimeHelper.LocalTime & " - Page_Activated - Trying to ScanningManager.UpekReader.CloseReader()" & vbNewLine
                            err = ScanningManager.UpekReader.CloseReader()
                            s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.UpekReader.CloseReader() = " & err.ToString() & vbNewLine
                        End If
                    End If

                    ' Reading starts only on an open reader, and the shared IsReading flag stops a
                    ' second StartReading on a later activation.
                    If ScanningManager.IsOpened Then
                        s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.IsReading = " & ScanningManager.IsReading.ToString() & vbNewLine
                        If ScanningManager.IsReading = False Then
                            s = s & DateTimeHelper.LocalTime & " - Page_Activated - Trying to ScanningManager.UpekReader.StartReading(True)" & vbNewLine
                            Dim err As DorsaVel.RCPC = ScanningManager.UpekReader.StartReading(True)
                            s = s & DateTimeHelper.LocalTime & " - Page_Activated - ScanningManager.UpekReader.StartReading = " & err.ToString() & vbNewLine
                            If err = DorsaVel.RCPC.MM_OK Then
                                ScanningManager.IsReading = True
                            Else
                                ' IsReading stays False after a failure, so the next activation
                                ' tries StartReading again.
                                ScanningManager.IsReading = False
                                MessageBox.Show("Error opening reading from the sensor. Please try again or re-boot.", "Fingerprint Sensor", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
                            End If
                        End If
                    End If

                    If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                        SoldarixException.WriteSyncFrequencyFile(s)
                    End If

                Case Is <= 5
                    pbFingerPrint.Image = Nothing
                    Application.DoEvents()

                    ' The Back click sets isShutDown; resetting it here lets the worker start
                    ' below and lets RunWorkerCompleted re-arm it instead of cancelling.
                    ScanningManager.isShutDown = False

                    If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                        s = s & DateTimeHelper.LocalTime & " - Page_Activated - _bwsensor.RunWorkerAsync(), _bwsensor.IsBusy = " & Utilities.General._bwsensor.IsBusy.ToString() & ", ScanningManager.isShutDown = " & ScanningManager.isShutDown.ToString() & vbNewLine
                        SoldarixException.WriteSyncFrequencyFile(s)
                    End If

                    ' The IsBusy check keeps the shared worker from being started while a scan is
                    ' still running.
                    If Utilities.General._bwsensor.IsBusy = False And ScanningManager.isShutDown = False Then Utilities.General._bwsensor.RunWorkerAsync()
            End Select

        Catch ex As Exception
            Throw New SoldarixException("Error initialisng the fingerprint capture on frmStart_Activated", ex)
        End Try
    End Sub

    Private Sub frmStart_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        Try
            Select Case ScanningManager.UPEKSensorVersion
                Case Is >= 5
                    If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                        SoldarixException.WriteSyncFrequencyFile("Page_Deactivate -  ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent() ")
                    End If
                    ' Unregistering means a finger placed while another form is in front does not
                    ' call back into this form.
                    ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()

                    If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then
                        SoldarixException.WriteSyncFrequencyFile("Page_Deactivate -  ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent() ")
                    End If
                    ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()

                ' Older sensors need nothing here; their worker keeps looping until the Back click
                ' sets isShutDown or the form closes.
                Case Is <= 5
            End Select
        Catch ex As Exception
            Throw New SoldarixException("Error unregistering the UPEK events on frmStart_Deactivate", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each serial port the notification reports, but only TCU1: is handled, and only when
    ''' the reader was already marked open; only the file-based event is registered again.
    ''' </summary>
    Private Sub OnSerialPortAttached(ByVal PortName As String)
        If PortName = "TCU1:" Then
            If ScanningManager.IsOpened = True Then
                Dim err As DorsaVel.RCPC = ScanningManager.UpekReader.OpenReader()
                If err = DorsaVel.RCPC.MM_OK Then
                    ScanningManager.UpekReader.RegisterFingerPrintAvailableEvent(_fingerAvailable)
                End If
            End If
        End If
    End Sub

    Public Sub DisplayFingerPrintImage(ByVal bmp As Bitmap)
        ' Sensor callbacks arrive off the UI thread; Invoke blocks until the UI thread has set the
        ' image.
        If Me.InvokeRequired Then
            Dim d As New SetFingerPrintCallback(AddressOf DisplayFingerPrintImage)
            Me.Invoke(d, New Object() {bmp})
        Else
            Try
                ' Any exception from assigning the image is discarded, so a display failure does
                ' not stop the caller's quality check and search.
                pbFingerPrint.Image = bmp
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub ReceivedFingerprint()
        ' Reads back the file the reader wrote to the path set in Page_Load.
        Dim sPath As String = ScanningManager.UpekReader.FileName
        Dim bmp As Bitmap = New Bitmap(sPath)

        'Display the image & calculate the quality of image
        DisplayFingerPrintImage(bmp)
        ' The score is kept on the shared ScanningManager and compared with Quality below.
        ScanningManager.FingerQuality = ScanningManager.calculateQuality(bmp)

        'If the quality of the image is better than min. quality for enrolment proceed
        ScanningManager.FingerPrintBMP = bmp
        ' FingerPrintBMP is set before this check because the version 5 branch of
        ' SearchFingerPrints takes its image from there; a low score simply waits for the next
        ' touch.
        If ScanningManager.FingerQuality > ScanningManager.Quality Then
            'Try to add or find the fingerprint
            SearchFingerPrints()
        End If
    End Sub

    Public Sub SearchFingerPrints()
        ' Reached from a sensor callback thread or from worker completion; Invoke runs the method
        ' again on the UI thread with no arguments.
        If InvokeRequired Then
            Dim del As New SearchFingerPrintsDelegate(AddressOf SearchFingerPrints)
            Me.Invoke(del, New Object() {})
        Else
            Try
                Dim s As String = "Sub SearchFingerPrints" & vbNewLine
                Dim client_handler As ClientHandler = New ClientHandler()
                ' The label, wait cursor and DoEvents let the busy state paint before the blocking
                ' match call.
                lblMessage.Text = "Scanning..."
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()
                Application.DoEvents()
                Beep()

                'convert raw image to BMP
                Dim myb As Bitmap = Nothing
                Select Case ScanningManager.UPEKSensorVersion
                    Case Is >= 5
                        'This is the verson for the FX - the upekreader obj uses mmStorm to create an image on it's OnFingerPrintAvailable event then writes it to a file
                        myb = ScanningManager.FingerPrintBMP
                    Case Is <= 5
                        ' Older sensors leave raw data in ScanningManager.FingerPrint, which is
                        ' turned into a bitmap using the chip's XMAX by YMAX size and shown here,
                        ' since no callback displayed it.
                        myb = Utilities.General._idkit.ConvertRaw2Bmp(ScanningManager.FingerPrint, UpekTouchChip.XMAX, UpekTouchChip.YMAX)
                        DisplayFingerPrintImage(myb)
                        Application.DoEvents()
                End Select

                'Try finding the fingerPrints in the database
                s = s & "Sub SearchFingerPrints - _idkit.Find(probe)" & vbNewLine
                ' The probe is searched against the enrolled prints, and Best.Valid decides
                ' whether the top result counts as a match.
                Dim probe As Fingerprint = New Fingerprint(myb)
                Dim matches As SearchResult = Utilities.General._idkit.Find(probe)
                If matches.Best.Valid Then
                    s = s & "Sub SearchFingerPrints - matches.Best.Valid = " & matches.Best.Valid.ToString() & vbNewLine
                    lblMessage.Text = "Fingerprint Identified (" & probe.Quality.ToString & "%)"
                    Application.DoEvents()

                    ' The matched record's CustomData holds an XML document whose root element
                    ' carries the user_guid and fingerprint_guid attributes.
                    Dim found As User = Utilities.General._idkit.GetUser(matches.Best.Id)
                    Dim user_guid_s As String = Nothing
                    Dim sFinger_guid As String = Nothing

                    Dim foundXml As XmlDocument = New XmlDocument()
                    s = s & "Sub SearchFingerPrints - foundXml.Load(New MemoryStream(found.CustomData))" & matches.Best.Valid.ToString() & vbNewLine
                    foundXml.Load(New MemoryStream(found.CustomData))
                    With foundXml.DocumentElement
                        user_guid_s = .GetAttribute("user_guid")
                        sFinger_guid = .GetAttribute("fingerprint_guid")
                    End With

                    s = s & "Sub SearchFingerPrints - client_handler.GetUserLocation_By_UserAndLocation(g_User.user_guid, g_Location.location_id)" & vbNewLine
                    ' New Guid throws if user_guid is not a valid GUID, and the Catch wraps it.
                    g_User.user_guid = New Guid(user_guid_s)
                    ' Returns the user's link record for the current location, or Nothing when
                    ' there is none, which sends the person down the induction path below.
                    g_UserLocation = client_handler.GetUserLocation_By_UserAndLocation(g_User.user_guid, g_Location.location_id)

                    Dim form_to_show As Form
                    ' A location using BREEAM shows frmBREEAMToday when isBreamToday returns
                    ' False; every other case shows frmWelcome.
                    If g_Location.use_BREEAM = True Then
                        If Not isBreamToday() Then
                            form_to_show = frmBREEAMToday
                        Else
                            form_to_show = frmWelcome
                        End If
                    Else
                        form_to_show = frmWelcome
                    End If

                    ' AndAlso keeps is_inducted from being read on Nothing; a record that exists
                    ' but is not inducted also falls to the Else branch.
                    If (Not g_UserLocation Is Nothing) AndAlso g_UserLocation.is_inducted Then
                        ' Only when is_jobsafety is False and isLoggedOut returns True is the user
                        ' reloaded, the state set to HasNotLoggedOut and frmHSChanged shown.
                        If g_UserLocation.is_jobsafety = False Then
                            If Not isLoggedOut() Then
                                form_to_show.Show()
                            Else
                                g_User = client_handler.GetUser(g_User.user_guid)
                                g_Supplier.supplier_guid = g_User.supplier_guid
                                Utilities.General.AppUserState = Utilities.General.UserState.HasNotLoggedOut

                                frmHSChanged.Show()
                            End If
                        Else
                            form_to_show.Show()
                        End If
                        ' Hiding rather than closing keeps this form alive, so returning to it
                        ' raises Activated and restarts capture.
                        Me.Hide()
                        Application.DoEvents()
                    Else
                        'for an induction we first find the user
                        g_User = client_handler.GetUser(g_User.user_guid)
                        g_Supplier.supplier_guid = g_User.supplier_guid

                        'we've not got a location_user record, so start from where we left off
                        Utilities.General.AppUserState = Utilities.General.UserState.HasNoLocationUser
                        frmUserType.Show()
                        Me.Hide()
                    End If

                Else
                    ' No valid match sends the person to the retry form.
                    frmFingerRetry.Show()
                    Me.Hide()
                End If

                ' Runs after the next form is shown, resetting the cursor and prompt for when this
                ' form returns.
                Cursor.Current = Cursors.Default
                lblMessage.Text = "Touch your finger on the sensor"

                If Boolean.Parse(ConfigurationManager.AppSettings("force_sync_log")) Then SoldarixException.WriteSyncFrequencyFile(s)

            Catch ex As Exception
                Throw New SoldarixException("Error with scanning for fingerprint", ex)
            End Try
        End If
    End Sub

    Private Sub InitSensor()
        ' Quality is the threshold for the score; Timeout is passed to ScanningManager for its
        ' scans.
        ScanningManager.Quality = 50
        ScanningManager.Timeout = 5000

        Utilities.General._bwsensor.WorkerReportsProgress = True
        Utilities.General._bwsensor.WorkerSupportsCancellation = True
        ' Handlers are attached to the shared worker here and removed in DisposeSensor.
        AddHandler Utilities.General._bwsensor.DoWork, AddressOf ScanFingerPrint_DoWork
        AddHandler Utilities.General._bwsensor.RunWorkerCompleted, AddressOf ScanFingerPrint_RunWorkerCompleted

        'begin scanning
        If Utilities.General._bwsensor.IsBusy = False Then Utilities.General._bwsensor.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' CancelAsync only sets CancellationPending; ScanFingerPrint_DoWork checks it before scanning,
    ''' so a ScanFinger already running finishes before the worker stops.
    ''' </summary>
    Public Sub DisposeSensor()
        Utilities.General._bwsensor.WorkerSupportsCancellation = True
        Utilities.General._bwsensor.CancelAsync()

        Utilities.General._bwsensor.Dispose()
        RemoveHandler Utilities.General._bwsensor.DoWork, AddressOf ScanFingerPrint_DoWork
        RemoveHandler Utilities.General._bwsensor.RunWorkerCompleted, AddressOf ScanFingerPrint_RunWorkerCompleted
    End Sub

    Public Sub BindLocation()
        lblLocation.Text = g_Location.location_name
    End Sub

    Private Sub setTheme()
        Try
            ' Copies the theme over any existing file in the Windows folder, then points the
            ' registry at it and sets the base hue to 0.
            File.Copy(Utilities.General.AppThemePath, "Windows\sigsafe.tsk", True)
            ZendaRa.Code.RegistryManager.setTheme("Windows\sigsafe.tsk")
            ZendaRa.Code.RegistryManager.setBaseHue(0)
        Catch ex As Exception
            Throw New SoldarixException("Error copying sigsafe.tsk theme file", ex)
        End Try
    End Sub

    Private Sub setDeviceDetails()
        DeviceManager.GetDeviceDetails()
    End Sub

    '****************************************************************************************************
    'Reading from the UPEK sensor
    '***********************
    Private Sub ScanFingerPrint_DoWork(ByVal sender As Object, ByVal e As OpenNETCF.ComponentModel.DoWorkEventArgs)
        ' Cancellation is checked only before the scan; once ScanFinger starts it runs to its end.
        If Utilities.General._bwsensor.CancellationPending Then
            e.Cancel = True
        Else
            ' RunWorkerCompleted reads this result, where 0 means a finger was captured.
            e.Result = ScanningManager.ScanFinger()
        End If
    End Sub

    Private Sub ScanFingerPrint_RunWorkerCompleted(ByVal sender As Object, ByVal e As OpenNETCF.ComponentModel.RunWorkerCompletedEventArgs)
        ' An error in DoWork is shown and no new scan is started, so the loop stops until the next
        ' activation.
        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        Else
            ' A cancelled scan leaves the label unchanged.
            If e.Cancelled Then Exit Sub
            ' The result is converted through its string form into an Int32.
            Dim err As Integer = Convert.ToInt32(e.Result.ToString())
            Select Case err
                'Redirect the page to search for the fingerprint
                Case 0
                    ' The worker is not restarted here; every outcome of SearchFingerPrints that
                    ' does not throw hides this form, and capture resumes in frmStart_Activated.
                    SearchFingerPrints()

                ' Any nonzero result starts another scan unless the Back click has set isShutDown,
                ' in which case the worker is cancelled.
                Case Else
                    If ScanningManager.isShutDown = False Then
                        If Utilities.General._bwsensor.IsBusy = False Then Utilities.General._bwsensor.RunWorkerAsync()
                    Else : Utilities.General._bwsensor.CancelAsync()

                    End If
            End Select
            'Prompt again to put the finger on the sensor
            lblMessage.Text = "Touch your finger on the sensor"
        End If
    End Sub

    ''' <summary>
    ''' Raised by the _statetime monitor whenever the system local time changes.
    ''' </summary>
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        UpdateDateTime()
    End Sub

    Private Sub UpdateDateTime()
        ' Formats as month abbreviation, day and 24-hour time, for example Mar 5, 14:07.
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgBack.Click
        ' Version 5 matches the empty first Case; newer sensors need nothing because Deactivate
        ' removes their callbacks, while older ones set isShutDown so the next completed scan
        ' cancels instead of re-arming.
        Select Case ScanningManager.UPEKSensorVersion
            Case Is >= 5
            Case Is <= 5
                ScanningManager.isShutDown = True
        End Select

        Beep()

        ' frmHome is brought forward before this form hides, so the home screen is in front when
        ' this one disappears.
        frmHome.BringToFront()
        frmHome.Focus()
        Me.Hide()
    End Sub

End Class
