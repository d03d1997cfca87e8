Imports System.Diagnostics
Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports GALBERA

''' <summary>GALBERA (006): map through the map service stand-in, hot keys, and the exports.</summary>
Public Class GalberaMapExportTests

    ''' <summary>A listener on a free port the options accept (1 to 10000).</summary>
    Private Shared Function Listen() As TcpListener
        ' Mod binds tighter than +, so the search starts between 9100 and 9599. For example,
        ' process Id 1234 gives 1234 Mod 500 = 234, so the search starts at 9334. This lets
        ' parallel test processes begin on different ports.
        For nPort As Integer = 9100 + Process.GetCurrentProcess().Id Mod 500 To 9999
            Dim oListener As New TcpListener(IPAddress.Loopback, nPort)
            Try
                ' Start throws SocketException when the port is taken. The empty Catch swallows
                ' it, and the loop moves on to the next port.
                oListener.Start()
                Return oListener
            Catch ex As SocketException
            End Try
        Next
        ' This is reached only when every port from the start up to 9999 refused to bind.
        Throw New InvalidOperationException("no free port")
    End Function

    ''' <summary>
    ''' The image is encoded as BMP and hashed with MD5 into base64. Two images can then be compared
    ''' as short strings, and a different string shows that the shown image changed.
    ''' </summary>
    Private Shared Function Pixels(ByVal i_oImage As Image) As String
        Using oStream As New MemoryStream()
            i_oImage.Save(oStream, Imaging.ImageFormat.Bmp)
            Return Convert.ToBase64String(System.Security.Cryptography.MD5.Create().ComputeHash(oStream.ToArray()))
        End Using
    End Function

    <Fact>
    Public Sub FixShowsTheMapKeysZoomPanAndRefreshAndAStoppedServiceShowsAnError()
        ' The listener only finds a free port. It is stopped right away so that the stub server
        ' can bind the same port.
        Dim oFree As TcpListener = Listen()
        Dim nPort As Integer = CType(oFree.LocalEndpoint, IPEndPoint).Port
        oFree.Stop()
        Dim oInfo As New ProcessStartInfo("mono", String.Format("""{0}/stubs/MapServer/bin/Debug/MapServer.exe"" {1}", GalberaSession.Root, nPort))
        oInfo.UseShellExecute = False
        ' Each line the stub server writes is collected. Requests and Count search these lines for
        ' what the application asked for.
        oInfo.RedirectStandardOutput = True
        Dim oServer As Process = Process.Start(oInfo)
        Dim asRequests As New List(Of String)
        AddHandler oServer.OutputDataReceived, Sub(o, e)
                                                   ' The output handler runs on another thread, so the
                                                   ' list is only touched under its lock.
                                                   SyncLock asRequests
                                                       If e.Data IsNot Nothing Then asRequests.Add(e.Data)
                                                   End SyncLock
                                               End Sub
        oServer.BeginOutputReadLine()
        ' A copy is taken under the lock, so assertions can enumerate it while more output keeps
        ' arriving.
        Dim Requests = Function() As String()
                           SyncLock asRequests
                               Return asRequests.ToArray()
                           End SyncLock
                       End Function
        ' Counts collected lines that contain the given text, for example "listening" or
        ' "map.gif".
        Dim Count = Function(sKind As String) Array.FindAll(Requests(), Function(l) l.Contains(sKind)).Length
        ' The setting GALBERA.exe.config holds: the map service is reached through a proxy on this machine.
        Dim oProxy As IWebProxy = WebRequest.DefaultWebProxy
        ' With the proxy pointed at the stub's port, every web request the application makes
        ' reaches the stub, whatever host it names.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & nPort)
        ' Idle connections close within the test: a connection timer still pending when the test domain unloads makes Mono's runner fail.
        Dim nIdle As Integer = ServicePointManager.MaxServicePointIdleTime
        ServicePointManager.MaxServicePointIdleTime = 500
        Try
            ' The session starts only after the stub reports that it is listening.
            GalberaSession.Pump(Function() Count("listening") > 0)
            Using s As New GalberaSession(Sub(o)
                                              o.pbolAutoMap = True
                                              o.pnDefaultView = 1
                                          End Sub)
                Dim oPicture As PictureBox = s.Member("PictureBox1")
                Dim oOptions As GALBERA_Options = s.Member("moOptions")
                ' The map is asked 80 pixels larger than the picture box in both directions. The
                ' request check below expects exactly this size; a 320x240 box, for example, must
                ' ask for "size=400x320".
                oOptions.pnMapWidth = oPicture.Width + 80
                oOptions.pnMapHeight = oPicture.Height + 80
                ' Zooming before any map has loaded only moves the zoom step.
                s.Click("mnuZoomOut_Click")
                ' Zoom Out moves the index to 3 here, and Zoom In then moves it back up before the
                ' first map loads.
                Assert.Equal(3, s.Member("mnZoomIndex"))
                s.Click("mnuZoomIn_Click")
                ' Starting the GPS with the automatic map on triggers the first map load, and the
                ' test waits for its timing line in the log.
                s.Click("cmdGPSStartStop_Click")
                s.WaitLog("Map Load Time")
                ' The load counts as finished once an image is shown and moMapquest has been
                ' cleared back to Nothing.
                GalberaSession.Pump(Function() oPicture.Image IsNot Nothing AndAlso s.Member("moMapquest") Is Nothing)
                oOptions.pbolAutoMap = False
                Assert.Contains(Requests(), Function(l) l.StartsWith("MapServer: mapImage latitude=39.069") AndAlso l.Contains("longitude=-84.634") AndAlso
                                    l.EndsWith(" zoom=5 size=" & oPicture.Width + 80 & "x" & oPicture.Height + 80))
                Assert.False(CType(s.Member("atxMapStatus"), ProgressBar).Visible)

                ' The hash of the image is taken before F3, so that the zoomed-out image can be
                ' told apart from it.
                Dim sShown As String = Pixels(oPicture.Image)
                GalberaSession.Key(Keys.F3)
                Assert.Equal(3, s.Member("mnZoomIndex"))
                Assert.NotEqual(sShown, Pixels(oPicture.Image))
                Dim nOffsetX As Integer = s.Member("mnOffsetX")
                GalberaSession.Key(Keys.Left)
                ' Each Left press lowers mnOffsetX by 5.
                Assert.Equal(nOffsetX - 5, s.Member("mnOffsetX"))
                GalberaSession.Key(Keys.F1)
                Assert.Equal(4, s.Member("mnZoomIndex"))

                ' The number of map image requests is noted before F5, so the refresh is proven by
                ' a higher count.
                Dim nAsked As Integer = Count("map.gif")
                GalberaSession.Key(Keys.F5)
                GalberaSession.Pump(Function() Count("map.gif") > nAsked AndAlso s.Member("moMapquest") Is Nothing)

                ' The stub is killed so that the next refresh meets a stopped service.
                Process.Start("kill", CStr(oServer.Id)).WaitForExit()
                oServer.WaitForExit(5000)
                ' The log is cleared so that WaitLog finds only the error from this refresh.
                s.Click("mnuClearLog_Click")
                s.Click("mnuRefreshMap_Click")
                s.WaitLog("Error:")
                GalberaSession.Pump(Function() s.Member("moMapquest") Is Nothing)
                Assert.False(CType(s.Member("atxMapStatus"), ProgressBar).Visible)
                ' The error line shown to the user must not contain the image address.
                Assert.DoesNotContain(".gif", s.Log().Find(Function(l) l.StartsWith("Error:")))
                s.Click("mnuDebug_Click")
                ' After the Debug menu, raw NMEA sentences such as $GPGGA appear in the log.
                s.WaitLog("$GPGGA")
            End Using
        Finally
            ' The process-wide proxy and idle time are restored, even when an assertion failed.
            WebRequest.DefaultWebProxy = oProxy
            ServicePointManager.MaxServicePointIdleTime = nIdle
            ' The wait is longer than the 500 ms idle time, so pooled connections close before the
            ' test ends.
            GalberaSession.Wait(1500)
            ' The stub is still running here only when the test stopped before it was killed.
            If Not oServer.HasExited Then Process.Start("kill", CStr(oServer.Id)).WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub FileKmlAndSatelliteExportsWriteTheirLinesWithTheMarker()
        Using s As New GalberaSession(Sub(o)
                                          ' Tiny distance steps let distance-period exports write
                                          ' several lines within the second each run waits.
                                          o.pdExportPerionLatitude = 0.00001
                                          o.pdExportPerionLogitude = 0.00001
                                      End Sub)
            Dim oOptions As GALBERA_Options = s.Member("moOptions")
            ' Run sets the export type and period, starts the GPS, and waits for a fix. It then
            ' presses the manual export with the given marker, lets exports run for a second, and
            ' stops the GPS.
            Dim Run = Sub(eType As GALBERA_Options.eExportType, ePeriod As GALBERA_Options.eExportPeriod, sMarker As String)
                          oOptions.penuExportType = eType
                          oOptions.penuExportPeriod = ePeriod
                          s.Click("mnuClearLog_Click")
                          s.Click("cmdGPSStartStop_Click")
                          s.WaitLog("State Change Fix Obtained")
                          ' The handler is registered before the click, because the marker prompt
                          ' is modal and the click returns only after the prompt closes.
                          GalberaSession.OnDialog(Of fNamePrompt)(Sub(f)
                                                                      GalberaSession.Member(f, "txtMarker").Text = sMarker
                                                                      GalberaSession.Member(f, "cmdOK").PerformClick()
                                                                  End Sub)
                          s.Click("cmdExportManual_Click")
                          GalberaSession.Wait(1000)
                          s.Click("cmdGPSStartStop_Click")
                      End Sub

            Run(GALBERA_Options.eExportType.eExportType_File, GALBERA_Options.eExportPeriod.eExportPeriod_Distance, "GATE")
            Dim asLines() As String = File.ReadAllLines(Directory.GetFiles(s.ExportDir, "GPS-*.txt")(0))
            Assert.Equal("Marker,Time,Longitude,Latitude,Alt", asLines(0))
            ' The first data line has either an empty marker or GATE, a 14-digit time, longitude,
            ' latitude, and an altitude of 263.
            Assert.Matches("^(GATE)?,\d{14},-84\.634\d+,39\.069\d+,263\.?\d*$", asLines(1))
            ' At least one line carries the marker from the manual export.
            Assert.Contains(asLines, Function(l) l.StartsWith("GATE,"))
            Assert.True(asLines.Length > 3)

            Run(GALBERA_Options.eExportType.eExportType_FileKML, GALBERA_Options.eExportPeriod.eExportPeriod_Manual, "POST")
            Dim sKml As String = File.ReadAllText(Directory.GetFiles(s.ExportDir, "GPS-*.kml")(0))
            ' The placemark is named marker-timestamp, and its coordinates run longitude,
            ' latitude, altitude.
            Assert.Matches("(?s)^<\?xml.*<Document>\s*<Placemark>\s*<name>POST-\d{14}</name>.*<coordinates>\s*-84\.634\d+,39\.069\d+,26\d.*</Placemark>\s*</Document>\s*</kml>\s*$", sKml)

            Run(GALBERA_Options.eExportType.eExportType_Satellite, GALBERA_Options.eExportPeriod.eExportPeriod_Distance, "")
            Dim sSats As String = File.ReadAllText(Directory.GetFiles(s.ExportDir, "GPS-Satellite-*.csv")(0))
            ' The expected CSV lines are joined with CRLF, and they include the totals, in order.
            Assert.Contains("Total Satellites,9" & vbCrLf & "Total Satellites with Valid IDs,9" & vbCrLf & "Total Active Satellites,7", sSats)
            Assert.Contains("ID,ACTIVE,SNR" & vbCrLf & "2,True,44" & vbCrLf, sSats)
        End Using
    End Sub

    <Fact>
    Public Sub TcpExportSendsEveryPeriodAndTheOptionsTestButtonConnects()
        ' This listener stays open, because the application connects to it directly.
        Dim oListener As TcpListener = Listen()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        Dim asLines As New List(Of String)
        ' Connections are accepted one after another, and each is read line by line until the
        ' client closes it. Stopping the listener makes AcceptTcpClient throw SocketException,
        ' which ends the thread.
        Dim oReader As New Threading.Thread(Sub()
                                                Try
                                                    While True
                                                        Using oClient As TcpClient = oListener.AcceptTcpClient(), oIn As New StreamReader(oClient.GetStream())
                                                            Dim sLine As String = oIn.ReadLine()
                                                            While sLine IsNot Nothing
                                                                SyncLock asLines
                                                                    asLines.Add(sLine)
                                                                End SyncLock
                                                                sLine = oIn.ReadLine()
                                                            End While
                                                        End Using
                                                    End While
                                                Catch ex As SocketException
                                                End Try
                                            End Sub)
        ' As a background thread, the reader cannot keep the test process alive.
        oReader.IsBackground = True
        oReader.Start()
        Dim Received = Function() As String()
                           SyncLock asLines
                               Return asLines.ToArray()
                           End SyncLock
                       End Function
        Try
            Using s As New GalberaSession(Sub(o)
                                              o.penuExportType = GALBERA_Options.eExportType.eExportType_TCP
                                              o.penuExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Time
                                              o.pdExportPeriodSeconds = 1
                                              o.psExportIP = "127.0.0.1"
                                              o.pnExportPort = nPort
                                              o.psExportIPID = "UNIT7"
                                          End Sub)
                ' Inside the options dialog, Test IP sends one line and shows a message box. The
                ' nested handler closes that message box, and then the dialog itself is closed.
                GalberaSession.OnDialog(Of fGALBERA_Options)(
                    Sub(f)
                        GalberaSession.OnDialog(Function(oBox) oBox.GetType().Name = "MessageBoxForm", Sub(oBox) oBox.Close())
                        GalberaSession.CallM(f, "cmdTestIP_Click", Nothing, EventArgs.Empty)
                        f.Close()
                    End Sub)
                s.Click("mnuOptions_Click")
                ' In Like, each # is one digit, so the test line must carry a 14-digit time and
                ' the exact fix position.
                Assert.Contains(Received(), Function(l) l Like "UNIT7,##############,-84.6345866,39.069535,263")

                s.Click("cmdGPSStartStop_Click")
                ' Periodic lines have an empty second field and a trailing comma, unlike the test
                ' line. With a 1-second period, at least two of them must arrive.
                GalberaSession.Pump(Function() Received().Count(Function(l) l Like "UNIT7,,*,-84.634*,39.069*,26*,") >= 2)
                s.Click("cmdGPSStartStop_Click")
            End Using
        Finally
            ' Stopping the listener also ends the reader thread.
            oListener.Stop()
        End Try
    End Sub
End Class
