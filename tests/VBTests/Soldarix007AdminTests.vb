Imports System.Configuration
Imports System.Data.SqlServerCe
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports DorsaVel.WAP
Imports Soldarix.DataEntities
Imports Soldarix.Technology
Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa.Code.Helpers.Win32.Upek

''' <summary>
''' 007's admin jobs from frmAdmin (diagnostics, sensor reset, database rebuild and maintenance,
''' server time, software update, SendDB) against the web server stand-in on the port that
''' App.config's WebServiceURL names. Device actions are recorded to STANDIN_LOG; message boxes
''' are answered Yes as they open.
''' </summary>
Public Class Soldarix007AdminTests
    Implements IDisposable

    ''' <summary>
    ''' Shared fields initialise in the order written. WebRoot and WebLog must come before Server,
    ''' because StartServer uses them.
    ''' </summary>
    Private Shared ReadOnly WebRoot As String = Path.Combine(Path.GetTempPath(), "web007-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly WebLog As New StringWriter()
    ''' <summary>
    ''' One server serves all tests in the class, on port 18732. The device URL and the upload proxy
    ''' below point at that port.
    ''' </summary>
    Private Shared ReadOnly Server As WebServer.StandInServer = StartServer()

    Private ReadOnly _db As String = Path.Combine(General.AppPath, "Library/Database/sigsafe.sdf")
    ''' <summary>
    ''' GetTempFileName creates the file empty, so Recorded() can read it before anything has been
    ''' recorded.
    ''' </summary>
    Private ReadOnly _record As String = Path.GetTempFileName()
    Private ReadOnly _boxes As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while a message loop runs; the modal loop of a message box
    ''' counts. This lets boxes be answered while a click handler is blocked in one.
    ''' </summary>
    Private ReadOnly _answer As New Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        Environment.SetEnvironmentVariable("STANDIN_LOG", _record)
        ' Other tests' database is kept aside; this one holds the version row the program reads.
        If File.Exists(_db) Then File.Move(_db, _db & ".kept")
        ' CreateDatabase fails if the file exists, so the earlier file is moved aside first. The
        ' version row written here is what DBVersion() later returns as 1.5.
        Call New SqlCeEngine(AppConfig.conn_sigsafe).CreateDatabase()
        Using cn As New SqlCeConnection(AppConfig.conn_sigsafe)
            cn.Open()
            Call New SqlCeCommand("CREATE TABLE tblVersion (no real, version_date datetime)", cn).ExecuteNonQuery()
            Dim cmd As New SqlCeCommand("INSERT INTO tblVersion (no, version_date) VALUES (@no, @date)", cn)
            cmd.Parameters.AddWithValue("@no", 1.5F)
            cmd.Parameters.AddWithValue("@date", DateTime.Now)
            cmd.ExecuteNonQuery()
        End Using
        ' Device id 7 is what the diagnostics label and the uploads/7 folder check. The software
        ' URL points at the server on port 18732.
        SetGlobal("g_Device", New tblDevices With {.device_id = 7, .is_showexit_btn = True, .is_update_available = True,
                                                   .software_version_url = "http://127.0.0.1:18732/library/software/SoldarixCAB.cab"})
        SetGlobal("g_Location", New tblLocations With {.location_name = "Test site"})
        AddHandler _answer.Tick, AddressOf AnswerBoxes
        _answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _answer.Dispose()
        ' Only forms owned by this thread are closed. sigsafe*.sdf also removes the sigsafe2
        ' copies that RebuildDB leaves.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) Not o.InvokeRequired).ToList()
            f.Close()
        Next
        For Each f As String In Directory.GetFiles(Path.GetDirectoryName(_db), "sigsafe*.sdf")
            File.Delete(f)
        Next
        If File.Exists(_db & ".kept") Then File.Move(_db & ".kept", _db)
        Environment.SetEnvironmentVariable("STANDIN_LOG", Nothing)
        File.Delete(_record)
    End Sub

    <Fact>
    Public Sub DiagnosticsShowVersionDatabaseDeviceSensorAndConnection()
        ' Both values are set before the form opens, because the diagnostics labels are filled
        ' from them as it loads.
        General.DeviceUniqueID = OpenNETCF.WindowsCE.DeviceManagement.GetDeviceID()
        ScanningManager.UPEKSensorVersion = CInt(ScanningManager.GetUPEKSensorVersion())
        Dim admin As frmAdmin = ShowAdmin()
        ClickOn(admin, "btnDiagnostic")
        ' Single fails if no diagnostics window, or more than one, is visible after the click.
        Dim diag As frmDiagnostic = Application.OpenForms.OfType(Of frmDiagnostic)().Single(Function(f) f.Visible)
        BringForward(diag)

        Assert.Matches("^Version: \d", Find(diag, "lblVersion").Text)
        ' Whole kilobytes by integer division: a 73,728-byte file shows "DB Size: 72KB".
        Assert.Equal("DB Size: " & (New FileInfo(_db).Length \ 1024) & "KB", Find(diag, "lblDBSize").Text)
        Assert.Equal("Device No: 7", Find(diag, "lblDevNo").Text)
        Assert.Equal("FP Reader: " & ScanningManager.GetUPEKSensorVersion(), Find(diag, "lblFPReader").Text)
        Assert.NotEmpty(General.DeviceUniqueID)
        Assert.Equal(General.DeviceUniqueID, Find(diag, "lblUniqueID").Text)
        Assert.Matches("^Internet: (True|False)$", Find(diag, "lblInternet").Text)
    End Sub

    <Fact>
    Public Sub ResetSensorClosesAndPowersItForTheNextOpen()
        Dim power As New TalsaliaPowerMgmt()
        ' The sensor is powered off and marked open and reading first, so the assertions can only
        ' pass if the reset turned power on and cleared both flags.
        power.SetPower(PeripheralTypes.FingerPrint, Manufacturers.Upek, Interfaces.SSB_FingerPrint, False)
        ScanningManager.UpekReader.OpenReader()
        ScanningManager.UpekReader.StartReading(True)
        ScanningManager.IsOpened = True
        ScanningManager.IsReading = True

        ClickOn(ShowDiagnostic(), "btnResetSensor")

        Dim state As PeripheralPowered = PeripheralPowered.Unknown
        power.GetPower(PeripheralTypes.FingerPrint, Manufacturers.Upek, Interfaces.SSB_FingerPrint, state)
        Assert.Equal(PeripheralPowered.On, state)
        Assert.False(ScanningManager.IsOpened)
        Assert.False(ScanningManager.IsReading)
    End Sub

    <Fact>
    Public Sub RebuildDatabaseRenamesTheFileAndAsksForTheReset()
        ClickOn(ShowDiagnostic(), "btnRebuildDB")

        ' The rebuild renames sigsafe.sdf rather than deleting it. Exactly one sigsafe2*.sdf must
        ' remain, and the soft reset is recorded instead of done.
        Assert.False(File.Exists(_db))
        Assert.Single(Directory.GetFiles(Path.GetDirectoryName(_db), "sigsafe2*.sdf"))
        Assert.Contains("SoftReset", Recorded())
    End Sub

    <Fact>
    Public Sub ServerTimeIsShownAndTheClockSetIsRecorded()
        ClickOn(ShowDiagnostic(), "btnServerTime")

        ' _boxes(0) is the first box AnswerBoxes saw during the click, the one showing the server
        ' time.
        Assert.StartsWith("Server Time: ", _boxes(0))
        Assert.Contains("-> 200 GetTime", WebLog.ToString())
        Assert.Contains("DateTimeHelper set LocalTime", Recorded())
    End Sub

    <Fact>
    Public Sub UpdateCheckDownloadsTheCabAndRunsTheUpdater()
        Dim updater As String = Path.Combine(General.AppPath, "../SoldarixUpdate/SoldarixUpdate.exe")
        Directory.CreateDirectory(Path.GetDirectoryName(updater))
        ' The updater is copied to the path the program starts it from. The cab is deleted so the
        ' byte comparison shows a fresh download.
        File.Copy(RepoFile("stubs/WebServer/SoldarixUpdate/SoldarixUpdate.exe"), updater, True)
        Dim cab As String = Path.Combine(General.AppPath, "Library/Install/SoldarixCAB.cab")
        If File.Exists(cab) Then File.Delete(cab)

        ClickOn(ShowDiagnostic(), "btnUpdateCheck")

        Assert.Equal(File.ReadAllBytes(Path.Combine(WebRoot, "files/SoldarixCAB.cab")), File.ReadAllBytes(cab))
        ' The updater runs as its own process, so its record line is waited for rather than read
        ' at once.
        WaitFor(Function() Recorded().Contains("SoldarixUpdate started"))
        Assert.Contains(New FileInfo(cab).Length & " bytes in ", Recorded())
        File.Delete(cab)

        ' The home screen's timed download, while the device is unattended, keeps the package for its Install button.
        Dim home As New frmHome()
        General.AppUserState = General.ApplicationUserState.Normal
        ' Power is forced unattended for the timer tick only; the Finally restores it even if the
        ' tick throws.
        ZendaRa.DeviceUtilities.ForcePowerUnattended()
        Try
            GetType(frmHome).GetMethod("DeviceUpgradeTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(home, {Nothing, EventArgs.Empty})
        Finally
            ZendaRa.DeviceUtilities.ForcePowerOn()
        End Try
        ClickOn(home, "btnInstall")
        ' The prompt must match the program's text exactly, as AnswerBoxes captured it.
        Assert.Contains("A new version is avalaible to install. Would you like to Install Now?", _boxes)
        home.Dispose()
        File.Delete(cab)
    End Sub

    <Fact>
    Public Sub ShrinkRepairAndCompactKeepTheDatabaseInUse()
        Using cn As New SqlCeConnection(AppConfig.conn_sigsafe)
            cn.Open()
            Call New SqlCeCommand("CREATE TABLE tblScratch (data image)", cn).ExecuteNonQuery()
            Dim cmd As New SqlCeCommand("INSERT INTO tblScratch (data) VALUES (@data)", cn)
            ' A 262,144-byte blob (upper bound 262143) is written and its table dropped, leaving
            ' free space that Shrink can give back.
            cmd.Parameters.AddWithValue("@data", New Byte(262143) {})
            cmd.ExecuteNonQuery()
            Call New SqlCeCommand("DROP TABLE tblScratch", cn).ExecuteNonQuery()
        End Using
        Dim before As Long = New FileInfo(_db).Length
        Dim admin As frmAdmin = ShowAdmin()
        Assert.True(admin.btnShrink.Visible)

        admin.btnShrink.PerformClick()
        Assert.True(New FileInfo(_db).Length < before)
        admin.btnRepair.PerformClick()
        ' The version row still reads 1.5 after Repair and after Compact, so the data survived
        ' both.
        Assert.Equal(1.5F, General.DBVersion())
        admin.btnCompact.PerformClick()
        Assert.Contains("Finished compacting", _boxes)
        Assert.Equal(AppConfig.db_password, Code.Sync.ClientDatabaseSchema.clientPassword)
        Assert.Equal(1.5F, General.DBVersion())
    End Sub

    <Fact>
    Public Sub SendDBUploadsAndShowsUploaded()
        ' The proxy setting SoldarixTechnology.exe.config holds: the vendor's upload address goes to the stand-in.
        Dim oldProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:18732", True)
        Try
            Dim admin As frmAdmin = ShowAdmin()
            admin.btnSendDB.PerformClick()

            Assert.Equal("Uploaded", Find(admin, "lblSendMsg").Text)
            ' Uploads are stored under the device id; Single requires exactly one file there.
            Dim stored As String = Directory.GetFiles(Path.Combine(WebRoot, "uploads/library/software/uploads/7")).Single()
            Assert.Equal(File.ReadAllBytes(_db), File.ReadAllBytes(stored))
        Finally
            WebRequest.DefaultWebProxy = oldProxy
        End Try
    End Sub

#Region " Helpers "

    Private Shared Function StartServer() As WebServer.StandInServer
        ' The configuration system must be restored before the server and the tests run.
        KeepClientConfiguration()
        StartServer = New WebServer.StandInServer(18732, WebRoot, WebLog)
        StartServer.Start()
    End Function

    ''' <summary>The SOAP client loads System.Web, whose start swaps Mono's configuration system for
    ''' the web one; in xunit's AppDomain that one no longer reads this assembly's App.config (a
    ''' program started as an exe keeps its settings). The swap happens once; the client one is put back.</summary>
    Private Shared Sub KeepClientConfiguration()
        Dim field As FieldInfo = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim client As Object = field.GetValue(Nothing)
        ' Creating the SOAP client triggers the swap; the object is not otherwise used.
        Dim soap As New Soldarix.Technology.ServerTime.ServerTime()
        field.SetValue(Nothing, client)
    End Sub

    Private Shared Function RepoFile(ByVal name As String) As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(d, name))
            ' TrimEnd drops a trailing "/" so GetDirectoryName goes up one folder each pass.
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        End While
        Return Path.Combine(d, name)
    End Function

    Private Function Recorded() As String
        Return File.ReadAllText(_record)
    End Function

    ''' <summary>Answers each message box Yes as it opens, keeping its text.</summary>
    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' ToList snapshots the boxes first, because setting DialogResult closes a box and changes
        ' OpenForms during the loop.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            _boxes.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.DialogResult = DialogResult.Yes
        Next
    End Sub

    Private Shared Function ShowAdmin() As frmAdmin
        ShowAdmin = New frmAdmin()
        ShowAdmin.Show()
        BringForward(ShowAdmin)
    End Function

    Private Shared Function ShowDiagnostic() As frmDiagnostic
        ShowDiagnostic = New frmDiagnostic()
        ShowDiagnostic.Show()
        BringForward(ShowDiagnostic)
    End Function

#End Region

End Class
