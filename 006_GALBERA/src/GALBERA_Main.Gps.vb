' Runs the GPS receiver from the main form. GPSStart creates an OpenNETCF GPS object on the chosen
' COM port and starts export and logging; GPSStop and GPSStopCleanup shut it down. The library
' raises its events on its own thread, so the handlers here hand the data through Invoke to the
' Event* methods. Those run on the UI thread, where they fill the text boxes, colour the form by
' fix state, export positions and merge satellite reports into moSatelites. menuFormState is
' shared by both threads, and GPSStop waits on it while the receiver shuts down.
Imports OpenNETCF
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.IO.Serial.GPS

Imports System.Runtime.InteropServices

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

#Region "enums,consts,variables,win32..."

#End Region

#Region "GPS"

#Region "GPS Events"

    ''' <summary>
    ''' Only logs the discovery state; the port and baud values are ignored.
    ''' </summary>
    Private Sub moGPS_GpsAutoDiscovery(ByVal sender As Object, ByVal state As OpenNETCF.IO.Serial.GPS.AutoDiscoverStates, ByVal port As String, ByVal bauds As OpenNETCF.IO.Serial.BaudRates) Handles moGPS.GpsAutoDiscovery
        AddDebugInvoke("GpsAutoDiscovery:" & state.ToString)
    End Sub
    Private Sub moGPS_GpsCommState(ByVal sender As Object, ByVal e As OpenNETCF.IO.Serial.GPS.GpsCommStateEventArgs) Handles moGPS.GpsCommState

        ' When the library reports Stopping, GPSStop is run on the UI thread. When it reports
        ' Stopped, cleanup runs only if GPSStop is not already waiting, because GPSStop does its
        ' own cleanup. Setting Stopped here, on the event thread, is what ends the wait loop in
        ' GPSStop.
        Select Case e.State
            Case OpenNETCF.IO.Serial.GPS.States.Stopping
                Me.Invoke(New GenericDelegate(AddressOf GPSStop), New Object() {Nothing, Nothing})
            Case OpenNETCF.IO.Serial.GPS.States.Stopped
                If menuFormState <> eFormState.eFormState_Stopping Then Me.Invoke(New GenericDelegate(AddressOf GPSStopCleanup), New Object() {Nothing, Nothing})
                menuFormState = eFormState.eFormState_Stopped
            Case Else
                ' Every other state counts as running.
                menuFormState = eFormState.eFormState_Running
        End Select
        AddDebugInvoke("GpsCommState:" & e.State.ToString)
    End Sub
    Private Sub moGPS_GpsSentence(ByVal sender As Object, ByVal e As OpenNETCF.IO.Serial.GPS.GpsSentenceEventArgs) Handles moGPS.GpsSentence
        ' Logs raw sentences only when the show-GPS-data option is set, since each sentence would
        ' otherwise flood the debug output.
        If moOptions.pbolShowGPSData Then
            AddDebugInvoke(e.Sentence)
        End If
    End Sub
    Private Sub moGPS_Movement(ByVal sender As Object, ByVal mov As OpenNETCF.IO.Serial.GPS.Movement) Handles moGPS.Movement
        ' The movement is wrapped in an EventArgs subtype so it fits GenericDelegate, and Invoke
        ' moves the work to the UI thread before any control is touched.
        Me.Invoke(New GenericDelegate(AddressOf EventUpdateMovement), New Object() {Me, New UpdateMovement(mov)})
    End Sub
    Private Sub moGPS_Position(ByVal sender As Object, ByVal pos As OpenNETCF.IO.Serial.GPS.Position) Handles moGPS.Position
        ' Any exception from the Invoke is dropped here, so it does not reach the library's event
        ' thread.
        Try
            Me.Invoke(New GenericDelegate(AddressOf EventUpdatePosition), New Object() {Nothing, New UpdatePosition(pos)})
        Catch ex As Exception
        End Try
    End Sub
    Private Sub moGPS_Satellite(ByVal sender As Object, ByVal satellites() As OpenNETCF.IO.Serial.GPS.Satellite) Handles moGPS.Satellite
        Me.Invoke(New GenericDelegate(AddressOf EventUpdateSatellite), New Object() {Nothing, New UpdateSatellite(satellites)})
    End Sub
    ''' <summary>
    ''' Only logs the message together with the current form state; the exception and raw data are
    ''' not used.
    ''' </summary>
    Private Sub moGPS_Error(ByVal sender As Object, ByVal exception As System.Exception, ByVal message As String, ByVal gps_data As String) Handles moGPS.Error
        AddDebugInvoke("Error:" & message.ToString & ":" & menuFormState.ToString)
    End Sub
#End Region
#Region "GPS Start"
    Private Sub GPSStart()
        ' A start request made while a stop is still in progress is ignored.
        If menuFormState = eFormState.eFormState_Stopping Then Exit Sub
        ' A second start first stops the current receiver, so only one GPS object is ever open.
        If moGPS IsNot Nothing Then GPSStop()

        ' The satellite list starts empty on each run, so satellites from an earlier run are not
        ' carried over.
        moSatelites = New Collection()
        ' Runs before the port is opened, so anything it launches gets its 500 ms head start
        ' first.
        CheckForModuleStartup()

        cmdGPSStartStop.Text = "Stop"
        SetFormBackColor(Color.Blue)

        StateChangeStart()

        moGPS = New OpenNETCF.IO.Serial.GPS.GPS
        ExportStart()
        ExportStartLog()

        ' Ports from 10 up use the device-path form, so 12 gives "\$device\COM12". Ports up to and
        ' including 9 use the short form, so 3 gives "COM3:".
        If NumericUpDown1.Value >= 10 Then
            moGPS.ComPort = "\$device\COM" & NumericUpDown1.Value
        Else
            moGPS.ComPort = "COM" & NumericUpDown1.Value & ":"
        End If
        ' Serial settings come from the options object and must be set before Start opens the
        ' port.
        moGPS.BaudRate = moOptions.pnBuadRate
        moGPS.ByteSize = moOptions.pnByteSize
        moGPS.StopBits = moOptions.peStop
        moGPS.Parity = moOptions.peParity
        moGPS.Start()

        'Set to allow setwaas to be called.
        mbolHaveSetWAAS = False

        ' The button is shown only when an option calls for it. With the prompt-marker option on,
        ' it reads Marker unless export is manual, in which case it reads Export. Without that
        ' option it appears, as Export, only for manual export.
        cmdExportManual.Visible = False
        If moOptions.pbExportManualPromptMarker Then
            cmdExportManual.Visible = True
            If moOptions.penuExportPeriod <> GALBERA_Options.eExportPeriod.eExportPeriod_Manual Then
                cmdExportManual.Text = "Marker"
            Else
                cmdExportManual.Text = "Export"
            End If
        ElseIf moOptions.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Manual Then
            cmdExportManual.Visible = True
            cmdExportManual.Text = "Export"
        End If

        ' The list button stays hidden while the receiver runs; GPSStopCleanup shows it again.
        cmdList.Visible = False

        ' Only time-based export uses the timer; the other modes export from position updates or
        ' from the manual button.
        If moOptions.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Time Then
            Me.tmrExport.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Launches each of the four listed executables that exists in the startup folder, one after
    ''' another. If at least one was launched, it then pauses 500 ms before the GPS port is opened.
    ''' </summary>
    Private Sub CheckForModuleStartup()
        Dim bolModuleFound As Boolean = False
        Dim sFile As String
        Dim sPath As String = "\Windows\StartUp\"

        sFile = "HdConfig.exe"
        If System.IO.File.Exists(sPath & sFile) Then
            bolModuleFound = True
            ExecuteFile(sPath & sFile, "")
        End If

        sFile = "HdConfigS.exe"
        If System.IO.File.Exists(sPath & sFile) Then
            bolModuleFound = True
            ExecuteFile(sPath & sFile, "")
        End If

        sFile = "HdConfigU.exe"
        If System.IO.File.Exists(sPath & sFile) Then
            bolModuleFound = True
            ExecuteFile(sPath & sFile, "")
        End If

        sFile = "HdConfigX.exe"
        If System.IO.File.Exists(sPath & sFile) Then
            bolModuleFound = True
            ExecuteFile(sPath & sFile, "")
        End If


        If bolModuleFound Then System.Threading.Thread.Sleep(500)
    End Sub
    ''' <summary>
    ''' Runs a program with ShellExecuteEx, hidden. The path and argument are copied into native
    ''' UTF-16 buffers. &amp;H40 is the zero-initialise flag, so the two bytes left after the copy
    ''' stay zero and end the string. For example, "\Windows\StartUp\HdConfig.exe" has 29
    ''' characters: a 60-byte buffer, 58 bytes copied.
    ''' </summary>
    Private Sub ExecuteFile(ByVal i_sFile As String, ByVal i_sArg As String)
        Dim lPathLen As Integer = i_sFile.Length * 2 + 2
        Dim pPath As IntPtr = LocalAlloc(&H40, lPathLen)
        Marshal.Copy(System.Text.Encoding.Unicode.GetBytes(i_sFile), 0, pPath, lPathLen - 2)

        Dim lArgsLen As Integer = i_sArg.Length * 2 + 2
        Dim pArgs As IntPtr = LocalAlloc(&H40, lArgsLen)
        Marshal.Copy(System.Text.Encoding.Unicode.GetBytes(i_sArg), 0, pArgs, lArgsLen - 2)

        Dim exeinfo As New ShellExecuteInfo()
        exeinfo.cbSize = UInteger.Parse(60)
        exeinfo.dwHotKey = UInteger.Parse(0)
        exeinfo.fMask = UInteger.Parse(0)
        exeinfo.hIcon = IntPtr.Zero
        exeinfo.hInstApp = IntPtr.Zero
        exeinfo.hProcess = IntPtr.Zero
        exeinfo.lpClass = IntPtr.Zero
        exeinfo.lpDirectory = IntPtr.Zero
        exeinfo.lpIDList = IntPtr.Zero
        ' An empty argument is passed as a null pointer rather than as an empty string. Its 2-byte
        ' buffer is still allocated and is freed below.
        If i_sArg = "" Then
            exeinfo.lpParameters = IntPtr.Zero
        Else
            exeinfo.lpParameters = pArgs
        End If
        exeinfo.lpVerb = IntPtr.Zero
        exeinfo.nShow = 0 ' SW_HIDE 
        exeinfo.lpFile = pPath
        ShellExecuteEx(exeinfo)
        ' Both buffers are freed right after the call returns.
        LocalFree(pPath)
        LocalFree(pArgs)
    End Sub
#End Region
#Region "GPS Stop"
    ''' <summary>
    ''' This overload has the GenericDelegate signature, so the comm-state handler can run it
    ''' through Invoke.
    ''' </summary>
    Private Sub GPSStop(ByVal sender As Object, ByVal e As System.EventArgs)
        GPSStop()
    End Sub
    Private Sub GPSStop()
        ' The timer is switched off even on a repeat call, so timed export stops at once.
        tmrExport.Enabled = False
        If menuFormState = eFormState.eFormState_Stopping Then Exit Sub
        menuFormState = eFormState.eFormState_Stopping
        cmdGPSStartStop.Text = "Stopping"
        cmdGPSStartStop.Refresh()
        If moGPS IsNot Nothing Then
            moGPS.Stop()
            ' Waits until the event thread reports Stopped. DoEvents keeps processing messages so
            ' that Invoke calls coming from the GPS thread can finish instead of blocking it while
            ' this loop waits.
            While menuFormState = eFormState.eFormState_Stopping
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            End While
        End If
        GPSStopCleanup()
    End Sub
    Private Sub GPSStopCleanup(ByVal sender As Object, ByVal e As System.EventArgs)
        GPSStopCleanup()
    End Sub

    ''' <summary>
    ''' Drops the receiver, restores the idle colour and state, closes the export and log, and swaps
    ''' the manual-export button for the list button.
    ''' </summary>
    Private Sub GPSStopCleanup()
        moGPS = Nothing
        cmdGPSStartStop.Text = "Start"
        SetFormBackColor(meFormStartColor)
        menuFormState = eFormState.eFormState_Stopped
        ExportStop()
        ExportStopLog()
        cmdExportManual.Visible = False
        cmdList.Visible = True
    End Sub
#End Region
#Region "Data Update"
    ''' <summary>
    ''' Position handler on the UI thread. The receiver state picks a form colour: red for no state,
    ''' yellow while searching, lime for a DSPS fix and green for any other fix. StateChanged fires
    ''' only when the colour actually changes, so each transition is reported once. Any exception is
    ''' dropped.
    ''' </summary>
    Private Sub EventUpdatePosition(ByVal sender As Object, ByVal pos As System.EventArgs)
        Dim eState As OpenNETCF.IO.Serial.GPS.StatusType

        Dim oPos As UpdatePosition = CType(pos, UpdatePosition)
        Try
            eState = OpenNETCF.IO.Serial.GPS.StatusType.NotSet
            If moGPS IsNot Nothing Then eState = moGPS.GpsState
            Select Case eState
                Case OpenNETCF.IO.Serial.GPS.StatusType.NotSet
                    txtLongitude.Text = ""
                    txtLatitude.Text = ""
                    txtAltitude.Text = ""
                    If Me.BackColor <> Color.Red Then StateChanged("Not Set")
                    SetFormBackColor(Color.Red)
                Case OpenNETCF.IO.Serial.GPS.StatusType.Warning
                    txtLongitude.Text = ""
                    txtLatitude.Text = ""
                    txtAltitude.Text = ""
                    If Me.BackColor <> Color.Yellow Then StateChanged("Looking For Signal")
                    SetFormBackColor(Color.Yellow)

                    SetWAAS()
                Case OpenNETCF.IO.Serial.GPS.StatusType.OK
                    If moGPS.FixTypeMode = Fix_TypeMode.DSPS Then
                        If Me.BackColor <> Color.Lime Then StateChanged("Fix DSPS Obtained")
                        SetFormBackColor(Color.Lime)
                    Else
                        If Me.BackColor <> Color.Green Then StateChanged("Fix Obtained")
                        SetFormBackColor(Color.Green)
                    End If
                    SetWAAS()

                    ' The sign is set from the hemisphere whatever sign the value arrived with.
                    ' For example, 122.5 with West becomes -122.5, and -33.9 with North becomes
                    ' 33.9. The signed values are what get displayed and exported.
                    If oPos.Pos.DirectionLongitude = CardinalDirection.West Then
                        oPos.Pos.Longitude_Decimal = -1 * Math.Abs(oPos.Pos.Longitude_Decimal)
                    Else
                        oPos.Pos.Longitude_Decimal = Math.Abs(oPos.Pos.Longitude_Decimal)
                    End If
                    If oPos.Pos.DirectionLatitude = CardinalDirection.South Then
                        oPos.Pos.Latitude_Decimal = -1 * Math.Abs(oPos.Pos.Latitude_Decimal)
                    Else
                        oPos.Pos.Latitude_Decimal = Math.Abs(oPos.Pos.Latitude_Decimal)
                    End If

                    txtLongitude.Text = oPos.Pos.Longitude_Decimal
                    txtLatitude.Text = oPos.Pos.Latitude_Decimal

                    ' Unit 0 shows metres unchanged. Any other value converts to feet at 3.2808399
                    ' feet per metre, so 100 becomes "328.08 ft".
                    If moOptions.pnAltitudeUnits = 0 Then
                        txtAltitude.Text = oPos.Pos.Altitude & " m"
                    Else
                        txtAltitude.Text = Format((Convert.ToDouble(oPos.Pos.Altitude) * 3.2808399), "0.0#") & " ft"
                    End If

                    ExportData(oPos.Pos.Longitude_Decimal, oPos.Pos.Latitude_Decimal, oPos.Pos.Altitude)

                    If moOptions.pbolAutoMap Then
                        ' A new map is requested only after a move of more than 0.0001 degrees in
                        ' longitude or latitude from the last map centre. The stored centre is
                        ' updated only when the asynchronous request is accepted, so a refused
                        ' request is tried again on the next position.
                        If (Convert.ToDouble(Math.Abs(pdCurrentMapLong - oPos.Pos.Longitude_Decimal)) > 0.0001) Or (Convert.ToDouble(Math.Abs(pdCurrentMapLat - oPos.Pos.Latitude_Decimal)) > 0.0001) Then
                            If moMapquest Is Nothing Then
                                moMapquest = New YahooMap()
                                If moMapquest.RequestNewMapASync(Convert.ToDouble(oPos.Pos.Longitude_Decimal), Convert.ToDouble(oPos.Pos.Latitude_Decimal), moOptions.pnMapZoomLevel, moOptions.pnMapWidth, moOptions.pnMapHeight) Then
                                    pdCurrentMapLong = oPos.Pos.Longitude_Decimal
                                    pdCurrentMapLat = oPos.Pos.Latitude_Decimal
                                End If
                            End If
                        End If
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The first byte message is sent on every call, which means on each Warning or OK position.
    ''' The option-dependent configuration below is sent once per run. Because callers run through
    ''' Invoke, the 250 ms pauses between messages block the UI thread.
    ''' </summary>
    Private Sub SetWAAS()
        moGPS.SendGpsMessage(New Byte() {&HB5, &H62, 6, 23, 4, 0, 0, 35, 16, 0, 84, 114})
        If mbolHaveSetWAAS = False Then

            '$PSRF151,01$PNMRX114,1,1$PSRF151,00$PNMRX114,0,0

            Select Case moOptions.penuWAAS
                ' Default sends nothing but still sets the flag, so the receiver is left as it is
                ' for the whole run.
                Case GALBERA_Options.eWAASState.eWAASState_Default
                Case GALBERA_Options.eWAASState.eWAASState_Disable
                    '$PSRF151,00
                    moGPS.SendGpsMessage(BuildGPSSentence("$PSRF151,00") & vbCrLf)
                    System.Threading.Thread.Sleep(250)

                    moGPS.SendGpsMessage(BuildGPSSentence("$PNMRX114,0,0") & vbCrLf)
                    System.Threading.Thread.Sleep(250)

                    moGPS.SendGpsMessage(New Byte() {&HB5, &H62, 6, &H16, 8, 0, 0, 0, 1, 0, 0, 0, 0, 0, &H25, &H90})

                    System.Threading.Thread.Sleep(250)

                    SendDebugMSG("Sent WAAS OFF")
                Case GALBERA_Options.eWAASState.eWAASState_Enable
                    '$PSRF151,01
                    moGPS.SendGpsMessage(BuildGPSSentence("$PSRF151,01") & vbCrLf)
                    System.Threading.Thread.Sleep(250)

                    moGPS.SendGpsMessage(BuildGPSSentence("$PNMRX114,1,1") & vbCrLf)
                    System.Threading.Thread.Sleep(250)

                    moGPS.SendGpsMessage(New Byte() {&HB5, &H62, 6, &H16, 8, 0, 1, 6, 1, 0, 0, 0, 0, 0, &H2C, &HC2})
                    System.Threading.Thread.Sleep(250)

                    SendDebugMSG("Sent WAAS ON")
            End Select

            ' Set after any branch, so the sequence is not repeated until GPSStart clears the
            ' flag.
            mbolHaveSetWAAS = True
        End If
    End Sub
    ''' <summary>
    ''' Shows heading and speed only while the receiver reports OK; for no state or searching, both
    ''' fields are cleared.
    ''' </summary>
    Private Sub EventUpdateMovement(ByVal sender As Object, ByVal mov As System.EventArgs)
        Dim eState As OpenNETCF.IO.Serial.GPS.StatusType

        Dim oMov As UpdateMovement = CType(mov, UpdateMovement)

        Try
            eState = OpenNETCF.IO.Serial.GPS.StatusType.NotSet
            If moGPS IsNot Nothing Then eState = moGPS.GpsState
            Select Case eState
                Case OpenNETCF.IO.Serial.GPS.StatusType.NotSet
                    txtDirection.Text = ""
                    txtSpeed.Text = ""
                Case OpenNETCF.IO.Serial.GPS.StatusType.Warning
                    txtDirection.Text = ""
                    txtSpeed.Text = ""
                Case OpenNETCF.IO.Serial.GPS.StatusType.OK

                    txtDirection.Text = oMov.Movement.Compass.ToString
                    ' Unit 0 is mph, 1 is kph and 2 is knots; any other value leaves the speed
                    ' text unchanged.
                    Select Case moOptions.pnSpeedUnits
                        Case 0
                            txtSpeed.Text = Format(oMov.Movement.SpeedMph, "0.0#") & " mph"
                        Case 1
                            txtSpeed.Text = Format(oMov.Movement.SpeedKph, "0.0#") & " kph"
                        Case 2
                            txtSpeed.Text = Format(oMov.Movement.SpeedKnots, "0.0#") & " knts"
                    End Select

            End Select

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the three DOP values, then merges this report into moSatelites. The collection is
    ''' updated before the KML text and the display are rebuilt from it. Any exception, including
    ''' one when moGPS is Nothing, is dropped.
    ''' </summary>
    Private Sub EventUpdateSatellite(ByVal sender As Object, ByVal sat As System.EventArgs)
        Dim oSatUpdate As UpdateSatellite = CType(sat, UpdateSatellite)
        Try
            txtHDOP.Text = moGPS.Hdop
            txtPDOP.Text = moGPS.Pdop
            txtVDOP.Text = moGPS.Vdop

            Dim bolFound As Boolean
            Dim ooSat As OpenNETCF.IO.Serial.GPS.Satellite
            Dim ooSat2 As OpenNETCF.IO.Serial.GPS.Satellite

            bolFound = False
            ' Reported satellites with ID 0 are skipped. A matching stored entry is updated in
            ' place; otherwise a new copy is added. For example, if the store holds 5 and 12 and
            ' the report has 5, 0 and 20, then 5 is updated, 20 is added and 0 is ignored.
            For Each ooSat In oSatUpdate.poSat
                bolFound = False
                If ooSat.ID <> 0 Then
                    For Each ooSat2 In moSatelites
                        If ooSat.ID = ooSat2.ID Then
                            'Update
                            CopySatilteInformation(ooSat, ooSat2)
                            bolFound = True
                        End If
                    Next
                    If bolFound = False Then
                        'Add
                        Dim ooNewSat As New OpenNETCF.IO.Serial.GPS.Satellite
                        CopySatilteInformation(ooSat, ooNewSat)
                        moSatelites.Add(ooNewSat)
                    End If
                End If
            Next

            'Turn off ones not seen
            For Each ooSat2 In moSatelites
                bolFound = False
                For Each ooSat In oSatUpdate.poSat
                    If ooSat.ID = ooSat2.ID Then
                        bolFound = True
                    End If
                Next
                If bolFound = False Then
                    ooSat2.Active = False
                    ooSat2.SNR = 0
                End If
            Next

            UpdateSatPos(oSatUpdate)
            msKMLSatteliteInformation = UpdateKMLSatelliteInfo()
            DisplaySatellites(oSatUpdate)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the six fields into an object owned by moSatelites, so stored entries never share the
    ''' library's instances.
    ''' </summary>
    Private Sub CopySatilteInformation(ByVal i_oSatFrom As OpenNETCF.IO.Serial.GPS.Satellite, ByVal i_oSatTO As OpenNETCF.IO.Serial.GPS.Satellite)
        i_oSatTO.SNR = i_oSatFrom.SNR
        i_oSatTO.Active = i_oSatFrom.Active
        i_oSatTO.Azimuth = i_oSatFrom.Azimuth
        i_oSatTO.Channel = i_oSatFrom.Channel
        i_oSatTO.Elevation = i_oSatFrom.Elevation
        i_oSatTO.ID = i_oSatFrom.ID
    End Sub
#End Region

#End Region

End Class
