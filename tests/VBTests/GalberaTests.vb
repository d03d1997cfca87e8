Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports GALBERA
Imports PsionTeklogix.Power

''' <summary>GALBERA (006): the GPS logger's jobs, driven from its window with the receiver stand-in.</summary>
Public Class GalberaTests

    ''' <summary>
    ''' Altitude and speed units are both set to index 1 before the window loads. The assertions
    ''' below expect readings ending in " ft" and " kph", so index 1 gives those units in the
    ''' window's fields.
    ''' </summary>
    <Fact>
    Public Sub StartLooksThenFixesShowsChosenUnitsAndStopEndsReading()
        Using s As New GalberaSession(Sub(o)
                                          o.pnAltitudeUnits = 1
                                          o.pnSpeedUnits = 1
                                      End Sub)
            ' The first click starts reading. The back colour turns blue at once, before any fix;
            ' it only becomes green after the receiver's data gives a fix, which is checked
            ' further down.
            s.Click("cmdGPSStartStop_Click")
            Assert.Equal(Color.Blue, s.Form.BackColor)
            s.WaitLog("State Change Fix Obtained")
            Dim oLog As List(Of String) = s.Log()
            ' Log() is newest first, so the earlier event has the larger index. For a log ["State
            ' Change Fix Obtained", "$GPGGA…", "State Change Looking For Signal"], the indexes are
            ' 2 > 0, so "looking" was logged before "fix".
            Assert.True(oLog.IndexOf("State Change Looking For Signal") > oLog.IndexOf("State Change Fix Obtained"))
            ' The fix is logged before the position fields are filled. Waiting for the speed text
            ' keeps the field checks below from reading empty boxes.
            GalberaSession.Pump(Function() s.Text("txtSpeed") <> "")
            Assert.Equal(Color.Green, s.Form.BackColor)
            Assert.StartsWith("39.069", s.Text("txtLatitude"))
            Assert.StartsWith("-84.634", s.Text("txtLongitude"))
            ' The altitude varies between sentences, so only its range is fixed: 860 to 869.x
            ' feet, with a unit suffix.
            Assert.Matches("^86\d\.\d+ ft$", s.Text("txtAltitude"))
            Assert.Equal("14.45 kph", s.Text("txtSpeed"))
            Assert.Equal("45.0", s.Text("txtDirection"))
            Assert.Equal({"1.2", "2.1", "1.7"}, {s.Text("txtHDOP"), s.Text("txtPDOP"), s.Text("txtVDOP")})

            ' The second click stops reading. The button text and menuFormState change inside the
            ' handler, but the comm state reaches the log later, so it is waited for before moGPS
            ' is checked.
            s.Click("cmdGPSStartStop_Click")
            Assert.Equal("Start", s.Text("cmdGPSStartStop"))
            Assert.Equal(GALBERA_Main.eFormState.eFormState_Stopped, s.Member("menuFormState"))
            s.WaitLog("GpsCommState:Stopped")
            Assert.Null(s.Member("moGPS"))
        End Using
    End Sub

    <Fact>
    Public Sub SatellitesShowBarsSkyPlotAndScroll()
        Using s As New GalberaSession()
            s.Click("cmdGPSStartStop_Click")
            ' "7:9:9" in txtNumSat shows the satellite sentences have been handled, so the bar
            ' labels and colours below are read only after that.
            GalberaSession.Pump(Function() s.Text("txtNumSat") = "7:9:9")
            Assert.Equal({"2", "44"}, {s.Text("lblSatNum1"), s.Text("lblSatSNR1")})
            Assert.Equal("20", s.Text("lblSatNum6"))
            Dim oBar1 As Panel = s.Member("pnStrength1"), oBar6 As Panel = s.Member("pnStrength6")
            Assert.Equal(Color.Green, oBar1.BackColor)
            Assert.Equal(Color.Blue, oBar6.BackColor)
            ' Bar 1 (SNR 44) is drawn taller than bar 6. Height follows signal strength, and
            ' colour separates the two bars' states (green and blue).
            Assert.True(oBar1.Height > oBar6.Height)

            s.Click("cmdSatMinus_Click")
            ' After cmdSatMinus, the first slot shows satellite 5, and slot 9 shows "XX" because
            ' no satellite is left to fill it. cmdSatAdd then moves the list back so slot 1 shows
            ' satellite 2 again.
            Assert.Equal({"5", "XX"}, {s.Text("lblSatNum1"), s.Text("lblSatNum9")})
            s.Click("cmdSatAdd_Click")
            Assert.Equal("2", s.Text("lblSatNum1"))

            s.Click("mnuSatalitePOS_Click")
            Dim oPlot As PictureBox = s.Member("picSats")
            Using oBmp As New Bitmap(oPlot.Width, oPlot.Height), g As Graphics = Graphics.FromImage(oBmp)
                ' The paint handler is called directly with a Graphics over an off-screen bitmap,
                ' so the sky plot's pixels can be counted without the panel being shown or
                ' repainted.
                GalberaSession.CallM(s.Form, "picSats_Paint", oPlot, New PaintEventArgs(g, oPlot.ClientRectangle))
                Dim nGreen As Integer = 0
                For x As Integer = 0 To oBmp.Width - 1 Step 1
                    For y As Integer = 0 To oBmp.Height - 1
                        If oBmp.GetPixel(x, y).ToArgb() = Color.LightGreen.ToArgb() Then nGreen += 1
                    Next
                Next
                ' At least 7 * 8 = 56 light-green pixels must be drawn.
                Assert.True(nGreen >= 7 * 8, "active satellites drawn: " & nGreen)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ViewMenuShowsOnePanelAndLogListsSentencesUntilCleared()
        Using s As New GalberaSession()
            Dim asPanels() As String = {"pnDebug", "pnMap", "pnSatalite", "pnSatalitePOS", "pnSatelliteDOP"}
            Dim asMenus() As String = {"mnuDebug", "mnuMap", "mnuSatalite", "mnuSatalitePOS", "mnuSataliteDOP"}
            ' The menus are clicked from last to first, so each click switches away from the panel
            ' the previous click showed. nView copies n for the lambda below.
            For n As Integer = asMenus.Length - 1 To 0 Step -1
                s.Click(asMenus(n) & "_Click")
                Dim nView As Integer = n
                ' Where keeps the indexes of the visible panels, so the result equals {n} only
                ' when exactly the panel for this menu is shown.
                Assert.Equal({nView}, Enumerable.Range(0, 5).Where(Function(i) CType(s.Member(asPanels(i)), Panel).Visible).ToArray())
                Assert.True(CType(s.Member(asMenus(n)), MenuItem).Checked)
            Next

            s.Click("cmdGPSStartStop_Click")
            ' Once the RMC sentence is logged, the GGA and GSV sentences are expected already in
            ' the list. Raw NMEA lines go to the same ListBox as the state messages.
            s.WaitLog("$GPRMC")
            Assert.Contains(s.Log(), Function(l) l.StartsWith("$GPGGA"))
            Assert.Contains(s.Log(), Function(l) l.StartsWith("$GPGSV"))
            s.Click("mnuClearLog_Click")
            Assert.Empty(s.Log())
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOkSavesEveryTabAndTheNextStartReadsThemBack()
        ' portNumber 0 starts no receiver; the options still get COM port 1. The dialog handler is
        ' registered before the click because mnuOptions_Click blocks in the modal dialog, and the
        ' timer ticks inside that dialog's loop.
        Using s As New GalberaSession(portNumber:=0)
            GalberaSession.OnDialog(Of fGALBERA_Options)(
                Sub(f)
                    ' c returns Object, so SelectedIndex, Text, Value and Checked are resolved
                    ' late, at run time, on each control.
                    Dim c = Function(sName As String) GalberaSession.Member(f, sName)
                    c("cboExport").SelectedIndex = 2
                    c("txtExportIP").Text = "127.0.0.1"
                    c("txtExportPort").Value = 9200
                    c("txtExportIPID").Text = "UNIT7"
                    c("cboBaud").SelectedIndex = 3
                    c("cboParity").SelectedIndex = 2
                    c("txtMapZoom").Value = 7
                    c("chkEnableMap").Checked = True
                    c("cboPeriod").SelectedIndex = 1
                    c("txtPeriodTime").Text = "30"
                    c("txtMarker").Text = "M0"
                    c("cboUnits").SelectedIndex = 2
                    c("cboDefaultView").SelectedIndex = 3
                    c("cboWAAS").SelectedIndex = 2
                    ' cmdOK_Click is invoked as the button would raise it. It closes the dialog,
                    ' and s.Click returns after that.
                    GalberaSession.CallM(f, "cmdOK_Click", Nothing, EventArgs.Empty)
                End Sub)
            s.Click("mnuOptions_Click")
            ' The label changes as soon as OK returns. This shows the chosen units are applied to
            ' the running window, not only saved.
            Assert.Equal("Speed(knots):", s.Text("lblSpeed"))
        End Using
        ' The session is disposed here. A new GALBERA_Options with the same arguments reads back
        ' the file that the dialog's OK saved.
        Dim o As New GALBERA_Options(240, 154)
        Assert.Equal(GALBERA_Options.eExportType.eExportType_TCP, o.penuExportType)
        Assert.Equal({"127.0.0.1", "9200", "UNIT7"}, {o.psExportIP, CStr(o.pnExportPort), o.psExportIPID})
        ' The combo indexes chosen above become these stored values: baud index 3 gives 9600 and
        ' parity index 2 gives 2. The zoom box's 7 is kept as is.
        Assert.Equal({9600L, 2L, 7L}, {o.pnBuadRate, o.peParity, o.pnMapZoomLevel})
        Assert.True(o.pbolAutoMap)
        Assert.Equal(GALBERA_Options.eExportPeriod.eExportPeriod_Time, o.penuExportPeriod)
        Assert.Equal(30.0, o.pdExportPeriodSeconds)
        Assert.Equal("M0", o.psExportPeriodMarker)
        Assert.Equal({2, 3}, {o.pnSpeedUnits, o.pnDefaultView})
        Assert.Equal(GALBERA_Options.eWAASState.eWAASState_Disable, o.penuWAAS)
    End Sub

    <Fact>
    Public Sub SerialListListsThePortsThatOpenAndSelectSetsThePortNumber()
        ' The session's constructor sets the port to 3, but the setup lambda runs after that and
        ' puts it back to 1. The window starts on COM1, while the receiver is reached as COM3.
        Using s As New GalberaSession(Sub(o) o.pnComPort = 1, portNumber:=3)
            Dim asListed As New List(Of String)
            GalberaSession.OnDialog(Of fSerialList)(
                Sub(f)
                    Dim oList As ListBox = GalberaSession.Member(f, "lstPorts")
                    asListed.AddRange(oList.Items.Cast(Of Object).Select(Function(i) i.ToString()))
                    ' If "COM3:" was not listed, IndexOf gives -1 and nothing is selected; the
                    ' Contains assertion after the click then fails.
                    oList.SelectedIndex = asListed.IndexOf("COM3:")
                    GalberaSession.CallM(f, "Button1_Click", Nothing, EventArgs.Empty)
                End Sub)
            s.Click("cmdList_Click")
            Assert.Contains("COM3:", asListed)
            ' Picking COM3: and pressing Button1 sets the port box to 3.
            Assert.Equal(3D, CType(s.Member("NumericUpDown1"), NumericUpDown).Value)

            ' The serial test on COM5, where nothing comes in before the connect wait ends (a byte only after 15 s).
            Dim sQuiet As String = s.ExportDir & "/quiet"
            ' socat makes a pty linked at sQuiet. Its far side reads for 15 s before writing one
            ' byte, so the serial test's connect wait ends with no data.
            Dim oQuiet As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("socat", "pty,link=" & sQuiet & ",raw,echo=0 SYSTEM:'timeout 15 cat; printf A; cat'") With {.UseShellExecute = False})
            Environment.SetEnvironmentVariable("GPS_PORT_COM5", sQuiet)
            Try
                ' The link appears only once socat is running. Waiting for it keeps the serial
                ' test from finding no device on COM5.
                GalberaSession.Pump(Function() File.Exists(sQuiet))
                Dim sBox As String = Nothing
                GalberaSession.OnDialog(Function(f) f.GetType().Name = "MessageBoxForm",
                    Sub(f)
                        sBox = CStr(GalberaSession.Member(f, "msgbox_text"))
                        Dim oButtons = f.Controls.OfType(Of Button)()
                        ' Cancel is pressed when such a button exists; otherwise the first button
                        ' is used, so the box always closes and Button2_Click returns.
                        Dim oPick As Button = If(oButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Cancel"), oButtons.First())
                        oPick.PerformClick()
                    End Sub)
                s.Click("Button2_Click")
                Assert.Equal("No data received", sBox)
            Finally
                ' The socat process and the COM5 mapping are removed even when an assertion fails,
                ' so a later session never finds COM5 mapped.
                oQuiet.Kill()
                Environment.SetEnvironmentVariable("GPS_PORT_COM5", Nothing)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ReceiverCommandsReachTheReceiverAndItsRepliesShowInTheLog()
        ' With WAAS disabled in the options, starting sends the WAAS-off command. The receiver
        ' writes each command it gets to its stderr, which ReceiverSaid searches.
        Using s As New GalberaSession(Sub(o) o.penuWAAS = GALBERA_Options.eWAASState.eWAASState_Disable)
            s.Click("cmdGPSStartStop_Click")
            s.WaitLog("Sent WAAS OFF")
            Assert.True(s.ReceiverSaid("command $PSRF151,00"))
            s.Click("mnuAntarisQuerySBAS_Click")
            s.WaitLog("UBLOX: SBAS/WAAS DISABLED")

            ' The log is cleared so that the "Looking For Signal" awaited below can only come from
            ' the reset, not from the first start.
            s.Click("mnuClearLog_Click")
            s.Click("mnuColdReset_Click")
            GalberaSession.Pump(Function() s.ReceiverSaid("cold start"))
            ' The cold reset reaches the receiver as this command. The ACK and the loss of signal
            ' then appear in the window's log.
            Assert.True(s.ReceiverSaid("command $PSRF104,0,0,0,4800"))
            s.WaitLog("UBLOX: ACK")
            s.WaitLog("State Change Looking For Signal")
        End Using
    End Sub

    <Fact>
    Public Sub SuspendThenResumeRestartsTheGps()
        Using s As New GalberaSession()
            s.Click("cmdGPSStartStop_Click")
            s.WaitLog("State Change Fix Obtained")
            ' The log is cleared first, so the order checked below covers only the suspend and
            ' resume.
            s.Click("mnuClearLog_Click")
            ' Suspend and resume are raised through PowerManagement.Simulate.
            PowerManagement.Simulate("SUSPEND", "RESUMING")
            s.WaitLog("State Change Fix Obtained")
            Dim oLog As List(Of String) = s.Log()
            ' Newest first again: the larger index is the older entry. The order was Stopped, then
            ' Running, then a new fix.
            Assert.True(oLog.IndexOf("GpsCommState:Stopped") > oLog.IndexOf("GpsCommState:Running"))
            Assert.True(oLog.IndexOf("GpsCommState:Running") > oLog.IndexOf("State Change Fix Obtained"))
            ' The button still reads Stop, so the window treats reading as running after the
            ' resume.
            Assert.Equal("Stop", s.Text("cmdGPSStartStop"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutAndKeyCommandsDialogsOpen()
        Using s As New GalberaSession(portNumber:=0)
            Dim asSeen As New List(Of String)
            ' Each OnDialog timer disposes itself after its first match. Both dialogs are modal,
            ' so each handler is registered just before the click that opens it.
            GalberaSession.OnDialog(Of fAbout)(Sub(f)
                                                   asSeen.Add(f.Text)
                                                   f.Close()
                                               End Sub)
            s.Click("mnuAbout_Click")
            GalberaSession.OnDialog(Of fGALBERA_Help)(Sub(f)
                                                          asSeen.AddRange(CType(GalberaSession.Member(f, "lstKeys"), ListBox).Items.Cast(Of String))
                                                          f.Close()
                                                      End Sub)
            s.Click("mnuShowHelp_Click")
            ' The About dialog opened first, so its title is the first entry; the key list entries
            ' follow.
            Assert.Equal("About", asSeen(0))
            Assert.Contains("F1 - Zoom In", asSeen)
            Assert.Contains("F5 - Refresh Map", asSeen)
        End Using
    End Sub
End Class
