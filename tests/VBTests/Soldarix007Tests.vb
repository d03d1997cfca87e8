Imports System.Data.SqlServerCe
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Soldarix.Technology

''' <summary>
''' 007 SoldarixTechnology from its start (Code.Program.Main, as the program runs) against the sync server
''' stand-in on a free port. Each test runs in an AppDomain of its own, whose config is this project's
''' App.config with that port in SyncServiceURL: Mono's WinForms delivers every posted UI callback (timers, status changes) to the first thread
''' that made a control in the domain, and the program keeps its state in shared fields.
''' </summary>
Public Class Soldarix007Tests

    Private Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' The database lives under the domain's base directory. Tests open it with their own
    ''' connections between runs of the program.
    ''' </summary>
    Private Shared ReadOnly DbFile As String = Path.Combine(Dir, "Library/Database/sigsafe.sdf")
    Private Shared ReadOnly ConnString As String = "Data Source=" & DbFile
    ''' <summary>
    ''' _data is the server's working file, new for each scenario. _server is kept so ServerDown can
    ''' stop it partway, and StopServer in RunScenario's Finally tolerates that.
    ''' </summary>
    Private Shared _data As String
    Private Shared _server As SyncServer.ScopeServer

    ''' <summary>Runs the scenario in a new domain whose config names a free port for the sync server.</summary>
    Private Shared Sub InOwnDomain(ByVal scenario As String)
        ' The scenario name travels both as an argument and as domain data "scenario".
        ' RunScenario, running inside the new domain, reads it back.
        Soldarix007Program.InNewDomain(scenario, Nothing, AddressOf RunScenario, "scenario", scenario)
    End Sub

    Private Shared Sub RunScenario()
        _data = Path.Combine(Path.GetTempPath(), "soldarix007-server-" & Guid.NewGuid().ToString("N") & ".xml")
        Try
            StartServer()
            ' Finds the private shared method by name. Invoke wraps its exceptions, which is why
            ' the catch unwraps InnerException.
            GetType(Soldarix007Tests).GetMethod(CStr(AppDomain.CurrentDomain.GetData("scenario")), BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Catch ex As Exception
            ' Recorded as text under the domain key "failure" instead of being thrown out of
            ' RunScenario.
            AppDomain.CurrentDomain.SetData("failure", If(ex.InnerException, ex).ToString())
        Finally
            StopServer()
            File.Delete(_data)
            ' StatusDisplay sets BATTERY_PERCENT, and clearing it here keeps it from reaching the
            ' next scenario.
            Environment.SetEnvironmentVariable("BATTERY_PERCENT", Nothing)
        End Try
    End Sub

    Private Shared Sub StartServer()
        ' The server listens on the domain's "port" value, keeps its state in _data and takes its
        ' starting rows from server-data.xml.
        Dim server As New SyncServer.ScopeServer(CInt(AppDomain.CurrentDomain.GetData("port")), _data, Path.Combine(Dir, "server-data.xml"))
        server.Start()
        _server = server
    End Sub

    Private Shared Sub StopServer()
        ' The null check allows ServerDown's early stop followed by the one in Finally.
        If _server IsNot Nothing Then _server.Stop()
        _server = Nothing
    End Sub

    ''' <summary>
    ''' Runs the program on this thread until until() is True for the home screen (checked every 200 ms once
    ''' its start is over), answering every message box: the first-time/major-update prompt ("First Time
    ''' Run") with answer, any other with its first button. Gives the captions of the boxes seen.
    ''' </summary>
    Private Shared Function Run(ByVal answer As String, ByVal until As Func(Of Form, Boolean), Optional ByRef sawSyncProgress As Boolean = False) As List(Of String)
        Dim prompts As New List(Of String)
        Dim failure As Exception = Nothing
        Dim progress, activated As Boolean
        ' Each tick checks the 60-second deadline. The TimeoutException is caught below, which
        ' closes every form.
        Dim deadline = Date.Now.AddSeconds(60)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Try
                    Dim boxShown As Boolean = False
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        If f.GetType().Name = "MessageBoxForm" Then
                            boxShown = True
                            prompts.Add(f.Text)
                            Dim buttons = f.Controls.OfType(Of Button)().ToList()
                            ' answer is used only for the "First Time Run" box, compared with &
                            ' removed because button texts may carry a mnemonic marker. Every
                            ' other box gets its first button.
                            Dim pick = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer AndAlso f.Text = "First Time Run")
                            If pick Is Nothing Then pick = buttons.First()
                            pick.PerformClick()
                        End If
                    Next
                    Dim home = Application.OpenForms.OfType(Of frmHome)().FirstOrDefault()
                    If Date.Now > deadline Then Throw New TimeoutException("the home screen never got there; boxes: " & String.Join(", ", prompts))
                    ' The empty branch skips a tick that answered a box or found no visible home
                    ' screen.
                    If boxShown OrElse home Is Nothing OrElse Not home.Visible Then
                    ElseIf Not activated Then
                        ' The start is over once the version is shown or the prompt was answered No.
                        If Text(home, "lblVersion").StartsWith("Version: ") OrElse (prompts.Count > 0 AndAlso answer = "No") Then
                            ' Xvfb has no window manager to activate the shown window: do what it would.
                            activated = True
                            GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(home, {EventArgs.Empty})
                        End If
                    ElseIf until(home) Then
                        ' The timer stops before the home screen closes, so no tick runs on a
                        ' closing form.
                        timer.Stop()
                        home.Close()
                    End If
                Catch ex As Exception
                    failure = ex
                    timer.Stop()
                    ' On any failure every open form is closed, ending the run, and the exception
                    ' is rethrown after Main.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        f.Close()
                    Next
                End Try
            End Sub
        ' The progress screen may come and go between two ticks: its default instance says when it shows.
        AddHandler Screen("frmSyncProgress").VisibleChanged, Sub(f, e) progress = progress OrElse CType(f, Form).Visible
        ' The timer is created and started on this thread before Main, so it ticks inside the
        ' message loop that Main runs here.
        timer.Start()
        Code.Program.Main()
        timer.Dispose()
        If failure IsNot Nothing Then Throw failure
        ' sawSyncProgress is set only on a run without failure.
        sawSyncProgress = progress
        Return prompts
    End Function

    Private Shared Function Text(ByVal form As Form, ByVal name As String) As String
        ' Searches nested controls, and First throws when the name is absent, failing the
        ' scenario.
        Return form.Controls.Find(name, True).First().Text
    End Function

    Private Shared Function Scalar(ByVal sql As String) As Object
        ' A new connection per query, closed by Using, so the test holds none while the program
        ' runs.
        Using cn As New SqlCeConnection(ConnString)
            cn.Open()
            Return New SqlCeCommand(sql, cn).ExecuteScalar()
        End Using
    End Function

    Private Shared Sub Execute(ByVal sql As String)
        Using cn As New SqlCeConnection(ConnString)
            cn.Open()
            Dim cmd As New SqlCeCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A first start answered Yes, leaving the synchronised database and the home screen's texts.</summary>
    Private Shared Function FirstSync(Optional ByRef sawSyncProgress As Boolean = False) As Dictionary(Of String, String)
        ' With no database file the start is a first run, so exactly one "First Time Run" prompt
        ' appears and is answered Yes.
        File.Delete(DbFile)
        Dim shown As New Dictionary(Of String, String)
        ' On the first tick after activation the three labels are recorded, and returning True
        ' ends the run.
        Dim prompts = Run("Yes", Function(home)
                                     For Each name In {"lblLocation", "lblVersion", "lblLastSync"}
                                         shown(name) = Text(home, name)
                                     Next
                                     Return True
                                 End Function, sawSyncProgress)
        Assert.Equal({"First Time Run"}, prompts.ToArray())
        Return shown
    End Function

    ''' <summary>Renames the client's location on the server, as the office would.</summary>
    Private Shared Sub RenameLocationOnServer(ByVal name As String)
        Dim doc = XDocument.Load(_data)
        ' Single fails if tblLocations appears other than once. Location 1 is the row the program
        ' shows.
        Dim row = doc.Root.Elements("table").Single(Function(t) t.@name = "tblLocations").Elements("row").First(Function(r) r.@location_id = "1")
        row.SetAttributeValue("location_name", name)
        row.SetAttributeValue("_version", Nothing)
        doc.Save(_data)
    End Sub

    ''' <summary>Clicks Sync Now once, then waits for done().</summary>
    Private Shared Function SyncNowUntil(ByVal done As Func(Of Form, Boolean)) As Func(Of Form, Boolean)
        ' Each returned function has its own flag. The first call clicks Sync Now and returns
        ' False, and later calls defer to done.
        Dim clicked As Boolean = False
        Return Function(home)
                   If clicked Then Return done(home)
                   clicked = True
                   CType(home.Controls.Find("btnSyncNow", True).First(), Button).PerformClick()
                   Return False
               End Function
    End Function

    <Fact>
    Public Sub FirstStart_AnsweredYes_SyncsAndShowsTheSiteVersionAndLastSync()
        ' NameOf keeps each Fact tied to its private scenario method, which RunScenario finds by
        ' name.
        InOwnDomain(NameOf(FirstStartYes))
    End Sub

    Private Shared Sub FirstStartYes()
        Dim sawProgress As Boolean
        Dim shown = FirstSync(sawProgress)

        Assert.True(sawProgress)
        Assert.Equal("Riverside Build", shown("lblLocation"))
        Assert.Equal("Version: 1.0.0", shown("lblVersion"))
        ' The label shows lastsync_date in "MMM d, yyyy HH:mm", so the two match to the minute.
        Dim lastSync = CDate(Scalar("SELECT lastsync_date FROM tblDevices WHERE deviceuniqueid = 'STANDIN-DEVICE-0001'"))
        Assert.Equal(lastSync.ToString("MMM d, yyyy HH:mm"), shown("lblLastSync"))
    End Sub

    <Fact>
    Public Sub FirstStart_AnsweredNo_StopsWithoutADatabase()
        InOwnDomain(NameOf(FirstStartNo))
    End Sub

    Private Shared Sub FirstStartNo()
        ' Answering No leaves no database file, and the label reads "N/A".
        File.Delete(DbFile)
        Dim lastSync As String = Nothing
        Dim prompts = Run("No", Function(home)
                                    lastSync = Text(home, "lblLastSync")
                                    Return True
                                End Function)

        Assert.Equal({"First Time Run"}, prompts.ToArray())
        Assert.False(File.Exists(DbFile))
        Assert.Equal("N/A", lastSync)
    End Sub

    <Fact>
    Public Sub LaterStart_OpensTheDatabase_FindsDeviceAndLocation_AndChecksItsVersion()
        InOwnDomain(NameOf(LaterStart))
    End Sub

    Private Shared Sub LaterStart()
        FirstSync()
        RenameLocationOnServer("Riverside Build - not synced")
        Dim location As String = Nothing
        ' The server's name changed but the screen still shows the first-synced name, so a later
        ' start takes the location from the local database without syncing, and no prompt appears.
        Dim prompts = Run("No", Function(home)
                                    location = Text(home, "lblLocation")
                                    Return True
                                End Function)
        Assert.Empty(prompts)
        Assert.Equal("Riverside Build", location)

        ' A database older than database_version asks for the major update; No stops there.
        Execute("UPDATE tblVersion SET no = 0.5")
        prompts = Run("No", Function(home) True)
        Assert.Equal({"First Time Run"}, prompts.ToArray())
        Assert.Equal(0.5, CDbl(Scalar("SELECT no FROM tblVersion")), 3)
    End Sub

    <Fact>
    Public Sub SyncNow_RunsTheSyncAndRefreshesTheHomeScreen()
        InOwnDomain(NameOf(SyncNow))
    End Sub

    Private Shared Sub SyncNow()
        FirstSync()
        RenameLocationOnServer("Riverside Build - North Gate")
        ' Ends when the renamed location and the post-sync message both show after the click.
        Dim prompts = Run("No", SyncNowUntil(Function(home) Text(home, "lblLocation") = "Riverside Build - North Gate" AndAlso Text(home, "lblSyncMsg") = "Last Synchronised:"))
        Assert.Empty(prompts)
    End Sub

    <Fact>
    Public Sub TimedSync_RunsEverySyncFreqSeconds()
        InOwnDomain(NameOf(TimedSync))
    End Sub

    Private Shared Sub TimedSync()
        FirstSync()
        ' Nothing is clicked here, so the new name can only arrive through the timed sync, now
        ' every 2 seconds.
        Execute("UPDATE tblDevices SET sync_freq = 2")
        RenameLocationOnServer("Riverside Build - Timed")

        Dim prompts = Run("No", Function(home) Text(home, "lblLocation") = "Riverside Build - Timed")
        Assert.Empty(prompts)
    End Sub

    <Fact>
    Public Sub SyncNow_WithTheServerDown_LogsTheErrorAndGoesOn()
        InOwnDomain(NameOf(ServerDown))
    End Sub

    Private Shared Sub ServerDown()
        FirstSync()
        ' The server stops after the first sync. Deleting sync.txt means the text checked below
        ' comes from this run, and the error count must rise by exactly one.
        StopServer()
        File.Delete(Path.Combine(Dir, "sync.txt"))
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM tblDeviceErrors"))
        Dim prompts = Run("No", SyncNowUntil(Function(home) Text(home, "lblSyncMsg") = "Sync unavailable: (retrying)"))

        Assert.Empty(prompts)
        Assert.Contains("Synchronisation Error Exception", File.ReadAllText(Path.Combine(Dir, "sync.txt")))
        Assert.Equal(before + 1, CInt(Scalar("SELECT COUNT(*) FROM tblDeviceErrors")))
    End Sub

    <Fact>
    Public Sub StatusDisplay_ShowsClockAndWarnsOfALowBattery()
        InOwnDomain(NameOf(StatusDisplay))
    End Sub

    Private Shared Sub StatusDisplay()
        FirstSync()
        Dim clock As String = Nothing
        Dim record = Path.GetTempFileName()
        ' The file named in STANDIN_LOG collects the reset calls looked for below.
        Environment.SetEnvironmentVariable("STANDIN_LOG", record)
        Dim prompts = Run("No", Function(home)
                                    If clock Is Nothing Then
                                        clock = Text(home, "lblDateTime")
                                        Environment.SetEnvironmentVariable("BATTERY_PERCENT", "10")
                                        ' The clock reaches 23:59, when the home screen restarts the device.
                                        OpenNETCF.WindowsCE.DateTimeHelper.LocalTime = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.Date.AddSeconds(86338)
                                    End If
                                    ' The run ends once the low-battery label and a recorded reset
                                    ' have both appeared.
                                    Return Text(home, "lblBatteryState") = "Battery Low" AndAlso System.Text.RegularExpressions.Regex.IsMatch(File.ReadAllText(record), "(Soft|Hard)Reset")
                                End Function)
        Environment.SetEnvironmentVariable("STANDIN_LOG", Nothing)

        Assert.Empty(prompts)
        Assert.Contains("SoftReset", File.ReadAllText(record))
        Assert.DoesNotContain("HardReset", File.ReadAllText(record))
        File.Delete(record)
        ' IndexOf(",") + 2 keeps the month, the day, the comma and the space after it, compared
        ' with the same prefix of today's local time.
        Assert.Equal(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, "), clock.Substring(0, clock.IndexOf(",") + 2))
        ' The 10 percent set above is logged as a device error with that value in its message.
        Assert.NotEqual(0, CInt(Scalar("SELECT COUNT(*) FROM tblDeviceErrors WHERE error_message = 'Battery Low - 10'")))
    End Sub

End Class
