' Handles data export, the debug log, map display, power-resume handling and GPS reset commands
' for the main form. A fix reaches ExportData, which stores the position and, for the distance
' period, starts ExportDataThread. The thread writes a CSV row, a KML placemark, a satellite
' summary or a TCP line, according to the type captured by ExportStart. ExportStop closes the
' session. moExportThread doubles as a busy flag: a run is started only while it is Nothing, and
' every exit of the thread clears it. Worker threads reach the UI only through Invoke wrappers
' such as AddDebugInvoke, and map images arriving from moMapquest events are cropped and scaled
' into PictureBox1 by zoom index and offsets.
Imports System.Threading
Imports PsionTeklogix.Diagnostics
Imports PsionTeklogix.Security
Imports PsionTeklogix
Imports PsionTeklogix.Streaming
Imports PsionTeklogix.SerialPort
Imports PsionTeklogix.Power
Imports PsionTeklogix.SystemSettings
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.IO.Serial.GPS
Imports System.Text
Imports System.Globalization
Imports System.Drawing.Drawing2D

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

#Region "Exporting"
    ''' <summary>
    ''' When prompting is enabled, a confirmed dialog replaces the current marker and sets
    ''' mbHasChangedMarker, so ExportStart keeps it instead of reloading the configured marker; a
    ''' cancelled dialog leaves both untouched.
    ''' </summary>
    Private Sub cmdExportManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportManual.Click
        'open new form to ask for marker if enabled
        If moOptions.pbExportManualPromptMarker Then
            Dim l_oForm As fNamePrompt = New fNamePrompt(msCurrentMarker)
            If l_oForm.ShowDialog() = DialogResult.OK Then
                msCurrentMarker = l_oForm.MarkerValue
                mbHasChangedMarker = True
            End If
            l_oForm.Close()
            l_oForm.Dispose()
        End If

        'run export thread
        If moOptions.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Manual Then
            ' Only the manual period starts a run from here, and a click while a run is still
            ' active is ignored. With a disabled type the thread still starts, but its Select
            ' matches no case and it just clears moExportThread.
            If moExportThread Is Nothing Then
                moExportThread = New Thread(AddressOf ExportDataThread)
                moExportThread.Start()
            End If

            If moOptions.penuExportType = GALBERA_Options.eExportType.eExportType_Disabled Then
                MsgBox("Manual export for export type disabled is not supported.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Begins a new export session, and restarting an active one first runs ExportStop, which
    ''' closes the KML document. The type is copied into penuCurrentExportType, so later option
    ''' changes do not affect the running session. File types get a new name stamped with the
    ''' 14-digit yyyyMMddHHmmss time, so each session writes its own file.
    ''' </summary>
    Private Sub ExportStart()
        If Not mbHasChangedMarker Then msCurrentMarker = moOptions.psExportPeriodMarker
        If mbolIsExporting Then
            'stop whatever is being exported and start up a new file/session
            ExportStop()
        End If
        mbolIsExporting = True
        mdLastExport = Now

        penuCurrentExportType = moOptions.penuExportType
        Select Case penuCurrentExportType
            Case GALBERA_Options.eExportType.eExportType_File
                msExportFile = GetExportLocation() + "\GPS-" + Format(Now, "yyyyMMddHHmmss") + ".txt"
            Case GALBERA_Options.eExportType.eExportType_TCP
                ' Dropping the connection makes the next ExportDataThread run connect again with
                ' the current IP and port.
                If moServer IsNot Nothing Then
                    moServer.Disconnect()
                    moServer = Nothing
                End If
                moServer = Nothing
            Case GALBERA_Options.eExportType.eExportType_FileKML
                ' Clears satellite text left over from the previous KML session.
                msKMLSatteliteInformation = ""
                msExportFile = GetExportLocation() + "\GPS-" + Format(Now, "yyyyMMddHHmmss") + ".kml"
            Case GALBERA_Options.eExportType.eExportType_Satellite
                msExportFile = GetExportLocation() + "\GPS-Satellite-" + Format(Now, "yyyyMMddHHmmss") + ".csv"
        End Select

    End Sub
    ''' <summary>
    ''' Any open log is closed first, which writes Log Stopped into it. A new writer is opened only
    ''' when logging is enabled, and it appends to an existing GPS-LOG.txt, so entries accumulate
    ''' across sessions.
    ''' </summary>
    Private Sub ExportStartLog()
        ExportStopLog()
        If Not moOptions.pbExportLog Then Return
        msExportFileLog = GetExportLocation() + "\GPS-LOG.txt"
        If moFileLog IsNot Nothing Then moFileLog.Close()
        If Not IO.File.Exists(msExportFileLog) Then
            moFileLog = New IO.StreamWriter(msExportFileLog)
        Else
            moFileLog = New IO.StreamWriter(msExportFileLog, True)
        End If
        AddDebug("Log Started")
    End Sub
    Private Function GetExportLocation() As String
        ' An empty path falls back to \Flash Disk, then to \Storage, whichever exists first. If
        ' neither exists the result stays empty, and the paths built from it become root-relative,
        ' such as \GPS-....txt. Otherwise one trailing backslash is stripped, for example
        ' \Storage\GPS\ becomes \Storage\GPS, because callers append their own leading backslash.
        Dim sStoragePath As String = moOptions.psExportPath.Trim
        If sStoragePath = "" Then
            Dim bExising As Boolean = True
            ' bExising is True, so each test is simply whether that directory exists.
            If bExising = IO.Directory.Exists("\Flash Disk") Then
                sStoragePath = "\Flash Disk"
            ElseIf bExising = IO.Directory.Exists("\Storage") Then
                sStoragePath = "\Storage"
            End If
        ElseIf moOptions.psExportPath.EndsWith("\") Then
            sStoragePath = moOptions.psExportPath.Substring(0, moOptions.psExportPath.Length - 1)
        End If
        ' The normalised path is written back and saved, so the fallback choice is reused next
        ' time. The comparison is against the untrimmed value, so trimming alone also triggers a
        ' save.
        If moOptions.psExportPath <> sStoragePath Then
            moOptions.psExportPath = sStoragePath
            moOptions.Save()
        End If
        If sStoragePath <> "" Then
            If Not IO.Directory.Exists(sStoragePath) Then
                ' A failed CreateDirectory is ignored here, and the later file open fails instead.
                Try
                    IO.Directory.CreateDirectory(sStoragePath)
                Catch ex As Exception

                End Try
            End If
        End If
        Return sStoragePath
    End Function
    ''' <summary>
    ''' Does nothing unless a session is active, so calling it twice has no further effect.
    ''' </summary>
    Private Sub ExportStop()
        If Not mbolIsExporting Then Return
        mbolIsExporting = False

        ' KML files need the closing Document and kml tags. They are appended only if the thread
        ' already created the file, because the opening tags are written only when the file is
        ' created. Clearing msExportFile afterwards makes any later KML run skip writing until
        ' ExportStart names a new file.
        If penuCurrentExportType = GALBERA_Options.eExportType.eExportType_FileKML Then
            Dim oFile As IO.TextWriter = Nothing
            'add the end XML tag
            Try
                oFile = Nothing
                If msExportFile <> "" Then
                    If IO.File.Exists(msExportFile) Then
                        oFile = New IO.StreamWriter(msExportFile, True)
                    End If
                End If
            Catch
                Dim ex As Exception
                ex = Err.GetException()
                AddDebugInvoke("ERR:" + ex.Message)
            End Try

            If oFile IsNot Nothing Then
                oFile.WriteLine("</Document>")
                oFile.WriteLine("</kml>")
                oFile.Close()
            End If

            ' Cycle File
            msExportFile = ""
        End If

        If moFile IsNot Nothing Then moFile.Close()
        moFile = Nothing

        ' Disconnect errors are swallowed, and the server reference is cleared either way.
        Try
            If moServer IsNot Nothing Then
                moServer.Disconnect()
                moServer = Nothing
            End If
        Catch
            Dim ex As Exception
            ex = Err.GetException()
        End Try
        moServer = Nothing
    End Sub
    ''' <summary>
    ''' The message is logged before the writer closes, so it lands in the file being closed.
    ''' </summary>
    Private Sub ExportStopLog()
        AddDebug("Log Stopped")
        If moFileLog IsNot Nothing Then moFileLog.Close()
        moFileLog = Nothing
    End Sub
    ''' <summary>
    ''' Stores the latest fix in the pdCurrentExport fields for the thread to read. Only the
    ''' distance period starts a run here, firing when longitude or latitude moves past its
    ''' threshold. For example, with a longitude threshold of 0.001, a move from 10.0000 to 10.0015
    ''' differs by 0.0015 and exports, and that position becomes the new reference. Time and manual
    ''' periods only store the fix.
    ''' </summary>
    Private Sub ExportData(ByVal i_dLongitude As Decimal, ByVal i_dLatitude As Decimal, ByVal i_dAlt As Decimal)
        If penuCurrentExportType = GALBERA_Options.eExportType.eExportType_Disabled Then Return
        If Not mbolIsExporting Then Return
        If moOptions.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Distance Then
            'has it moved far enough from last time
            If Math.Abs(Decimal.Subtract(pdCurrentExportLong, i_dLongitude)) > moOptions.pdExportPerionLogitude _
                Or Math.Abs(Decimal.Subtract(pdCurrentExportLat, i_dLatitude)) > moOptions.pdExportPerionLatitude Then
                'run export, store info
                pdCurrentExportLong = i_dLongitude
                pdCurrentExportLat = i_dLatitude
                pdCurrentExportAlt = i_dAlt
                If moExportThread Is Nothing Then
                    moExportThread = New Thread(AddressOf ExportDataThread)
                    moExportThread.Start()
                End If
            End If
        ElseIf moOptions.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Time Then
            'store info
            pdCurrentExportLong = i_dLongitude
            pdCurrentExportLat = i_dLatitude
            pdCurrentExportAlt = i_dAlt
        Else
            'store info
            pdCurrentExportLong = i_dLongitude
            pdCurrentExportLat = i_dLatitude
            pdCurrentExportAlt = i_dAlt
        End If
    End Sub
    ''' <summary>
    ''' Runs on a worker thread and reads the position, marker and file name fields set elsewhere.
    ''' It reports errors through AddDebugInvoke so that controls are touched only on the UI thread.
    ''' Every exit path clears moExportThread so the next export can start.
    ''' </summary>
    Private Sub ExportDataThread()
        mdLastExport = Now
        Select Case penuCurrentExportType
            Case GALBERA_Options.eExportType.eExportType_File
                '... format the data correctly
                '... send
                Dim oFile As IO.TextWriter
                Try
                    ' A new CSV file gets its header row first, and an existing one is appended
                    ' to.
                    If Not IO.File.Exists(msExportFile) Then
                        oFile = New IO.StreamWriter(msExportFile)
                        oFile.WriteLine("Marker,Time,Longitude,Latitude,Alt")
                    Else
                        oFile = New IO.StreamWriter(msExportFile, True)
                    End If
                Catch
                    Dim ex As Exception
                    ex = Err.GetException()
                    AddDebugInvoke("ERR:" + ex.Message)
                    moExportThread = Nothing
                    Exit Sub
                End Try
                ' Decimals use the invariant culture, so the separator is always a dot and cannot
                ' clash with the field commas. The # pattern drops trailing and leading zeros, so
                ' 0.5 prints as .5 and a zero value prints as empty text.
                oFile.WriteLine(msCurrentMarker + "," + Format(Now, "yyyyMMddHHmmss") + "," + pdCurrentExportLong.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportLat.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportAlt.ToString("#.###############", CultureInfo.InvariantCulture))
                oFile.Close()
                ' marker export once
                msCurrentMarker = ""

            Case GALBERA_Options.eExportType.eExportType_TCP
                ' The connection is created lazily and kept between runs, and a failed connect
                ' drops it so the next run retries.
                If moServer Is Nothing Then moServer = New SimpleTCP
                If moServer.State = SimpleTCP.eSimpleTCPState.SimpleTCPState_Disconnected Then
                    Dim sError As String = ""
                    If Not moServer.Connect(moOptions.psExportIP, moOptions.pnExportPort, sError) Then
                        AddDebugInvoke(sError)
                        moServer = Nothing
                        moExportThread = Nothing
                        Exit Sub
                    End If
                End If
                Dim sDevice As String
                Try
                    ' The device part always spans two fields: an ID of 7 becomes 7, and then
                    ' 7,,time,..., while an ID already holding a comma, such as 7,A, gives
                    ' 7,A,time,.... The marker goes last, after altitude.
                    If InStr(moOptions.psExportIPID, ",") > 0 Then
                        sDevice = moOptions.psExportIPID
                    Else
                        sDevice = moOptions.psExportIPID + ","
                    End If
                    moServer.Send(sDevice + "," + Format(Now, "yyyyMMddHHmmss") + "," + pdCurrentExportLong.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportLat.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportAlt.ToString("#.###############", CultureInfo.InvariantCulture) + "," + msCurrentMarker)
                    ' marker export once
                    msCurrentMarker = ""
                Catch
                    Dim ex As Exception
                    ex = Err.GetException()
                    AddDebugInvoke("ERR:" + ex.Message)
                End Try

            Case GALBERA_Options.eExportType.eExportType_FileKML
                Dim oFile As IO.TextWriter
                Try
                    oFile = Nothing
                    ' An empty msExportFile means ExportStop has closed the document, so oFile
                    ' stays Nothing and nothing is written.
                    If msExportFile <> "" Then
                        If Not IO.File.Exists(msExportFile) Then
                            oFile = New IO.StreamWriter(msExportFile)
                            ' The XML header and opening tags are written only when the file is
                            ' created, and ExportStop supplies the matching closing tags.
                            oFile.WriteLine("<?xml version='1.0' encoding='UTF-8'?>")
                            oFile.WriteLine("<kml xmlns='http://earth.google.com/kml/2.0'>")
                            oFile.WriteLine("<Document>")
                        Else
                            oFile = New IO.StreamWriter(msExportFile, True)
                        End If
                    End If
                Catch
                    Dim ex As Exception
                    ex = Err.GetException()
                    AddDebugInvoke("ERR:" + ex.Message)
                    moExportThread = Nothing
                    Exit Sub
                End Try

                If oFile IsNot Nothing Then
                    oFile.WriteLine("<Placemark>")
                    If msCurrentMarker <> "" Then
                        ' The ampersand is escaped first, so the ampersands introduced by &lt; and
                        ' &gt; are not escaped a second time.
                        oFile.WriteLine("<name>" + msCurrentMarker.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;") + "-" + Format(Now, "yyyyMMddHHmmss") + "</name>")
                    Else
                        oFile.WriteLine("<name>" + Format(Now, "yyyyMMddHHmmss") + "</name>")
                    End If
                    If moOptions.pbExportKMLSatelliteInformation Then
                        ' Uses the satellite text held in msKMLSatteliteInformation, which
                        ' ExportStart clears at the start of each KML session.
                        oFile.WriteLine("<description>" + msKMLSatteliteInformation + "</description>")
                    End If
                    oFile.WriteLine("<Point>")
                    oFile.WriteLine("<coordinates>")
                    ' KML orders coordinates as longitude, latitude, altitude, which is why
                    ' longitude comes first here.
                    oFile.WriteLine(pdCurrentExportLong.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportLat.ToString("#.###############", CultureInfo.InvariantCulture) + "," + pdCurrentExportAlt.ToString("#.###############", CultureInfo.InvariantCulture))
                    oFile.WriteLine("</coordinates>")
                    oFile.WriteLine("</Point>")
                    oFile.WriteLine("</Placemark>")

                    oFile.Close()
                    ' marker export once
                    msCurrentMarker = ""
                End If

            Case GALBERA_Options.eExportType.eExportType_Satellite
                Dim sSats As String = ""
                Dim sHeader As String = ""
                Dim nActive As Integer = 0
                Dim nSNR As Integer = 0
                Dim nValidIDs As Integer = 0
                Dim nTotal As Integer = 0

                ' The last satellite update is read once into a local, and without one the whole
                ' block is skipped and nothing is written. The rows themselves come from
                ' moSatelites, not from the update.
                Dim oLastSatUpdate As UpdateSatellite = moLastSatUpdate
                If oLastSatUpdate IsNot Nothing Then
                    sHeader = "Time Stamp," + Format(Now, "MMMM dd yyyy HH:mm:ss") + ControlChars.CrLf
                    sHeader = sHeader + "Marker," + msCurrentMarker + ControlChars.CrLf

                    ' Each satellite counts toward the active, SNR above zero and non-zero ID
                    ' totals while its ID,Active,SNR row is built, and one satellite may count in
                    ' several totals. Unlike the other types, the marker is not cleared in this
                    ' case.
                    For Each sat As Satellite In moSatelites
                        If sat.Active Then nActive += 1
                        If sat.SNR > 0 Then nSNR += 1
                        If sat.ID > 0 Then nValidIDs += 1
                        sSats = sSats & sat.ID & "," & sat.Active & "," & sat.SNR & ControlChars.CrLf
                    Next

                    sHeader = sHeader & "Total Satellites," & moSatelites.Count & ControlChars.CrLf
                    sHeader = sHeader & "Total Satellites with Valid IDs," & nValidIDs & ControlChars.CrLf
                    sHeader = sHeader & "Total Active Satellites," & nActive & ControlChars.CrLf
                    sHeader = sHeader & "Total Satellites with SNR > 0," & nSNR & ControlChars.CrLf

                    ' Each block is the header lines, then the ID,ACTIVE,SNR heading with one row
                    ' per satellite, then a blank line separating it from the next block appended
                    ' to the same file.
                    sSats = "ID,ACTIVE,SNR" + ControlChars.CrLf + sSats + ControlChars.CrLf
                    Dim oFile As IO.TextWriter
                    Try
                        If Not IO.File.Exists(msExportFile) Then
                            oFile = New IO.StreamWriter(msExportFile)
                        Else
                            oFile = New IO.StreamWriter(msExportFile, True)
                        End If
                    Catch
                        Dim ex As Exception
                        ex = Err.GetException()
                        AddDebugInvoke("ERR:" + ex.Message)
                        moExportThread = Nothing
                        Exit Sub
                    End Try
                    oFile.Write(sHeader)
                    oFile.Write(sSats)
                    oFile.Close()
                End If
        End Select
        moExportThread = Nothing

    End Sub

    ''' <summary>
    ''' Builds multi-line text from the satellite count and the HDOP, VDOP and PDOP boxes, with no
    ''' line break after the last value. It reads controls, so it belongs on the UI thread.
    ''' </summary>
    Public Function UpdateKMLSatelliteInfo() As String
        Dim sResult As String = txtNumSat.Text + ControlChars.CrLf
        sResult = sResult + "HDOP: " + txtHDOP.Text + ControlChars.CrLf
        sResult = sResult + "VDOP: " + txtVDOP.Text + ControlChars.CrLf
        sResult = sResult + "PDOP: " + txtPDOP.Text
        Return sResult
    End Function

#End Region

    ''' <summary>
    ''' Marshals a message onto the UI thread: Invoke blocks the caller until AddDebug has run
    ''' there, with the text wrapped in UpdateDebug and unwrapped by the event-style overload below.
    ''' </summary>
    Private Sub AddDebugInvoke(ByVal i_sMessage As String)
        Me.Invoke(New GenericDelegate(AddressOf AddDebug), Nothing, New UpdateDebug(i_sMessage))
    End Sub

    Private Sub AddDebug(ByVal sender As Object, ByVal e As System.EventArgs)
        AddDebug(CType(e, UpdateDebug).psMessage)
    End Sub
    ''' <summary>
    ''' The newest message goes to the top, and past 1000 entries the oldest at the bottom is
    ''' removed, so the list stays at 1000. When logging is on, each message is also written to the
    ''' log file with a 14-digit timestamp. Failures inside are swallowed, so logging does not
    ''' interrupt its caller.
    ''' </summary>
    Private Sub AddDebug(ByVal i_sMessage As String)
        Try
            ListBox1.Items.Insert(0, i_sMessage)
            If ListBox1.Items.Count > 1000 Then ListBox1.Items.RemoveAt(ListBox1.Items.Count - 1)   'prevent memory leak
            If moOptions.pbExportLog Then
                If moFileLog IsNot Nothing Then moFileLog.WriteLine("<" + Format(Now, "yyyyMMddHHmmss") + ">" + i_sMessage)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each map handler forwards to a UI-thread method through Invoke, except the load error, which
    ''' goes through AddDebugInvoke.
    ''' </summary>
    Private Sub moMapquest_MapLoaded(ByVal sMapLoc As String) Handles moMapquest.MapLoaded
        Me.Invoke(New GenericDelegate(AddressOf RefreshMap), Nothing, New UpdateMap(sMapLoc))
    End Sub

    Private Sub moMapquest_MapLoadError(ByVal sError As String) Handles moMapquest.MapLoadError
        AddDebugInvoke("Error:" + sError)
    End Sub

    Private Sub moMapquest_MapRetrieveStart() Handles moMapquest.MapRetrieveStart
        Me.Invoke(New GenericDelegate(AddressOf EventMapRetrieveStart), Nothing, Nothing)
    End Sub
    Private Sub moMapquest_MapRetrieveStop() Handles moMapquest.MapRetrieveStop
        Me.Invoke(New GenericDelegate(AddressOf EventMapRetrieveStop), Nothing, Nothing)
    End Sub
    Private Sub moMapquest_MapUpdatePing() Handles moMapquest.MapUpdatePing
        Me.Invoke(New GenericDelegate(AddressOf EventMapUpdatePing), Nothing, Nothing)
    End Sub

#Region "GUI Events"
    ''' <summary>
    ''' Starts timing the download and shows the progress bar at its minimum.
    ''' </summary>
    Private Sub EventMapRetrieveStart(ByVal sender As Object, ByVal obj As System.EventArgs)
        moMapTiming = New FreqTimer
        moMapTiming.Reset()
        atxMapStatus.Value = atxMapStatus.Minimum
        atxMapStatus.Visible = True
        atxMapStatus.BringToFront()
    End Sub
    ''' <summary>
    ''' Clearing moMapquest ends the request, which lets ManualRefreshMap start another one.
    ''' </summary>
    Private Sub EventMapRetrieveStop(ByVal sender As Object, ByVal obj As System.EventArgs)
        atxMapStatus.Visible = False
        AddDebug("Map Load Time: " + CStr(moMapTiming.GetElapseTime()))
        atxMapStatus.Visible = False
        moMapTiming = Nothing
        moMapquest = Nothing
    End Sub
    ''' <summary>
    ''' Each ping advances the bar one step and wraps it to the minimum once it reaches the maximum,
    ''' so it cycles for as long as the download lasts.
    ''' </summary>
    Private Sub EventMapUpdatePing(ByVal sender As Object, ByVal obj As System.EventArgs)
        If atxMapStatus.Value >= atxMapStatus.Maximum Then
            atxMapStatus.Value = atxMapStatus.Minimum
        Else
            atxMapStatus.Value += 1
        End If
    End Sub
#End Region

#Region "Mapping"
    ''' <summary>
    ''' Reading the file into memory first means the Bitmap does not hold the file open, so the file
    ''' can be deleted at the end. If the image cannot be loaded the method returns and leaves the
    ''' file in place.
    ''' </summary>
    Private Sub RefreshMap(ByVal sender As Object, ByVal map As System.EventArgs)
        Dim oLargeMap As Bitmap
        Dim oMapInfo As UpdateMap = CType(map, UpdateMap)
        Try
            oLargeMap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(oMapInfo.psMapLoc)))
        Catch ex As Exception
            Return
        End Try

        ' Each zoom index step shrinks the source rectangle by these amounts, so index 0 shows the
        ' whole map and kMaxZoomIndex shows exactly PictureBox1's size. For example, an
        ' 800-pixel-wide map in a 240-pixel box trims (800-240)/kMaxZoomIndex pixels per step.
        ' These are computed before ResetOffsets, which uses them.
        mdZoomDeltaX = (oLargeMap.Width - PictureBox1.Width) / kMaxZoomIndex
        mdZoomDeltaY = (oLargeMap.Height - PictureBox1.Height) / kMaxZoomIndex

        ' Offsets are centred from the new bitmap's size before it replaces the old one, which is
        ' then disposed.
        ResetOffsets(oLargeMap)
        If moLargeMapBitmap IsNot Nothing Then moLargeMapBitmap.Dispose()
        moLargeMapBitmap = oLargeMap
        DrawMapImage()
        Try
            IO.File.Delete(oMapInfo.psMapLoc)
        Catch ex As Exception
            AddDebugInvoke("Error:" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only one request runs at a time, because moMapquest stays set until EventMapRetrieveStop
    ''' clears it. The text boxes are parsed with CDbl in the current culture and re-emitted in
    ''' invariant form, so a comma decimal separator still goes out as a dot. Text that is not a
    ''' number makes CDbl throw.
    ''' </summary>
    Private Sub ManualRefreshMap()
        If moMapquest IsNot Nothing Then
            AddDebugInvoke("Map Already Loading")
            Exit Sub
        End If

        If txtLongitude.Text = "" Or txtLatitude.Text = "" Then
            AddDebugInvoke("No data to load to map")
            Exit Sub
        End If

        moMapquest = New YahooMap
        If Not moMapquest.RequestNewMapASync(CDbl(txtLongitude.Text).ToString(CultureInfo.InvariantCulture), CDbl(txtLatitude.Text).ToString(CultureInfo.InvariantCulture), CStr(moOptions.pnMapZoomLevel), CStr(moOptions.pnMapWidth), CStr(moOptions.pnMapHeight)) Then
            AddDebugInvoke("Error refreshing map")
        End If
    End Sub
    Private Sub DrawMapImage()

        If moLargeMapBitmap Is Nothing Then Exit Sub

        If mnOffsetX < 0 Then mnOffsetX = 0
        ' The largest offset keeps the source rectangle inside the bitmap. Because mdZoomDeltaX
        ' times kMaxZoomIndex equals map width minus box width, this works out to mdZoomDeltaX
        ' times mnZoomIndex, which is the map width minus the source width. At index 0 it is 0, so
        ' no panning is possible.
        Dim nCheck As Integer = CInt((moLargeMapBitmap.Width - mdZoomDeltaX * (kMaxZoomIndex - mnZoomIndex) - PictureBox1.Width))
        If mnOffsetX > nCheck Then mnOffsetX = nCheck

        If mnOffsetY < 0 Then mnOffsetY = 0
        nCheck = CInt((moLargeMapBitmap.Height - mdZoomDeltaY * (kMaxZoomIndex - mnZoomIndex) - PictureBox1.Height))
        If mnOffsetY > nCheck Then mnOffsetY = nCheck

        ' The target bitmap is made once at the box size and redrawn in place on each call.
        If moBmpZoom Is Nothing Then moBmpZoom = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = Graphics.FromImage(moBmpZoom)

        ' The source rectangle is scaled to fill the whole target, so higher indexes magnify a
        ' smaller area.
        Dim oSourceRect As Rectangle = New Rectangle(mnOffsetX, mnOffsetY, moLargeMapBitmap.Width - mdZoomDeltaX * mnZoomIndex, moLargeMapBitmap.Height - mdZoomDeltaY * mnZoomIndex)
        Dim oDestRect As Rectangle = New Rectangle(0, 0, moBmpZoom.Width, moBmpZoom.Height)
        g.DrawImage(moLargeMapBitmap, oDestRect, oSourceRect, System.Drawing.GraphicsUnit.Pixel)
        g.Dispose()
        PictureBox1.Image = moBmpZoom
        PictureBox1.Update()
    End Sub
    Private Sub ResetOffsets(ByVal i_oLargeBitmap As Bitmap)
        mbolIsDragging = False
        If i_oLargeBitmap Is Nothing Then Return
        ' Centres the view by taking half of the maximum offset from DrawMapImage, that is half of
        ' mdZoomDeltaX times mnZoomIndex. It also cancels any drag in progress.
        mnOffsetX = (i_oLargeBitmap.Width - mdZoomDeltaX * (kMaxZoomIndex - mnZoomIndex) - PictureBox1.Width) / 2
        mnOffsetY = (i_oLargeBitmap.Height - mdZoomDeltaY * (kMaxZoomIndex - mnZoomIndex) - PictureBox1.Height) / 2
    End Sub
    Private Sub ResetOffsets()
        ResetOffsets(moLargeMapBitmap)
    End Sub
    ''' <summary>
    ''' Zoom changes clamp the index to 0 through kMaxZoomIndex and re-centre the view before
    ''' redrawing.
    ''' </summary>
    Private Sub ZoomIn()
        mnZoomIndex += 1
        If mnZoomIndex > kMaxZoomIndex Then mnZoomIndex = kMaxZoomIndex
        ResetOffsets()
        DrawMapImage()
    End Sub
    Private Sub ZoomOut()
        mnZoomIndex -= 1
        If mnZoomIndex < 0 Then mnZoomIndex = 0
        ResetOffsets()
        DrawMapImage()
    End Sub

#End Region

#Region "Power Management"
    ''' <summary>
    ''' The transition name is upper-cased and stripped of null characters before matching. A
    ''' wake-up is handled only for a RESUMING or ON that directly follows SUSPEND, and the flag is
    ''' then cleared. So RESUMING followed by ON runs EventHandleWakeup once, and any other state in
    ''' between cancels it.
    ''' </summary>
    Private Sub moPower_PowerTransitionEvent(ByVal sender As Object, ByVal e As PsionTeklogix.Power.PowerTransitionEventArgs) Handles moPower.PowerTransitionEvent
        Dim sState As String = e.Name.ToUpper().Replace(ControlChars.NullChar, "").Trim()

        Select Case sState
            Case "SUSPEND"
                mbolJustSuspended = True
            Case "RESUMING", "ON"
                If mbolJustSuspended Then Me.Invoke(New GenericDelegate(AddressOf EventHandleWakeup), Nothing, Nothing)
                mbolJustSuspended = False
            Case Else
                mbolJustSuspended = False
        End Select
    End Sub
#End Region

#Region "GUI Helper Functions"
    ''' <summary>
    ''' When the GPS was running, this stops it, marks the form as waiting to restart, and waits
    ''' pnTotalWaitTime in FreqTimer's elapsed units before calling GPSStart. DoEvents keeps the UI
    ''' responsive during the wait. For example, with a total of 5000 it logs Restarting:5000 after
    ''' more than 1000 has passed, then Restarting:4000 after more than 2000, and so on.
    ''' </summary>
    Private Sub EventHandleWakeup(ByVal sender As System.Object, ByVal sat As System.EventArgs)
        Dim nTotalTime As Integer = moOptions.pnTotalWaitTime
        Dim ntimer As New FreqTimer
        Dim nTimePass As Long
        Dim nCurrentCount As Integer = 1000
        nTimePass = 0

        If menuFormState = eFormState.eFormState_Running Then
            SetFormBackColor(Color.Blue)
            GPSStop()
            cmdGPSStartStop.Text = "Restart"
            cmdGPSStartStop.Invalidate()
            menuFormState = eFormState.eFormState_Restart

            ntimer.Reset()
            Do
                nTimePass = ntimer.GetElapseTime
                If nTimePass > nCurrentCount Then
                    AddDebug("Restarting:" + CStr(nTotalTime - (nCurrentCount - 1000)))
                    nCurrentCount += 1000
                End If
                Application.DoEvents()
                Thread.Sleep(250)
                ' This parses as (menuFormState = eFormState_Restart) = False. If anything moves
                ' the state away from Restart during the wait, the method returns without calling
                ' GPSStart.
                If menuFormState = eFormState.eFormState_Restart = False Then Return
            Loop Until nTimePass > nTotalTime
            GPSStart()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shows a message and returns False when \windows\GALBERA_JTK.ini exists, and returns True
    ''' otherwise.
    ''' </summary>
    Private Function ShouldUsePTSDK() As Boolean
        If System.IO.File.Exists("\windows\GALBERA_JTK.ini") Then
            MsgBox("This is a special release of TORVOTEC GPS only meant to be run by Contoso employees.")
            Return False
        End If
        Return True
    End Function
    Private Sub GPSComThread()
    End Sub

    ''' <summary>
    ''' Sends a line break, then a checksummed text sentence built from the configured baud rate and
    ''' channel count, then a fixed binary byte sequence, all through moGPS. Any exception shows a
    ''' message, and with no moGPS nothing is sent.
    ''' </summary>
    Private Sub mnuColdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColdReset.Click
        Dim sSentence As String
        Dim aResetBytes As Byte()
        Try
            If moGPS IsNot Nothing Then
                moGPS.SendGpsMessage(ControlChars.CrLf)
                sSentence = Me.BuildGPSSentence("$PSRF104,0,0,0," & moOptions.pnBuadRate & ",237759,1946," & moOptions.pnNumberOfChannels & ",4")
                AddDebug("<<" + sSentence)
                moGPS.SendGpsMessage(sSentence)
                aResetBytes = New Byte() {181, 98, 6, 4, 4, 0, 255, 7, 2, 0, 22, 121}
                moGPS.SendGpsMessage(aResetBytes)
            End If
        Catch ex As Exception
            MsgBox("Could not perform Cold Reset.  Please insure the port is open.")
        End Try
    End Sub

    ''' <summary>
    ''' Appends * followed by the two-digit hex checksum and CR LF, so $AB becomes $AB*03 followed
    ''' by CR LF.
    ''' </summary>
    Public Function BuildGPSSentence(ByVal i_sCommand As String) As String
        Return i_sCommand + "*" + GetChecksum(i_sCommand) + ControlChars.CrLf
    End Function

    ''' <summary>
    ''' XORs the character codes up to the first *, skipping every $. The first character is taken
    ''' as it stands, which equals XOR with 0. For $AB, 0x41 XOR 0x42 gives 0x03, formatted X2 as
    ''' 03. Convert.ToByte throws for characters above 255.
    ''' </summary>
    Public Function GetChecksum(ByVal sentence As String) As String
        Dim nChecksum As Integer
        For Each [cChar] As Char In sentence
            Select Case [cChar]
                Case "$"c
                    Continue For
                Case "*"c
                    Exit For
            End Select
            If nChecksum = 0 Then
                nChecksum = Convert.ToByte([cChar])
            Else
                nChecksum = nChecksum Xor Convert.ToByte([cChar])
            End If
        Next
        Return nChecksum.ToString("X2")
    End Function

    ''' <summary>
    ''' The offset never drops below zero here, while cmdSatMinus raises it without limit. Both
    ''' redraw from the last satellite update.
    ''' </summary>
    Private Sub cmdSatAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSatAdd.Click
        If mnSatOffset > 0 Then mnSatOffset -= 1
        UpdateSatPos(moLastSatUpdate)
    End Sub

    Private Sub cmdSatMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSatMinus.Click
        mnSatOffset += 1
        UpdateSatPos(moLastSatUpdate)
    End Sub

End Class
