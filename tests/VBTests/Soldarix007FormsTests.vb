Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Innovatrics.IEngine
Imports Soldarix
Imports Soldarix.DataEntities
Imports Soldarix.Technology
Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa.Code.Helpers.Win32.Upek

''' <summary>
''' 007's admin PIN pad and the two fingerprint forms, driven as a user would: keys and images
''' clicked, fingers laid on the sensor stand-in (a file "press" in UPEK_FINGER_DIR naming an image).
''' </summary>
Public Class Soldarix007FormsTests
    Implements IDisposable

    ''' <summary>
    ''' Each xUnit test gets a new instance, so every test has its own uniquely named folder and
    ''' never shares finger images or a database with another test.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "forms007-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
        For Each f As String In Directory.GetFiles(FingerData())
            File.Copy(f, Path.Combine(_dir, Path.GetFileName(f)))
        Next
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", _dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList snapshots the open forms so the loop does not enumerate the live collection while
        ' forms are being hidden.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Hide()
        Next
        ' The sensor's reading thread would keep the test process from ending.
        ScanningManager.UpekReader.CloseReader()
        ' These shared flags are set back to False along with closing the reader, so the next test
        ' starts from a closed sensor.
        ScanningManager.IsOpened = False
        ScanningManager.IsReading = False
        ' The variable is cleared before the folder is deleted; the recursive delete also removes
        ' any database the test created there.
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", Nothing)
        Directory.Delete(_dir, True)
    End Sub

    <Fact>
    Public Sub RightAdminPinOpensAdmin()
        ' "4321" matches the pin TypePin gives the device, so AppUserState moves from 0 to 3 and
        ' the PIN form is hidden.
        Dim pin As frmPIN = TypePin("4321")

        Assert.Equal(3, General.AppUserState)
        Assert.False(pin.Visible)
        Assert.True(IsShown("frmAdmin"))
    End Sub

    <Fact>
    Public Sub WrongAdminPinIsRefused()
        ' "1234" does not match 4321, so AppUserState stays at the 0 that TypePin set, and the
        ' form stays with its entry cleared.
        Dim pin As frmPIN = TypePin("1234")

        Assert.Equal(0, General.AppUserState)
        Assert.True(pin.Visible)
        Assert.False(IsShown("frmAdmin"))
        Assert.Equal("Incorrect PIN, please try again", Find(pin, "lblMessage").Text)
        Assert.Equal("", Find(pin, "txtPIN").Text)
    End Sub

    <Fact>
    Public Sub FingerRegisterEnrolsThreePressesIntoTheTemplates()
        Dim reg As New frmFingerRegister()
        ' ResetForm runs at both ends of this test, around the shared FingerPrintTemplateDetails
        ' fields that the presses fill.
        reg.ResetForm()
        reg.Show()
        BringForward(reg)
        Pump(200)

        ' Each press is awaited until its own slot is filled, so the three templates arrive in
        ' order 1, 2, 3.
        Press("finger1.bmp")
        WaitFor(Function() ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template1 IsNot Nothing)
        Press("finger1b.bmp")
        WaitFor(Function() ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template2 IsNot Nothing)
        Press("finger1.bmp")
        WaitFor(Function() ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template3 IsNot Nothing)

        ' frmSignature imports the three as ANSI templates of one user.
        Dim u As New User()
        u.ImportTemplate(ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template1, TemplateFormat.Ansi)
        u.ImportTemplate(ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template2, TemplateFormat.Ansi)
        u.ImportTemplate(ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template3, TemplateFormat.Ansi)
        Assert.True(Find(reg, "imgNext").Visible)
        reg.ResetForm()
    End Sub

    <Fact>
    Public Sub EvacuationFingerIdentifiesTheRegisteredUser()
        ' The database lives inside this test's folder, so Dispose removes it.
        DataStoreHelper.ListDbFileName = Path.Combine(_dir, "Database/Test.sdf")
        DataStoreHelper.InitializeDataStore()
        Dim ch As New ClientHandler()
        Dim ann As New tblUsers With {.user_guid = Guid.NewGuid(), .client_id = 1, .supplier_guid = Guid.NewGuid(), .user_type_id = 1, .first_name = "Ann", .last_name = "Lee", .mobile = "07700"}
        ch.InsertUsers(ann, True)
        Dim other As New tblUsers With {.user_guid = Guid.NewGuid(), .client_id = 1, .supplier_guid = Guid.NewGuid(), .user_type_id = 1, .first_name = "Bob", .last_name = "Ray", .mobile = "07711"}
        ch.InsertUsers(other, True)
        ' Ann holds finger1 and Bob finger2; pressing finger1b, the same finger as finger1, must
        ' pick Ann over Bob.
        ch.InsertFingerPrints(New tblFingerPrints With {.fingerprint_guid = Guid.NewGuid(), .user_guid = ann.user_guid, .fingerprint_template = Template("finger1.bmp")}, True)
        ch.InsertFingerPrints(New tblFingerPrints With {.fingerprint_guid = Guid.NewGuid(), .user_guid = other.user_guid, .fingerprint_template = Template("finger2.bmp")}, True)
        ' The matcher and the stored prints are loaded before the form shows, since identification
        ' runs against them.
        General._idkit = IDKit.GetInstance()
        General.LoadFingerPrints()
        ' g_User starts as an empty user, so the later assertions prove that the form replaced it
        ' with Ann's record.
        SetGlobal("g_User", New tblUsers())

        Dim evac As New frmEvacuationFingerRegister()
        evac.Show()
        BringForward(evac)
        Pump(200)
        Press("finger1b.bmp")
        WaitFor(Function() Find(evac, "imgNext").Visible)

        Assert.Equal(ann.user_guid, CType(GetGlobal("g_User"), tblUsers).user_guid)
        Assert.Equal("Ann", CType(GetGlobal("g_User"), tblUsers).first_name)
    End Sub

#Region " Helpers "

    ''' <summary>The device's pin is 4321; keys typed on the pad, then OK.</summary>
    Private Shared Function TypePin(ByVal keys As String) As frmPIN
        SetGlobal("g_Device", New tblDevices With {.pin = "4321"})
        ' Resetting the state to 0 stops a 3 left over from another test from passing the
        ' wrong-PIN case.
        General.AppUserState = 0
        Dim pin As New frmPIN()
        pin.Show()
        For Each key As Char In keys
            ClickOn(pin, "btn" & key)
        Next
        ClickOn(pin, "btnOK")
        ' Pumping lets the OK handler's form changes be processed before the caller asserts on
        ' them.
        Pump(200)
        Return pin
    End Function

    ''' <summary>Runs the UI thread's messages, which the sensor callbacks are invoked through.</summary>
    Private Shared Sub Pump(ByVal ms As Integer)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(ms)
        ' The loop runs at least once even when ms is 0; Pump(200) makes about 20 passes of
        ' DoEvents followed by a 10 ms sleep.
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    Private Shared Function IsShown(ByVal name As String) As Boolean
        ' A form that is still open but hidden does not count as shown.
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

#End Region

End Class
