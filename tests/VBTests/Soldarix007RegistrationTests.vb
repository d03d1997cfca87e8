Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Soldarix.Technology
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' 007's registration and induction from the home screen, run by Code.Program.Main after a first sync with
''' the sync server stand-in (seed: site 1 uses BREEAM, needs three PPE items; Acme Scaffolding's Sam Fitter
''' has no prints). finger2.bmp stays unknown; new users register finger1/finger1b.
''' </summary>
<Collection("Soldarix007")>
Public Class Soldarix007RegistrationTests

    <Fact>
    Public Sub NewWorker_RegistersAndIsInducted_ThenSignsInWithTheSameFinger()
        InOwnDomain(GetType(Soldarix007RegistrationTests), NameOf(NewWorker))
    End Sub

    Private Shared Sub NewWorker()
        Dim f As Form = Tap(Tap(Tap(NewUser(), "btnSubContractor", "frmUserType"), "imgNext", "frmSubContractorType"), "btnLabour", "frmSubContractorType")
        f = Tap(f, "imgNext", "frmSupplier")
        ' The company is not in the list: "Not in List" and its name typed.
        Choose(f, "ddlSuppliers", 0)
        TypeOn(f, "Bolt Electrics")
        f = Tap(f, "imgNext", "frmUserName")
        ' No names yet at a new company: the form goes straight to the name page.
        Assert.Equal(1, CType(Ctl(f, "tabName"), Resco.Controls.CommonControls.TabControl).SelectedIndex)
        f = Tap(RegisterPrints(Details(f, "Dora", "Quinn", "07123")), "imgNext", "frmPurposeVisit")
        f = Induct(Tap(Pick(f, "lvJobPurpose", "Site inspection"), "imgNext", "frmPPE"))
        Assert.Same(Screen("frmHome"), Sign(f))

        Dim dora = Rows("SELECT u.user_guid, u.user_type_id, u.mobile, s.supplier_name, s.client_id FROM tblUsers u JOIN tblSuppliers s ON s.supplier_guid = u.supplier_guid WHERE first_name = 'Dora' AND last_name = 'Quinn'").Single()
        Assert.Equal({1, "07123", "Bolt Electrics", 1}, {dora(1), dora(2), dora(3), dora(4)})
        Dim who = " WHERE user_guid = '" & dora(0).ToString() & "'"
        Assert.Equal(3, Rows("SELECT fingerprint_template FROM tblFingerPrints" & who).Count)
        Assert.Equal({1, 2, 3}, Rows("SELECT ppe_id FROM tblUserPPE" & who & " AND location_id = 1 ORDER BY ppe_id").Select(Function(r) CInt(r(0))).ToArray())
        Assert.Single(Rows("SELECT user_location_guid FROM tblUserLocations" & who & " AND location_id = 1 AND is_jobsafety = 1 AND is_inducted = 1"))
        Assert.Single(Rows("SELECT time_guid FROM tblTimes" & who & " AND location_id = 1 AND visit_type_id = 2 AND user_type_id = 1 AND login_signature IS NOT NULL"))
        Assert.Single(Rows("SELECT id FROM tblBREEAM" & who & " AND location_id = 1 AND journey_type_id = 1 AND fuel_type_id = 2 AND mileage = 12 AND is_arrival = 1"))

        ' Registered, she is on site; the same finger finds her: today's travel (a BREEAM site), then goodbye.
        Dim start As Form = Tap(Screen("frmHome"), "btnSign", "frmStart")
        Press("finger1b.bmp")
        Dim welcome As Form = Tap(Shown("frmBREEAMToday", start), "imgNext", "frmWelcome")
        Assert.Equal("Goodbye Dora,", Ctl(welcome, "lblFirstName").Text)
        Sign(welcome)
        Assert.Single(Rows("SELECT time_guid FROM tblTimes" & who & " AND logoff_date IS NOT NULL"))
    End Sub

    <Fact>
    Public Sub VisitorEmployeeAndDelivery_ThePurposeChosenIsStoredOnTheVisit()
        InOwnDomain(GetType(Soldarix007RegistrationTests), NameOf(VisitorEmployeeDelivery))
    End Sub

    Private Shared Sub VisitorEmployeeDelivery()
        For Each person In {({"btnVisitor", "Vera", "Vance", "Meeting"}), ({"btnEmployee", "Ed", "Fitter", "Site inspection"}), ({"btnCollections", "Sam", "Fitter", "Delivery"})}
            Dim f As Form = Tap(Tap(NewUser(), person(0), "frmUserType"), "imgNext", "frmSupplier")
            Dim suppliers = CType(Ctl(f, "ddlSuppliers"), ComboBox)
            suppliers.SelectedIndex = suppliers.FindStringExact("Acme Scaffolding")
            f = Tap(f, "imgNext", "frmUserName")
            ' Acme's people with no prints yet are offered: Sam Fitter, whom the office registered.
            Dim list = CType(Ctl(f, "lstUsers"), Resco.Controls.AdvancedList.AdvancedList)
            Assert.Equal({"Fitter, Sam"}, list.DataRows.Select(Function(r) CStr(r("full_name"))).ToArray())
            If person(1) = "Sam" Then
                ' He taps his name in the list.
                list.GetType().GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 20, 5, 0)})
                f = Tap(f, "imgNext", "frmUserMobile")
                Assert.Equal("07700900101", Ctl(f, "txtMobileNumber").Text)
                f = Tap(f, "imgNext", "frmFingerRegister")
            Else
                Choose(f, "tabName", 1)
                If person(1) = "Vera" Then
                    ' A name taken at this company is refused; she gives her own.
                    Refused(Names(f, "Sam", "Fitter"), "imgNext", "A user exists already with this name")
                    Choose(f, "tabName", 1)
                End If
                f = Details(f, person(1), person(2), "0700")
            End If
            f = Tap(RegisterPrints(f), "imgNext", "frmPurposeVisit")
            If person(1) = "Ed" Then
                ' A purpose ticked and unticked again leaves none: Next hides. Ticking a row above
                ' another ticked one moves the choice and keeps Next.
                Pick(f, "lvJobPurpose", "Delivery")
                CType(Ctl(f, "lvJobPurpose"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Delivery").Checked = False
                Assert.False(Ctl(f, "imgNext").Visible)
                Pick(f, "lvJobPurpose", "Delivery")
            End If
            Sign(Induct(Tap(Pick(f, "lvJobPurpose", person(3)), "imgNext", "frmPPE"), person(1) = "Vera"))
        Next

        Dim visits = Rows("SELECT u.first_name, u.last_name, t.user_type_id, t.visit_type_id FROM tblTimes t JOIN tblUsers u ON u.user_guid = t.user_guid ORDER BY t.visit_type_id")
        Assert.Equal({"Vera Vance 4 1", "Ed Fitter 3 2", "Sam Fitter 1 3"}, visits.Select(Function(v) String.Join(" ", v)).ToArray())
        Assert.Equal(9, Rows("SELECT fingerprint_guid FROM tblFingerPrints").Count)
    End Sub

    <Fact>
    Public Sub ReturningUserAtANewSite_IsInductedWithoutRegisteringPrintsAgain()
        InOwnDomain(GetType(Soldarix007RegistrationTests), NameOf(ReturningUser))
    End Sub

    Private Shared Sub ReturningUser()
        ' Sam Fitter of Acme, registered with a print elsewhere, has no record at this site.
        Dim sam = " WHERE user_guid = 'c1000000-0000-0000-0000-000000000001'"
        Using bmp As New Drawing.Bitmap(Path.Combine(Environment.GetEnvironmentVariable("UPEK_FINGER_DIR"), "finger1.bmp"))
            Call New Soldarix.ClientHandler().InsertFingerPrints(New Soldarix.DataEntities.tblFingerPrints With {.fingerprint_guid = Guid.NewGuid(), .user_guid = New Guid("c1000000-0000-0000-0000-000000000001"),
                                                         .fingerprint_template = New Innovatrics.IEngine.Fingerprint(bmp).ExportTemplate(Innovatrics.IEngine.TemplateFormat.Ansi)}, True)
        End Using
        Rows("DELETE FROM tblUserLocations" & sam)
        General.LoadFingerPrints()

        Dim start As Form = Tap(Screen("frmHome"), "btnSign", "frmStart")
        Press("finger1b.bmp")
        Dim f As Form = Shown("frmUserType", start)
        ' Back returns him to the sensor; his finger again brings him here.
        start = Tap(f, "imgBack", "frmStart")
        Press("finger1b.bmp")
        f = Shown("frmUserType", start)
        Assert.Equal("Welcome Sam please confirm your role on this site", Ctl(f, "lblMessage").Text)
        f = Tap(Tap(f, "imgNext", "frmSubContractorType"), "imgNext", "frmSupplier")
        ' His company is chosen already; Next goes on to the purpose of the visit.
        Assert.Equal("Acme Scaffolding", Ctl(f, "ddlSuppliers").Text)
        f = Again(Tap(f, "imgNext", "frmPurposeVisit"), "frmSupplier")
        Sign(Induct(Tap(Pick(f, "lvJobPurpose", "Meeting"), "imgNext", "frmPPE")))

        Assert.Single(Rows("SELECT fingerprint_guid FROM tblFingerPrints"))
        Assert.Single(Rows("SELECT user_guid FROM tblUsers WHERE client_id = 1"))
        Assert.Single(Rows("SELECT user_location_guid FROM tblUserLocations" & sam & " AND location_id = 1 AND is_jobsafety = 1 AND is_inducted = 1"))
        Assert.Single(Rows("SELECT time_guid FROM tblTimes" & sam & " AND visit_type_id = 1 AND supplier_guid = 'b1000000-0000-0000-0000-000000000001'"))
    End Sub

    <Fact>
    Public Sub BonafideContractor_DocumentsAreRecordedOnTheSupplier()
        InOwnDomain(GetType(Soldarix007RegistrationTests), NameOf(Bonafide))
    End Sub

    Private Shared Sub Bonafide()
        Dim f As Form = Tap(Tap(Tap(NewUser(), "btnSubContractor", "frmUserType"), "imgNext", "frmSubContractorType"), "btnBonafide", "frmSubContractorType")
        f = Tap(f, "imgNext", "frmSupplier")
        Choose(f, "ddlSuppliers", 0)
        TypeOn(f, "Crane Hire")
        f = Tap(RegisterPrints(Details(Tap(f, "imgNext", "frmUserName"), "Rob", "Tate", "0702")), "imgNext", "frmPurposeVisit")
        ' A new company has shown no documents yet: the risk assessment comes after the safety questions.
        f = Again(Tap(Safe(Tap(Pick(f, "lvJobPurpose", "Meeting"), "imgNext", "frmPPE")), "imgNext", "frmRiskAssessment"), "frmJobSafety")
        Tick(f, "rbQ1Yes", "rbQ2Yes")
        Refused(f, "imgNext", "As a contractor you must provide these documents")
        Tick(f, "rbQ3Yes")
        Sign(Tap(f, "imgNext", "frmSignature"))

        Assert.Equal({True, True, True}, Rows("SELECT is_risk_assessment, is_method_statement, is_manager_reviewed FROM tblSuppliers WHERE supplier_name = 'Crane Hire'").Single())
        Assert.Single(Rows("SELECT u.user_guid FROM tblUsers u JOIN tblTimes t ON t.user_guid = u.user_guid WHERE u.first_name = 'Rob' AND u.user_type_id = 2 AND t.user_type_id = 2"))
    End Sub

    <Fact>
    Public Sub BackReturnsToTheFormBefore_AndEmptyRequiredFieldsAreRefused()
        InOwnDomain(GetType(Soldarix007RegistrationTests), NameOf(BackAndRequired))
    End Sub

    Private Shared Sub BackAndRequired()
        Dim start As Form = Tap(Screen("frmHome"), "btnSign", "frmStart")
        Press("finger2.bmp")
        Tap(Tap(Shown("frmFingerRetry", start), "btnNewUser", "frmFirstTime"), "imgBack", "frmHome")
        Dim f As Form = Again(Tap(NewUser(), "btnSubContractor", "frmUserType"), "frmFirstTime")
        f = Again(Tap(Tap(f, "imgNext", "frmSubContractorType"), "btnLabour", "frmSubContractorType"), "frmUserType")
        f = Again(Tap(f, "imgNext", "frmSupplier"), "frmSubContractorType")
        ' A company from the list, then Back and a new one typed: the new one is kept.
        Choose(f, "ddlSuppliers", CType(Ctl(f, "ddlSuppliers"), ComboBox).FindStringExact("Acme Scaffolding"))
        f = Tap(Tap(f, "imgNext", "frmUserName"), "imgBack", "frmSupplier")
        Choose(f, "ddlSuppliers", 0)
        Refused(f, "imgNext", "Please enter a Contractor Name.")
        Ctl(f, "txtSupplierName").Focus()
        TypeOn(f, "Bolt")
        f = Again(Tap(f, "imgNext", "frmUserName"), "frmSupplier")
        Refused(Names(f, "Dora", ""), "imgNext", "Please fill in all the required fields")
        f = Tap(Names(f, "Dora", "Quinn"), "imgNext", "frmUserMobile")
        f = Again(f, "frmUserName")
        TypeOn(f, "7" & ChrW(8))
        Refused(f, "imgNext", "Please fill in all the required fields")
        TypeOn(f, "0799")
        f = Again(Tap(f, "imgNext", "frmFingerRegister"), "frmUserMobile")
        f = Again(Tap(RegisterPrints(f), "imgNext", "frmPurposeVisit"), "frmFingerRegister")
        f = Again(Tap(Pick(f, "lvJobPurpose", "Meeting"), "imgNext", "frmPPE"), "frmPurposeVisit")
        f = Again(Safe(f), "frmPPE")
        Tick(f, "rbQ2No")
        Refused(f, "imgNext", "You must agree to the above questions")
        Tick(f, "rbQ2Yes")
        Touch(f, "btnSiteRules")
        Dim rules As Form = Shown("frmHS", f, True)
        Refused(rules, "imgBack", "Please ensure you have accepted the Site Rules")
        Tick(rules, "chkAccept")
        Tap(rules, "imgBack", "frmJobSafety")
        f = Again(Tap(f, "imgNext", "frmBREEAM"), "frmJobSafety")
        f = Tap(Tap(Tap(Tap(f, "imgNext", "frmSignature"), "imgBack", "frmJobSafety"), "imgNext", "frmBREEAM"), "imgNext", "frmSignature")
        Sign(f)

        ' Going back and forth left one registration: the user, the three prints, one visit.
        Assert.Single(Rows("SELECT u.user_guid FROM tblUsers u JOIN tblTimes t ON t.user_guid = u.user_guid WHERE u.first_name = 'Dora' AND u.mobile = '0799'"))
        Assert.Equal("Bolt", Rows("SELECT s.supplier_name FROM tblUsers u JOIN tblSuppliers s ON s.supplier_guid = u.supplier_guid WHERE u.first_name = 'Dora'").Single()(0))
        Assert.Equal(3, Rows("SELECT fingerprint_guid FROM tblFingerPrints").Count)
    End Sub

    ''' <summary>Sign on the home screen, an unknown finger, New user: the first-time screen.</summary>
    Private Shared Function NewUser() As Form
        Dim start As Form = Tap(Screen("frmHome"), "btnSign", "frmStart")
        Press("finger2.bmp")
        Return Tap(Tap(Shown("frmFingerRetry", start), "btnNewUser", "frmFirstTime"), "imgNext", "frmUserType")
    End Function

    ''' <summary>First and last name typed afresh on the name page.</summary>
    Private Shared Function Names(ByVal f As Form, ByVal first As String, ByVal last As String) As Form
        For Each box In {"txtFirstName", "txtLastName"}
            Ctl(f, box).Text = ""
            Ctl(f, box).Focus()
            TypeOn(f, If(box = "txtFirstName", first, last))
        Next
        Return f
    End Function

    ''' <summary>From the name page: the names, Next, the mobile number, Next: the print screen.</summary>
    Private Shared Function Details(ByVal f As Form, ByVal first As String, ByVal last As String, ByVal mobile As String) As Form
        f = Tap(Names(f, first, last), "imgNext", "frmUserMobile")
        Ctl(f, "txtMobileNumber").Text = ""
        TypeOn(f, mobile)
        Return Tap(f, "imgNext", "frmFingerRegister")
    End Function

    ''' <summary>The same finger laid three times; Next shows once the three are taken.</summary>
    Private Shared Function RegisterPrints(ByVal f As Form) As Form
        Settle()
        For Each image In {"finger1.bmp", "finger1b.bmp", "finger1.bmp"}
            Dim before = Ctl(f, "lblMessage").Text
            Press(image)
            WaitFor(Function() Ctl(f, "lblMessage").Text <> before)
        Next
        WaitFor(Function() Ctl(f, "imgNext").Visible)
        Return f
    End Function

    ''' <summary>Every mandatory PPE item ticked (one missing is refused first), the site rules read and
    ''' accepted, both safety questions answered Yes: the safety screen, ready for Next.</summary>
    Private Shared Function Safe(ByVal f As Form) As Form
        Pick(f, "lvPPE", "Hard hat(*)")
        Pick(f, "lvPPE", "Hi-vis vest(*)")
        Refused(f, "imgNext", "Select Your PPE")
        f = Tap(Pick(f, "lvPPE", "Safety boots(*)"), "imgNext", "frmJobSafety")
        Touch(f, "btnSiteRules")
        Dim rules As Form = Shown("frmHS", f, True)
        Tick(rules, "chkAccept")
        Tap(rules, "imgBack", "frmJobSafety")
        Tick(f, "rbQ1Yes", "rbQ2Yes")
        Return f
    End Function

    ''' <summary>Safe, then at this BREEAM site the journey: the signature screen.</summary>
    Private Shared Function Induct(ByVal f As Form, Optional ByVal visitor As Boolean = False) As Form
        f = Tap(Safe(f), "imgNext", "frmBREEAM")
        ' A visitor is reminded that the site rules bind him too.
        If visitor Then Assert.StartsWith("Health and Safety: IMPORTANT NOTE", Boxes.Single())
        Boxes.Clear()
        Choose(f, "cmbTransport", 0)
        Choose(f, "cmbFuelType", 1)
        CType(Ctl(f, "numMileage"), NumericUpDown).Value = 12
        Return Tap(f, "imgNext", "frmSignature")
    End Function

    ''' <summary>A signature drawn in the box, then Finish: the screen gives way to the home screen.</summary>
    Private Shared Function Sign(ByVal f As Form) As Form
        Dim ink As Control = Ctl(f, "imgSignature")
        For Each e In {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0), New MouseEventArgs(MouseButtons.Left, 0, 80, 40, 0), New MouseEventArgs(MouseButtons.Left, 1, 80, 40, 0)}
            Dim method = If(e.Clicks = 0, "OnMouseMove", If(e.X = 10, "OnMouseDown", "OnMouseUp"))
            ink.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(ink, {e})
        Next
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ink, {EventArgs.Empty})
        Return Tap(f, "imgNext", "frmHome")
    End Function

    ''' <summary>A tap on the list's row of that text (the lists act on a single tap).</summary>
    Private Shared Function Pick(ByVal f As Form, ByVal list As String, ByVal text As String) As Form
        Dim lv = CType(Ctl(f, list), ListView)
        Dim row = lv.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = text)
        Assert.True(row IsNot Nothing, text & " not in " & String.Join(", ", lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)))
        row.Selected = True
        GetType(ListView).GetMethod("OnItemActivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lv, {EventArgs.Empty})
        Return f
    End Function

    ''' <summary>A control by name (Mono's Controls.Find fails on a combo box's unnamed inner parts).</summary>
    Private Shared Function Ctl(ByVal parent As Control, ByVal name As String) As Control
        For Each c As Control In parent.Controls
            Dim found As Control = If(c.Name = name, c, Ctl(c, name))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>A tap on a shown button or image: its Click handlers run.</summary>
    Private Shared Sub Touch(ByVal f As Form, ByVal name As String)
        Dim c As Control = Ctl(f, name)
        Assert.True(c.Visible, name & " is not shown on " & f.Name)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>A tap on a control; when another screen is expected, it must come and this one go.</summary>
    Private Shared Function Tap(ByVal f As Form, ByVal control As String, ByVal expected As String) As Form
        Touch(f, control)
        If expected = f.Name Then Return f
        Return Shown(expected, f)
    End Function

    ''' <summary>The screen expected next, once shown and the one before gone (home stays under all);
    ''' the window system's deactivation and activation raised as it would. After the sensor screen a
    ''' person's pause lets the sensor's second callback for the press end.</summary>
    Private Shared Function Shown(ByVal expected As String, ByVal before As Form, Optional ByVal over As Boolean = False) As Form
        Dim f As Form = Screen(expected)
        Dim until = Date.Now.AddSeconds(15)
        While Not (f.Visible AndAlso (over OrElse TypeOf before Is frmHome OrElse Not before.Visible))
            Assert.True(Date.Now < until, expected & " did not follow " & before.Name & "; shown: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Visible).Select(Function(o) o.Name)))
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        If TypeOf before Is frmStart Then Settle()
        GetType(Form).GetMethod("OnDeactivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(before, {EventArgs.Empty})
        BringForward(f)
        Return f
    End Function

    ''' <summary>Back, which must return to the form before, then Next on that one to come back.</summary>
    Private Shared Function Again(ByVal f As Form, ByVal before As String) As Form
        Return Tap(Tap(f, "imgBack", before), "imgNext", f.Name)
    End Function

    ''' <summary>A tap refused with a message box saying that (caption: text): the screen stays, and
    ''' is active again once the box has gone, as the window system would make it.</summary>
    Private Shared Sub Refused(ByVal f As Form, ByVal control As String, ByVal message As String)
        Touch(f, control)
        Assert.True(f.Visible)
        Assert.Contains(message, Boxes.Single())
        Boxes.Clear()
        GetType(Form).GetMethod("OnDeactivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        BringForward(f)
    End Sub

    ''' <summary>Ticks check boxes or radio buttons.</summary>
    Private Shared Sub Tick(ByVal f As Form, ByVal ParamArray names() As String)
        For Each name In names
            CObj(Ctl(f, name)).Checked = True
        Next
    End Sub

    ''' <summary>Picks the item (or tab page) at that index.</summary>
    Private Shared Sub Choose(ByVal f As Form, ByVal name As String, ByVal index As Integer)
        CObj(Ctl(f, name)).SelectedIndex = index
    End Sub

    ''' <summary>Types text on the form's on-screen keyboard into the focused box: Shift before a capital.</summary>
    Private Shared Sub TypeOn(ByVal f As Form, ByVal text As String)
        Dim keyboard As Control = If(Ctl(f, "customKeyboard1"), Ctl(f, "CustomKeyboard1"))
        For Each c As Char In text
            If Char.IsUpper(c) Then Key(keyboard, "Shift")
            Key(keyboard, If(c = " "c, "Space", If(c = ChrW(8), "Backspace", c.ToString().ToLower())))
        Next
    End Sub

    Private Shared Sub Key(ByVal keyboard As Control, ByVal text As String)
        CType(keyboard.Controls.Cast(Of Control)().First(Function(k) k.Text = text), IButtonControl).PerformClick()
    End Sub

End Class
