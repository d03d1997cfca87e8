Imports System.Data.SqlServerCe
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Innovatrics.IEngine
Imports Soldarix
Imports Soldarix.DataEntities
Imports Soldarix.Technology
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa.Code.Helpers.Win32.Upek

''' <summary>
''' 007's daily sign-in and sign-out by fingerprint, from the home screen's Sign button: fingers laid on
''' the sensor stand-in (a file "press" in UPEK_FINGER_DIR naming an image), found by the IEngine stand-in
''' among the prints General.LoadFingerPrints registered from the program's database. Ann's print was
''' taken from finger1.bmp (finger1b.bmp is the same finger); finger2.bmp is nobody's.
''' </summary>
<Collection("Soldarix007")>
Public Class Soldarix007SignInTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID in the folder name gives each test instance its own image folder. Dispose
    ''' deletes the folder recursively.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "signin007-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The one enrolled user. Prepare ties her print and her site record to this user_guid, and the
    ''' tblTimes and tblBREEAM assertions rely on that link.
    ''' </summary>
    Private ReadOnly _ann As New tblUsers With {.user_guid = Guid.NewGuid(), .client_id = 1, .supplier_guid = Guid.NewGuid(), .user_type_id = 1, .first_name = "Ann", .last_name = "Lee", .mobile = "07700"}
    ''' <summary>
    ''' Holds the captions of message boxes that the UI-thread timer in OnUi clicked away. Any entry
    ''' fails the test once the thread ends, and xUnit makes a new instance per test, so the list
    ''' starts empty each time.
    ''' </summary>
    Private ReadOnly _boxes As New List(Of String)

    ''' <summary>
    ''' Runs before every test. It copies the finger images, adds a blank image, points the sensor
    ''' folder and GPS fix at them, and rebuilds the database file, so no rows or presses carry over
    ''' from an earlier test.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_dir)
        ' Each file keeps its own name, so Press and Touch can name finger1.bmp, finger1b.bmp and
        ' finger2.bmp directly from _dir.
        For Each f As String In Directory.GetFiles(FingerData())
            File.Copy(f, Path.Combine(_dir, Path.GetFileName(f)))
        Next
        ' A white 256x360 image with no ridges. The unknown-finger test presses it to reach the
        ' poor-image case, where the start screen stays up.
        Using blank As New Drawing.Bitmap(256, 360)
            Drawing.Graphics.FromImage(blank).Clear(Drawing.Color.White)
            blank.Save(Path.Combine(_dir, "blank.bmp"), Drawing.Imaging.ImageFormat.Bmp)
        End Using
        ' The fix 51.5,-0.125 is what the first test later finds as login latitude and logoff
        ' longitude in tblTimes.
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", _dir)
        Environment.SetEnvironmentVariable("GPS_FIX", "51.5,-0.125")
        ' The program's own database (conn_sigsafe), made afresh by the data layer.
        DataStoreHelper.ListDbFileName = AppConfig.DatabaseFile
        ' Deleting first makes InitializeDataStore build an empty schema. File.Delete does not
        ' throw when the file is absent, which covers the very first run.
        File.Delete(DataStoreHelper.ListDbFileName)
        DataStoreHelper.InitializeDataStore()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' GPS is turned off and both variables are cleared, so the next test class in this process
        ' starts without a running fix or a sensor folder that no longer exists.
        General._gps.DisableGPS()
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", Nothing)
        Environment.SetEnvironmentVariable("GPS_FIX", Nothing)
        ' The recursive delete removes the copied prints and blank.bmp. OnUi has already closed
        ' the reader and disposed every form by this point.
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>
    ''' The site (location 1, current), Ann and her print, the visit purposes and travel lookups; Ann's
    ''' record at this site (if any) as given. Then what the home screen does at its start: device,
    ''' location, prints into the matcher, GPS on.
    ''' </summary>
    Private Sub Prepare(ByVal breeam As Boolean, ByVal atSite As tblUserLocations)
        Dim dsh As New DeviceSpecHandler()
        ' Location 1 is the current site, and the atSite row below is tied to it. use_BREEAM
        ' decides whether the travel screen comes before the welcome screen, as the BREEAM test
        ' expects.
        dsh.InsertLocation(New tblLocations With {.location_id = 1, .location_guid = Guid.NewGuid(), .client_id = 1, .location_name = "Riverside Build", .use_BREEAM = breeam, .is_current = True})
        Dim ch As New ClientHandler()
        ch.InsertUsers(_ann, True)
        ' The stored template is made from finger1.bmp, while most touches press finger1b.bmp. A
        ' match therefore has to come from the matcher rather than from identical bytes.
        ch.InsertFingerPrints(New tblFingerPrints With {.fingerprint_guid = Guid.NewGuid(), .user_guid = _ann.user_guid, .fingerprint_template = Template("finger1.bmp")}, True)
        ' Nothing here means the user has no record at this site, which leads to frmUserType.
        ' Otherwise the is_inducted and is_jobsafety flags on the given row choose the screen
        ' after the print.
        If atSite IsNot Nothing Then
            atSite.user_location_guid = Guid.NewGuid()
            atSite.location_id = 1
            atSite.user_guid = _ann.user_guid
            ch.InsertUserLocations(atSite, True)
        End If
        Dim lh As New LookupHandler()
        ' The two visit types line up with the visit purpose list, so the first test's
        ' SelectedIndex 1 is saved as visit_type_id 2. Journey type 2 (Car) uses a fuel type,
        ' matching the seeded BREEAM row's journey 2 and fuel 2.
        lh.InsertVisitType(New tblVisitType With {.visit_type_id = 1, .visit_name = "Work"})
        lh.InsertVisitType(New tblVisitType With {.visit_type_id = 2, .visit_name = "Meeting"})
        lh.InsertJourneyType(New tblJourneyType With {.id = 1, .name = "Walk", .passenger = True})
        lh.InsertJourneyType(New tblJourneyType With {.id = 2, .name = "Car", .use_fuel_type = True})
        lh.InsertFuelType(New tblFuelType With {.id = 1, .name = "Petrol"})
        lh.InsertFuelType(New tblFuelType With {.id = 2, .name = "Diesel"})

        ' The home screen's start-up steps run in order: device before its location, matcher
        ' instance before prints are loaded into it, GPS last. Device id 7 is the device_id
        ' asserted in tblTimes.
        SetGlobal("g_Device", New tblDevices With {.device_id = 7})
        DeviceManager.setDeviceLocation()
        General._idkit = IDKit.GetInstance()
        General.LoadFingerPrints()
        General._gps.EnableGPS()
        ' Waits until the fix has arrived, so the login latitude saved at sign-in is 51.5 and not
        ' an empty reading.
        WaitFor(Function() GPSManager.GetLatitude = 51.5)
    End Sub

    <Fact>
    Public Sub KnownUser_SignsInWithTheVisitPurpose_ThenSignsOut()
        ' With both flags set, a recognised print goes straight to the welcome screen.
        Prepare(False, New tblUserLocations With {.is_inducted = True, .is_jobsafety = True})
        OnUi(Sub()
                 ' The first touch finds no open visit and signs in ("Welcome"). The second finds
                 ' that visit open and signs out ("Goodbye").
                 Dim welcome As Form = Touch("finger1b.bmp", "frmWelcome")
                 Assert.Equal("Welcome Ann,", Find(welcome, "lblFirstName").Text)
                 CType(Find(welcome, "ddlVisitPurpose"), ComboBox).SelectedIndex = 1
                 SignAndFinish(welcome)

                 welcome = Touch("finger1.bmp", "frmWelcome")
                 Assert.Equal("Goodbye Ann,", Find(welcome, "lblFirstName").Text)
                 SignAndFinish(welcome)
             End Sub)

        Dim visits = Rows("SELECT login_date, login_gps_latitude, login_signature, logoff_date, logoff_gps_longitude, logoff_signature, visit_type_id, device_id FROM tblTimes")
        ' Single proves that sign-out completed the sign-in row rather than adding another. Login
        ' is within two minutes of now, and logoff is not earlier than login.
        Dim v As Object() = visits.Single()
        Assert.True(Math.Abs((CDate(v(0)) - DateTime.Now).TotalMinutes) < 2)
        Assert.Equal(51.5D, CDec(v(1)))
        Assert.NotEmpty(CType(v(2), Byte()))
        Assert.True(CDate(v(3)) >= CDate(v(0)))
        Assert.Equal(-0.125D, CDec(v(4)))
        Assert.NotEmpty(CType(v(5), Byte()))
        Assert.Equal(2, CInt(v(6)))
        Assert.Equal(7, CInt(v(7)))
    End Sub

    <Fact>
    Public Sub AtABreeamSite_TodaysTravelComesFirst_PrefilledFromTheLastJourney()
        Prepare(True, New tblUserLocations With {.is_inducted = True, .is_jobsafety = True})
        ' The earlier journey (journey 2, fuel 2, mileage 42) that the travel control should show
        ' prefilled.
        Call New FinalHandler().InsertBREEAMs(New tblBREEAM With {.id = Guid.NewGuid(), .user_guid = _ann.user_guid, .location_id = 1, .journey_type_id = 2, .fuel_type_id = 2, .mileage = 42}, True)
        OnUi(Sub()
                 Dim travel As Form = Touch("finger1b.bmp", "frmBREEAMToday")
                 Dim journey As ctlBREAAM = CType(Find(travel, "ctrlBreaam"), ctlBREAAM)
                 Assert.Equal({2, 2, 42}, {journey.Transport, journey.FuelType, journey.Mileage})
                 ClickOn(travel, "imgNext")
                 Dim welcome As Form = Screen("frmWelcome")
                 ' Next swaps the screens: the travel screen hides and welcome shows.
                 Assert.True(welcome.Visible AndAlso Not travel.Visible)
                 BringForward(welcome)
                 SignAndFinish(welcome)
             End Sub)

        ' Two rows: the seeded one plus a new arrival row carrying the same three values. Only
        ' sign-in happened, so the visit stays open with a null logoff_date.
        Assert.Equal(2, Rows("SELECT id FROM tblBREEAM").Count)
        Assert.Single(Rows("SELECT id FROM tblBREEAM WHERE is_arrival = 1 AND mileage = 42 AND journey_type_id = 2 AND fuel_type_id = 2"))
        Assert.Single(Rows("SELECT time_guid FROM tblTimes WHERE logoff_date IS NULL"))
    End Sub

    <Fact>
    Public Sub UnknownFinger_GoesToRetry_APoorImageAsksAgain()
        Prepare(False, New tblUserLocations With {.is_inducted = True, .is_jobsafety = True})
        OnUi(Sub()
                 ' With no image, Touch returns the start screen as soon as it shows, and the
                 ' blank press follows here.
                 Dim start As Form = Touch(Nothing, "frmStart")
                 Press("blank.bmp")
                 ' Waits until the captured image is drawn. Settle then lets the handling finish
                 ' before the test checks that no retry screen appeared.
                 WaitFor(Function() CType(Find(start, "pbFingerPrint"), PictureBox).Image IsNot Nothing)
                 Settle()
                 Assert.True(start.Visible)
                 Assert.False(Screen("frmFingerRetry").Visible)

                 ' finger2.bmp matches no enrolled print, so the retry screen opens. Return user
                 ' goes back to the start screen, and New user goes to frmFirstTime.
                 Dim retry As Form = Touch("finger2.bmp", "frmFingerRetry")
                 ClickOn(retry, "btnReturnUser")
                 Settle()
                 Assert.True(start.Visible AndAlso Not retry.Visible)
                 retry = Touch("finger2.bmp", "frmFingerRetry")
                 ClickOn(retry, "btnNewUser")
                 Assert.True(Screen("frmFirstTime").Visible)
             End Sub)
        ' Not one of the touches in this test reaches a signature, so no visit row exists.
        Assert.Empty(Rows("SELECT time_guid FROM tblTimes"))
    End Sub

    <Fact>
    Public Sub SiteRulesChanged_GoesThroughHSChanged()
        ' Inducted but without job safety, so the print leads to frmHSChanged and not to the
        ' welcome screen.
        Prepare(False, New tblUserLocations With {.is_inducted = True, .is_jobsafety = False})
        OnUi(Sub()
                 Dim changed As Form = Touch("finger1b.bmp", "frmHSChanged")
                 Assert.Equal("Welcome Ann", Find(changed, "lblName").Text)
                 Assert.Equal(General.UserState.HasNotLoggedOut, CType(General.AppUserState, General.UserState))
                 Assert.False(Screen("frmWelcome").Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub NoRecordAtThisSite_GoesToUserTypeAsANewLocation()
        Prepare(False, Nothing)
        OnUi(Sub()
                 Dim userType As Form = Touch("finger1b.bmp", "frmUserType")
                 ' The user state is compared here as the raw integer 2, unlike the enum
                 ' comparison in the site-rules test.
                 Assert.Equal(2, General.AppUserState)
                 Assert.Equal("Welcome Ann please confirm your role on this site", Find(userType, "lblMessage").Text)
             End Sub)
    End Sub

#Region " Helpers "

    ''' <summary>
    ''' Home's Sign button, the finger laid on the sensor (none when image is Nothing), and the screen
    ''' expected next, brought forward as the window system would.
    ''' </summary>
    Private Function Touch(ByVal image As String, ByVal expected As String) As Form
        ' Every touch starts again from the home screen's Sign button, so a test can touch twice
        ' after the earlier screen has closed.
        ClickOn(Screen("frmHome"), "btnSign")
        ' BringForward does the window activation that a window manager would do.
        BringForward(Screen("frmStart"))
        ' Time passes at the sensor screen: the runtime collects what nothing holds.
        GC.Collect()
        ' Finalizers run before the press, so a press is only answered if its receivers are still
        ' referenced after a collection.
        GC.WaitForPendingFinalizers()
        ' When image is Nothing, the caller presses later itself, as the unknown-finger test does.
        If image IsNot Nothing Then Press(image)
        ' The expected screen is looked up before the wait, and the same instance is then waited
        ' on, brought forward and returned.
        Dim f As Form = Screen(expected)
        WaitFor(Function() f.Visible)
        ' A person's pause: the sensor's second callback for the press (frmStart takes both) ends first.
        Settle()
        BringForward(f)
        Return f
    End Function

    ''' <summary>A signature drawn in the box, then Finish: the visit is saved and the screen goes.</summary>
    Private Sub SignAndFinish(ByVal welcome As Form)
        Dim ink As Control = Find(welcome, "imgSignature")
        ' One stroke from (10,10) to (80,40) between a left-button down and up, then a click. Only
        ' after this does Next become visible, which the assertion below checks.
        Raise(ink, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(ink, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 80, 40, 0))
        Raise(ink, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 80, 40, 0))
        Raise(ink, "OnClick", EventArgs.Empty)
        Assert.True(Find(welcome, "imgNext").Visible)
        ClickOn(welcome, "imgNext")
        Assert.False(welcome.Visible)
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' Calls the control's protected On... method by reflection, matching the argument type
        ' exactly, so MouseEventArgs selects the mouse overload. If no method matches, GetMethod
        ' returns Nothing and the Invoke fails.
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Runs a user's steps on a UI thread of their own, so each test meets new default forms; message
    ''' boxes (the program's error box) are answered and fail the test with the logged error. The sensor
    ''' is closed after.
    ''' </summary>
    Private Sub OnUi(ByVal steps As Action)
        ' An exception on the UI thread is caught there and rethrown on the test thread after
        ' Join, where xUnit can see it.
        Dim failure As Exception = Nothing
        Dim t As New Thread(
            Sub()
                ' A forms timer ticks on this thread's own message loop, every 100 ms. It keeps
                ' ticking while a modal box is up, so each box is recorded and its first button
                ' clicked.
                Dim answer As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler answer.Tick, Sub()
                                            For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                                _boxes.Add(box.Text)
                                                box.Controls.OfType(Of Button)().First().PerformClick()
                                            Next
                                        End Sub
                answer.Start()
                Try
                    steps()
                    Settle()
                Catch ex As Exception
                    failure = ex
                Finally
                    answer.Dispose()
                    ' Releases the sensor in order: callbacks are unregistered, pending ones
                    ' settle, then the reader is closed and both flags reset, so the next test's
                    ' Prepare finds it closed.
                    ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()
                    ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()
                    Settle()
                    ScanningManager.UpekReader.CloseReader()
                    ScanningManager.IsOpened = False
                    ScanningManager.IsReading = False
                    ' A copy via ToList, because disposing a form removes it from OpenForms during
                    ' the loop.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        ' WinForms needs a single-threaded apartment. The 60-second Join below fails the test
        ' rather than hanging it.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeSpan.FromSeconds(60)), "the screens hung")
        ' Checked before the rethrow, so an error box is reported with its caption and the logged
        ' device errors.
        Assert.True(_boxes.Count = 0, String.Join(", ", _boxes) & ": " & LoggedErrors())
        If failure IsNot Nothing Then Throw New Exception(failure.Message & " " & LoggedErrors(), failure)
    End Sub

    Private Shared Function LoggedErrors() As String
        ' Each tblDeviceErrors row becomes "error_message (exception_message)", joined by "; ".
        Return String.Join("; ", Rows("SELECT error_message, exception_message FROM tblDeviceErrors").Select(Function(r) r(0).ToString() & " (" & r(1).ToString() & ")"))
    End Function

#End Region

End Class
