Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Soldarix
Imports Soldarix.DataEntities
Imports Soldarix.Technology
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' 007's admin jobs from the home screen: the admin PIN, the evacuation roll call and its sync, the
''' site locations and the screen rotation. Each job runs from the program's start on a first sync
''' (Soldarix007Program), the server's seed given a second site of the client (East Yard), a second
''' worker (Dora Quinn) and Sam Fitter's print (finger1.bmp; finger1b.bmp is the same finger).
''' </summary>
<Collection("Soldarix007")>
Public Class Soldarix007EvacuationTests

    Private Const Sam As String = "c1000000-0000-0000-0000-000000000001"
    Private Const Dora As String = "c3000000-0000-0000-0000-000000000003"

#Region " Jobs "

    <Fact>
    Public Sub Evacuation_TickedPeopleConfirmedByFingerAndSignature_AreSavedAndSynced()
        InOwnDomain(GetType(Soldarix007EvacuationTests), NameOf(Evacuation))
    End Sub

    Private Shared Sub Evacuation()
        ' Sam and Dora signed in at the site today.
        For Each who In {Sam, Dora}
            Call New TimesHandler().AddTimes(New tblTimes With {.time_guid = Guid.NewGuid(), .user_guid = New Guid(who), .supplier_guid = New Guid("b1000000-0000-0000-0000-000000000001"),
                                                               .user_type_id = 1, .location_id = 1, .device_id = 1, .visit_type_id = 1, .login_date = Date.Now, .login_signature = {1}}, True)
        Next
        Dim list As Form = Tap(Admin(), "btnEvacuation", "frmEvacuation")
        Dim people As ListView = CType(Find(list, "lvEvac"), ListView)
        Assert.Equal({"Dora Quinn", "Sam Fitter"}, people.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(n) n))
        Dim types As ComboBox = CType(Find(list, "ddlEvacType"), ComboBox)
        Assert.Equal(3, types.Items.Count)
        types.SelectedIndex = 1
        Assert.False(Find(list, "imgNext").Visible)

        ' Sam is ticked and confirmed: Dora is still missing, so the list comes back.
        Confirm(list, "Sam Fitter", "frmEvacuation")
        Assert.Equal({"Reset List: WARNING! There are Individuals who have not evacuated! Press OK to continue back to the evacuation list"}, Boxes)
        Boxes.Clear()
        Assert.Equal({"Dora Quinn"}, people.Items.Cast(Of ListViewItem)().Where(Function(i) i.ForeColor = Drawing.Color.Red).Select(Function(i) i.Text))
        Dim adminScreen As Form = Confirm(list, "Dora Quinn", "frmAdmin")
        Assert.Equal({"Evacuation: All Individuals registered on this device have safely evacuated this location"}, Boxes)
        Boxes.Clear()

        Dim evacs = Rows("SELECT evac_guid, evac_type_id, device_id, location_id, user_guid, evac_signature FROM tblEvacuation WHERE IsDirty = 1")
        Assert.Equal(2, evacs.Count)
        For Each e In evacs
            Assert.Equal({2, 1, 1}, {CInt(e(1)), CInt(e(2)), CInt(e(3))})
            Assert.Equal(New Guid(Sam), CType(e(4), Guid))
            Assert.NotEmpty(CType(e(5), Byte()))
        Next
        Dim ticked = Rows("SELECT u.user_guid, e.evac_guid FROM tblEvacuationUsers u INNER JOIN tblEvacuation e ON u.evac_guid = e.evac_guid")
        Assert.Equal({New Guid(Sam), New Guid(Dora)}, ticked.Select(Function(r) CType(r(0), Guid)).OrderBy(Function(g) g.ToString()))
        Assert.NotEqual(ticked(0)(1), ticked(1)(1))

        ' Back home and Sync Now: the roll call goes up.
        Dim home As Form = Tap(adminScreen, "imgBack", "frmHome")
        ClickOn(home, "btnSyncNow")
        WaitFor(Function() Not Rows("SELECT IsDirty FROM tblEvacuationUsers").Any(Function(r) CBool(r(0))) AndAlso Not General.isSynchronising)
        Dim server = XDocument.Load(ServerData).Root.Elements("table")
        Assert.Equal(evacs.Select(Function(e) e(0).ToString()).OrderBy(Function(g) g),
                     server.Single(Function(t) t.@name = "tblEvacuation").Elements("row").Where(Function(r) r.@evac_signature <> "").Select(Function(r) r.@evac_guid).OrderBy(Function(g) g))
        Assert.Equal({Sam, Dora}.OrderBy(Function(g) g), server.Single(Function(t) t.@name = "tblEvacuationUsers").Elements("row").Select(Function(r) r.@user_guid).OrderBy(Function(g) g))
    End Sub

    <Fact>
    Public Sub Locations_OneMadeCurrentIsShownAtHome_AndTheCurrentOneIsEdited()
        InOwnDomain(GetType(Soldarix007EvacuationTests), NameOf(Locations))
    End Sub

    Private Shared Sub Locations()
        Dim config As Form = Tap(Admin(), "btnLocation", "frmConfig")
        Dim sites As ComboBox = CType(Find(config, "ddlLocation"), ComboBox)
        Assert.Equal({"Riverside Build", "East Yard"}, sites.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
        Assert.Equal(0, sites.SelectedIndex)
        sites.SelectedIndex = 1
        Assert.Equal({3}, Rows("SELECT location_id FROM tblLocations WHERE is_current = 1").Select(Function(r) CInt(r(0))))

        Dim edit As Form = Tap(config, "btnEdit", "frmConfigEdit")
        Assert.Equal("East Yard", Find(edit, "txtLocationName").Text)
        ' An empty perimeter is refused with a message and the form stays.
        Find(edit, "txtGPSPerim").Text = ""
        ClickOn(edit, "imgNext")
        Assert.Contains("Please fill in all the required fields", Boxes.Single())
        Assert.True(edit.Visible)
        Boxes.Clear()
        Find(edit, "txtLocationName").Text = "East Yard Gate"
        Find(edit, "txtGPSPerim").Text = "250"
        config = Tap(edit, "imgNext", "frmConfig")
        Assert.Equal({"East Yard Gate", "250", "True"}, Rows("SELECT location_name, gps_perimeter, IsDirty FROM tblLocations WHERE location_id = 3").Single().Select(Function(v) v.ToString()))

        Dim home As Form = Tap(config, "imgNext", "frmHome")
        Assert.False(config.Visible)
        Assert.Equal("East Yard Gate", Find(home, "lblLocation").Text)
    End Sub

    <Fact>
    Public Sub RotateOnAdmin_TurnsTheScreenOrientation()
        InOwnDomain(GetType(Soldarix007EvacuationTests), NameOf(Rotate))
    End Sub

    Private Shared Sub Rotate()
        Dim record = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("STANDIN_LOG", record)
        Try
            Dim adminScreen As Form = Admin()
            ClickOn(adminScreen, "btnRotate")
            ClickOn(adminScreen, "btnRotate")
            Assert.Equal({"ScreenOrientation Angle180", "ScreenOrientation Angle0"},
                         File.ReadAllLines(record).Where(Function(l) l.Contains(" SystemSettings ")).Select(Function(l) l.Substring(l.IndexOf("Screen"))))
            Assert.Equal(Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0, Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation)
        Finally
            Environment.SetEnvironmentVariable("STANDIN_LOG", Nothing)
            File.Delete(record)
        End Try
    End Sub

#End Region

#Region " Steps "

    ''' <summary>Admin on the home screen and the device's PIN (1234, from the server) typed: the admin screen.</summary>
    Private Shared Function Admin() As Form
        Dim pin As Form = Tap(Screen("frmHome"), "btnConfig", "frmPIN")
        For Each key As Char In "1234"
            ClickOn(pin, "btn" & key)
        Next
        Admin = Tap(pin, "btnOK", "frmAdmin")
        Assert.False(pin.Visible)
        Assert.Equal(3, General.AppUserState)
    End Function

    ''' <summary>
    ''' One more person ticked on the list, Sam's finger on the sensor, a signature drawn and Finish:
    ''' the screen expected after it.
    ''' </summary>
    Private Shared Function Confirm(ByVal list As Form, ByVal name As String, ByVal expected As String) As Form
        CType(Find(list, "lvEvac"), ListView).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name).Checked = True
        Dim finger As Form = Tap(list, "imgNext", "frmEvacuationFingerRegister")
        Press("finger1b.bmp")
        WaitFor(Function() Find(finger, "imgNext").Visible)
        Dim sign As Form = Tap(finger, "imgNext", "frmEvacuationSignature")
        Assert.Equal("Sam, please sign below to confirm successful evacuation", Find(sign, "lblMessage").Text)
        Dim pad As Control = Find(sign, "imgSignature")
        For Each m In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
            pad.GetType().GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pad, {New MouseEventArgs(MouseButtons.Left, 1, If(m = "OnMouseDown", 10, 90), 40, 0)})
        Next
        ClickOn(sign, "imgSignature")
        Dim after As Form = Tap(sign, "imgNext", expected)
        Assert.False(sign.Visible)
        Return after
    End Function

    ''' <summary>Rows the office has added on the server before the first sync: the second site, Dora, and Sam's print.</summary>
    Private Shared Sub Seed(ByVal file As String)
        Dim doc = XDocument.Load(file)
        Dim table = Function(name As String) doc.Root.Elements("table").Single(Function(t) t.@name = name)
        table("tblLocations").Add(<row location_id="3" location_guid="a3000000-0000-0000-0000-000000000003" client_id="1" location_name="East Yard" gps_latitude="51.5" gps_longitude="-0.12" gps_perimeter="100" use_BREEAM="false"/>)
        table("tblUsers").Add(<row user_guid=<%= Dora %> client_id="1" supplier_guid="b1000000-0000-0000-0000-000000000001" user_type_id="1" first_name="Dora" last_name="Quinn" mobile="07700900103" is_offline="false"/>)
        Using bmp As New Drawing.Bitmap(Path.Combine(Environment.GetEnvironmentVariable("UPEK_FINGER_DIR"), "finger1.bmp"))
            table("tblFingerPrints").Add(<row fingerprint_guid=<%= Guid.NewGuid() %> user_guid=<%= Sam %>
                                             fingerprint_template=<%= Convert.ToBase64String(New Innovatrics.IEngine.Fingerprint(bmp).ExportTemplate(Innovatrics.IEngine.TemplateFormat.Ansi)) %>/>)
        End Using
        doc.Save(file)
    End Sub

    ''' <summary>A tap on a control, then the screen expected next once it shows, brought forward as the window system would.</summary>
    Private Shared Function Tap(ByVal f As Form, ByVal control As String, ByVal expected As String) As Form
        ClickOn(f, control)
        Dim shown As Form = Screen(expected)
        WaitFor(Function() shown.Visible)
        Settle()
        BringForward(shown)
        Return shown
    End Function

#End Region

End Class
