Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Soldarix.Technology
Imports ZendaRa.Code.Helpers.Win32.Upek

''' <summary>
''' Runs a 007 job from the program's start, as Code.Program.Main runs it, in an AppDomain of its own
''' (Mono posts UI callbacks to the domain's first UI thread; 007 keeps its state in shared fields): a
''' config naming a free port for the sync server stand-in and a database of its own, a first sync
''' answered Yes, the finger images in a UPEK_FINGER_DIR of its own, GPS_FIX set. Once the home screen is
''' up, the job (a Shared method of the holder) runs on the program's thread.
''' </summary>
Friend Module Soldarix007Program

    ''' <summary>The message boxes the job met (caption: text), other than the first-time prompt; the job
    ''' clears those it expects, and any left over fail it.</summary>
    Friend ReadOnly Boxes As New List(Of String)
    Private _fingers As String, _deadline As Date
    ''' <summary>The sync server stand-in's data file in this run; a holder's Shared Seed(file), if it has one, adds rows to it before the first sync (the finger images are in UPEK_FINGER_DIR by then).</summary>
    Friend ServerData As String

    ''' <summary>Runs the job in a new domain whose config names a free port for the sync server and a database of its own.</summary>
    Friend Sub InOwnDomain(ByVal holder As Type, ByVal job As String)
        ' The program's database of its own, apart from other runs of the 007 tests.
        Dim db = Path.Combine(Path.GetTempPath(), "run007-" & Guid.NewGuid().ToString("N") & ".sdf")
        InNewDomain(job, db, AddressOf RunJob, "job", job, "holder", holder.AssemblyQualifiedName)
        File.Delete(db)
    End Sub

    ''' <summary>
    ''' Runs callback in a new domain (named name, with the given data pairs) whose config is this project's with a
    ''' free port for the sync server stand-in (domain data "port") and, unless db is Nothing, that database.
    ''' A "failure" the callback leaves in the domain's data fails the test.
    ''' </summary>
    Friend Sub InNewDomain(ByVal name As String, ByVal db As String, ByVal callback As CrossAppDomainDelegate, ParamArray data() As String)
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim setup = AppDomain.CurrentDomain.SetupInformation
        Dim config = Path.GetTempFileName()
        Dim text = File.ReadAllText(setup.ConfigurationFile).Replace("127.0.0.1:18731", "127.0.0.1:" & port)
        If db IsNot Nothing Then text = text.Replace("APPPATH\Library\Database\sigsafe.sdf", db)
        File.WriteAllText(config, text)
        setup.ConfigurationFile = config
        Dim domain = AppDomain.CreateDomain(name, Nothing, setup)
        For i = 0 To data.Length - 1 Step 2
            domain.SetData(data(i), data(i + 1))
        Next
        domain.SetData("port", port)
        domain.DoCallBack(callback)
        File.Delete(config)
        Dim failure = CStr(domain.GetData("failure"))
        If failure IsNot Nothing Then Assert.Fail(failure)
    End Sub

    ''' <summary>A first start, with the first-time sync; the job runs on the program's thread.</summary>
    Private Sub RunJob()
        Dim data = Path.GetTempFileName()
        File.Delete(data)
        Dim server As New SyncServer.ScopeServer(CInt(AppDomain.CurrentDomain.GetData("port")), data, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server-data.xml"))
        ServerData = data
        _fingers = Path.Combine(Path.GetTempPath(), "run007-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(_fingers)
        For Each image In Directory.GetFiles(FingerData())
            File.Copy(image, Path.Combine(_fingers, Path.GetFileName(image)))
        Next
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", _fingers)
        Environment.SetEnvironmentVariable("GPS_FIX", "51.5,-0.125")
        Dim seed = Type.GetType(CStr(AppDomain.CurrentDomain.GetData("holder"))).GetMethod("Seed", BindingFlags.NonPublic Or BindingFlags.Static)
        If seed IsNot Nothing Then seed.Invoke(Nothing, {data})
        Dim answer As New Timer With {.Interval = 100}
        Dim started As New Timer With {.Interval = 200}
        AddHandler answer.Tick, AddressOf AnswerBoxes
        AddHandler started.Tick, AddressOf StartJob
        _deadline = Date.Now.AddSeconds(60)
        Try
            server.Start()
            answer.Start()
            started.Start()
            Code.Program.Main()
        Catch ex As Exception
            AppDomain.CurrentDomain.SetData("failure", ex.ToString())
        Finally
            answer.Dispose()
            started.Dispose()
            ' The sensor stand-in is one for the process: no callback may stay into this domain.
            ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()
            ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()
            Settle()
            ScanningManager.UpekReader.CloseReader()
            server.Stop()
            File.Delete(data)
            Directory.Delete(_fingers, True)
            Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", Nothing)
            Environment.SetEnvironmentVariable("GPS_FIX", Nothing)
        End Try
    End Sub

    ''' <summary>"First Time Run" is answered Yes; other boxes are noted (caption: text) and closed.</summary>
    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.GetType().Name = "MessageBoxForm").ToList()
            Dim first = box.Text = "First Time Run"
            If Not first Then Boxes.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Controls.OfType(Of Button)().First(Function(b) Not first OrElse b.Text.Replace("&", "") = "Yes").PerformClick()
        Next
    End Sub

    ''' <summary>Once the home screen shows the version, the job runs; no box may be left unexpected.</summary>
    Private Sub StartJob(ByVal sender As Object, ByVal e As EventArgs)
        Dim home As Form = Application.OpenForms.OfType(Of frmHome)().FirstOrDefault()
        If Date.Now > _deadline Then Throw New TimeoutException("no home screen")
        If home Is Nothing OrElse Not home.Visible OrElse Not Find(home, "lblVersion").Text.StartsWith("Version: ") Then Return
        CType(sender, Timer).Stop()
        Try
            BringForward(home)
            Type.GetType(CStr(AppDomain.CurrentDomain.GetData("holder"))).GetMethod(CStr(AppDomain.CurrentDomain.GetData("job")), BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
            Settle()
            Assert.Empty(Boxes)
        Catch ex As Exception
            AppDomain.CurrentDomain.SetData("failure", If(ex.InnerException, ex).ToString() & " " & String.Join(" | ", Boxes) & " " & String.Join("; ", Rows("SELECT exception_message FROM tblDeviceErrors").Select(Function(r) r(0))))
        End Try
        home.Close()
    End Sub

End Module
