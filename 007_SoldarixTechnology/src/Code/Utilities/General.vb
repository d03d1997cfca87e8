' Shared device helpers for a Windows CE application. DeviceVideoState reads and sets the display
' power state through the GDI ExtEscape call on a screen device context. General holds app-wide
' paths, enums, status fields and background workers, plus routines for server time, HTTP file
' transfer, fingerprint loading, the local database version and first-time sync. The network
' helpers read the web service address from ConfigurationManager.AppSettings("WebServiceURL"), and
' the transfer and fingerprint routines report progress through shared events. LoadFingerPrints
' needs _idkit to be assigned before it runs, and DownloadDatabase connects first, then rebuilds
' and fills the local database.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Data.SqlServerCe
Imports System.Xml
Imports OpenNETCF
Imports OpenNETCF.WindowsCE
Imports System.Globalization
Imports Innovatrics.IEngine
Imports OpenNETCF.Windows.Forms
Imports Microsoft.WindowsMobile.Status
Imports System.Net
Imports Soldarix.DataEntities
Imports ZendaRa.Code

Namespace Code.Utilities
''' <summary>
''' Static-only wrapper (the constructor is private) around the display power escapes. Each property
''' access opens a screen DC, makes one ExtEscape call and releases the DC, so no handle is held
''' between calls.
''' </summary>
Public Class DeviceVideoState

    ''' <summary>
    ''' Sequential layout keeps the three 4-byte fields in this order: 3 × 4 = 12 bytes, the size
    ''' the property passes as the input and output length.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure VideoPowerManagement
        Public Length As Integer
        Public DPMSVersion As Integer
        Public PowerState As General.VideoPowerState
    End Structure

    ''' <summary>
    ''' Escape codes passed as nEscape. The set code goes through the input overload and the get
    ''' code through the output overload.
    ''' </summary>
    Private Const SETPOWERMANAGEMENT As Int32 = 6147
    Private Const GETPOWERMANAGEMENT As Int32 = 6148
       
    <DllImport("coredll", EntryPoint:="GetDC")> _
    Public Shared Function GetDC(ByVal hwnd As IntPtr) As IntPtr 'screen handle
    End Function

    <DllImport("coredll", EntryPoint:="ReleaseDC")> _
    Public Shared Function ReleaseDC(ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Int32
    End Function

    ''' <summary>
    ''' Input-side overload: the structure is sent as cbInput bytes and no output buffer is given.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="ExtEscape")> _
    Public Shared Function ExtEscape(ByVal hdc As IntPtr, _
                                     ByVal nEscape As Int32, _
                                     ByVal cbInput As Int32, _
                                     ByRef vpm As VideoPowerManagement, _
                                     ByVal zero As Int32, _
                                     ByVal empty As IntPtr) As Int32 'return value
    End Function

    ''' <summary>
    ''' Output-side overload: there is no input, and the driver fills outData up to cbOutput bytes.
    ''' Both overloads bind to the same coredll entry point.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="ExtEscape")> _
    Public Shared Function ExtEscape(ByVal hdc As IntPtr, _
                                     ByVal nEscape As Int32, _
                                     ByVal zero As Int32, _
                                     ByVal empty As IntPtr, _
                                     ByVal cbOutput As Int32, _
                                     ByRef outData As VideoPowerManagement) As Int32 'return value
    End Function

    Private Sub New()
        'no need to create this object
    End Sub

    Public Shared Property VideoPowerState() As General.VideoPowerState 'enumVideoPowerState
        Get
            ' A null window handle yields the DC of the whole screen.
            Dim screenhandle As IntPtr = GetDC(IntPtr.Zero)
            Dim powerSettings As New VideoPowerManagement
            ' Reads into powerSettings. If the escape fills nothing, the structure stays zeroed
            ' and PowerState reads back as 0, which is none of the enum members.
            ExtEscape(screenhandle, GETPOWERMANAGEMENT, 0, IntPtr.Zero, 12, powerSettings)
            ReleaseDC(IntPtr.Zero, screenhandle)
            Return powerSettings.PowerState
        End Get
        Set(ByVal value As General.VideoPowerState)
            Dim screenhandle As IntPtr = GetDC(IntPtr.Zero)
            Dim powerSettings As New VideoPowerManagement
            ' Length and DPMSVersion are filled before the call because the driver receives the
            ' whole 12-byte block.
            powerSettings.Length = 12
            powerSettings.DPMSVersion = 1
            powerSettings.PowerState = value
            ExtEscape(screenhandle, SETPOWERMANAGEMENT, powerSettings.Length, powerSettings, 0, IntPtr.Zero)
            ReleaseDC(IntPtr.Zero, screenhandle)
        End Set
    End Property
End Class

''' <summary>
''' Every member is Shared, so its fields act as application-wide state seen by all forms and
''' threads.
''' </summary>
Public Class General

#Region "Public Enumeration"
    Enum ApplicationMode
        OnLine = 1
        OffLine = 0
    End Enum

    Public Enum ApplicationUserState
        Normal = 0
        NewUser = 1
        NewLocation = 2
        Config = 3
        HealthSafety = 4
        Sync = 5
    End Enum
    ''' <summary>
    ''' Names the forms use for the ApplicationUserState values their checks expect.
    ''' </summary>
    Public Enum UserState
        ''' <summary>
        ''' These aliases share values: HasNoLocationUser and Sponsor are both 2, and
        ''' HasNotLoggedOut and EditMode are both 4. A stored state cannot tell such pairs apart.
        ''' </summary>
        HasNoLocationUser = ApplicationUserState.NewLocation
        Sponsor = ApplicationUserState.NewLocation
        HasNotLoggedOut = ApplicationUserState.HealthSafety
        EditMode = ApplicationUserState.HealthSafety
    End Enum

    Public Enum eUserState
        ''' <summary>
        ''' Three names equal NewUser (1), so comparing AppUserState against any one of them matches
        ''' all three.
        ''' </summary>
        SelfRegister = ApplicationUserState.NewUser
        ClientSelfRegister = ApplicationUserState.NewUser
        Submitter = ApplicationUserState.NewUser
        Extension = ApplicationUserState.NewLocation
    End Enum

    Public Enum FormState
        Home = ApplicationUserState.Normal
        FirstTime = ApplicationUserState.NewUser
    End Enum

    Public Enum Enum_UserState
        LoggedOut = ApplicationUserState.Normal
    End Enum

    ''' <summary>
    ''' These values go straight to the display driver through DeviceVideoState, so they must keep
    ''' these numbers.
    ''' </summary>
    Public Enum VideoPowerState
        VideoPowerOn = 1
        VideoPowerStandBy = 2
        VideoPowerSuspend = 3
        VideoPowerOff = 4
    End Enum

#End Region

#Region "Global Application Information"
    ''' <summary>
    ''' CodeBase is a file URI. Going through Uri.LocalPath gives a plain path, and GetDirectoryName
    ''' strips the executable name, so every path below hangs off the install folder.
    ''' </summary>
    Public Shared AppPath As String = Path.GetDirectoryName(New Uri([Assembly].GetExecutingAssembly().GetName().CodeBase).LocalPath)

    ' Forward slashes: GDI+ opens these image files itself, outside MONO_IOMAP.
    Public Shared AppLogoPathSml As String = AppPath & "/Library/Images/soldarix_logo.gif"
    Public Shared AppLogoPathSmlTxt As String = AppPath & "/Library/Images/soldarix_logo_txt.gif"
    Public Shared AppLogoPathLrg As String = AppPath & "/Library/Images/soldarix_logo.gif"

    Public Shared AppBtnBackPath As String = AppPath & "/Library/Images/Buttons/arrow-bg-back.gif"
    Public Shared AppBtnNextPath As String = AppPath & "/Library/Images/Buttons/arrow-bg-next.gif"
    Public Shared AppBtnFinishPath As String = AppPath & "/Library/Images/Buttons/finish-bg.gif"

    Public Shared AppBtnNormal As String = AppPath & "/Library/Images/Buttons/btn_normal.gif"
    Public Shared AppBtnSelected As String = AppPath & "/Library/Images/Buttons/btn_selected.gif"

    Public Shared AppBtnHomePath As String = AppPath & "/Library/Images/home.png"
    Public Shared AppBgTabVGAPath As String = AppPath & "/Library/Images/Tabs/BackgroundVGA.png"
    Public Shared AppBgSignHerePath As String = AppPath & "/Library/Images/sign-here.gif"

    ''' <summary>
    ''' These paths use backslashes. AppUpgradePath ends with a separator so a file name can be
    ''' appended directly.
    ''' </summary>
    Public Shared AppThemePath As String = AppPath & "\library\themes\sigsafe.tsk"
    Public Shared AppSoundError As String = AppPath & "\Library\Sounds\chimes.wav"

    Public Shared AppUpgradePath As String = AppPath & "\Library\Install\"

#End Region

#Region "Global Application GPS Information"
    'GPS Variables
    Public Shared _gps As New GPSManager()

#End Region

#Region "Global Background Worker Instances"
    ''' <summary>
    ''' Created once when the class loads, so every form reuses the same worker instances and the
    ''' handlers attached to them.
    ''' </summary>
    Public Shared _bwsensor As New OpenNETCF.ComponentModel.BackgroundWorker
    Public Shared _bwsensor_register As New OpenNETCF.ComponentModel.BackgroundWorker
    Public Shared _bwsensor_evacuation As New OpenNETCF.ComponentModel.BackgroundWorker

#End Region

#Region "Private Global Variables"
    ''' <summary>
    ''' The backing fields are Public, so code can bypass the properties below. The properties add
    ''' no checks.
    ''' </summary>
    Public Shared _AppUserState As Integer
    Public Shared _DeviceBatteryLifePercent As Byte
    Public Shared _DevicePowerLineStatus As OpenNETCF.Windows.Forms.PowerLineStatus
    Public Shared _DeviceInfoDeviceUniqueID As String
    Public Shared _isSynchronising As Boolean
    Public Shared _isSyncError As Boolean

    Public Shared _idkit As IDKit
    Public Shared _state As SystemState
    Public Shared _state_time As SystemState
    Public Shared _state_batterypower As SystemState
    Public Shared _state_batterystrength As SystemState
    Public Shared _error_raised As Boolean = False

#End Region

#Region " Public Properties"

    ''' <summary>
    ''' Stored as Integer rather than the enum, so any ApplicationUserState or alias value is kept
    ''' by its number.
    ''' </summary>
    Public Shared Property AppUserState() As Integer
        Get
            Return _AppUserState
        End Get
        Set(ByVal Value As Integer)
            _AppUserState = Value
        End Set
    End Property

    Public Shared Property DeviceBatteryLifePercent() As Byte
        Get
            Return _DeviceBatteryLifePercent
        End Get
        Set(ByVal Value As Byte)
            _DeviceBatteryLifePercent = Value
        End Set
    End Property

    Public Shared Property DevicePowerLineStatus() As OpenNETCF.Windows.Forms.PowerLineStatus
        Get
            Return _DevicePowerLineStatus
        End Get
        Set(ByVal Value As OpenNETCF.Windows.Forms.PowerLineStatus)
            _DevicePowerLineStatus = Value
        End Set
    End Property

    Public Shared Property DeviceUniqueID() As String
        Get
            Return _DeviceInfoDeviceUniqueID
        End Get
        Set(ByVal Value As String)
            _DeviceInfoDeviceUniqueID = Value
        End Set
    End Property

    Public Shared Property isSynchronising() As Boolean
        Get
            Return _isSynchronising
        End Get
        Set(ByVal Value As Boolean)
            _isSynchronising = Value
        End Set
    End Property

    Public Shared Property isSyncError() As Boolean
        Get
            Return _isSyncError
        End Get
        Set(ByVal Value As Boolean)
            _isSyncError = Value
        End Set
    End Property

#End Region

#Region "Public Functions and Methods"
    ''' <summary>
    ''' Treats the link as up only when the web service answers with text containing the device's
    ''' current local year as a string. Any exception, such as a bad URL or a timeout, is swallowed
    ''' and gives False. Using disposes the proxy either way.
    ''' </summary>
    Public Shared Function IsInternetConnection() As Boolean
        Using timeService As New ServerTime.ServerTime()
            Dim result As Boolean = False
            Try
                Dim sTime As String
                timeService.Url = ConfigurationManager.AppSettings("WebServiceURL")
                sTime = timeService.GetTime()

                result = sTime.Contains(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.Year.ToString)
            Catch ex As Exception
            End Try
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Sets the system clock, date before time. CDate parses with the current culture and throws on
    ''' text it cannot read.
    ''' </summary>
    Public Shared Sub setLocalDateTime(ByVal _date As String, ByVal _time As String)
        DateAndTime.Today = CDate(_date)
        DateAndTime.TimeOfDay = CDate(_time)
    End Sub

    ''' <summary>
    ''' Reads the state first, so an already-on display gets no set call.
    ''' </summary>
    Public Shared Sub WakeUpScreen()
        If DeviceVideoState.VideoPowerState <> VideoPowerState.VideoPowerOn Then
            DeviceVideoState.VideoPowerState = VideoPowerState.VideoPowerOn
        End If
    End Sub

    Public Shared Event evtDownloading(ByVal bytes As Integer)
    Public Shared Event evtUploading(ByVal bytes As Integer)
    Public Shared Event evtFingerPrintStatus(ByVal val As Integer, ByVal fp_maxcount As Integer)

    ''' <summary>
    ''' Bytes is Object and compared late-bound, so a value that cannot be treated as a number lands
    ''' in the Catch and gives "0 Bytes". For example, 1610612736 / 1024 / 1024 / 1024 = 1.5 gives
    ''' "1.50 GB", and 1572864 takes the MB branch and gives "1.50 MB".
    ''' </summary>
    Public Shared Function FormatBytes(ByVal Bytes As Object) As String

        Try

            Const conGB = 1073741824 '(1024 * 1024 * 1024) 
            Const conMB = 1048576 '(1024 * 1024)
            Const conKB = 1024
            If Bytes >= conGB Then
                Return Format((Bytes / conKB / conKB / conKB), "#0.00") & " GB"
            ElseIf Bytes >= conMB Then
                Return Format(Bytes / conKB / conKB, "#0.00") & " MB"
            ElseIf Bytes >= conKB Then
                Return Format(Bytes / conKB / conKB, "#0.00") & " MB"
            Else
                Return Format(Bytes / conKB / conKB, "#0.00") & " MB"
            End If

        Catch ex As Exception

            Return "0 Bytes"

        End Try

    End Function

    ''' <summary>
    ''' The Object parameter lets both Update... methods be invoked through this one delegate type.
    ''' </summary>
    Public Delegate Sub UpdateControlDelegate(ByVal frm As Form, ByVal c As Control, ByVal s As Object)

    ''' <summary>
    ''' When called from a worker thread, it re-invokes itself on frm's UI thread through Invoke,
    ''' which blocks until done. On that second pass InvokeRequired is False and the text is set, so
    ''' frm must be the form that owns c.
    ''' </summary>
    Public Shared Sub UpdateControlText(ByVal frm As Form, ByVal c As Control, ByVal s As String)
        If frm.InvokeRequired Then
            frm.Invoke(New UpdateControlDelegate(AddressOf UpdateControlText), frm, c, s)
        Else
            c.Text = s
        End If
    End Sub

    Public Shared Sub UpdateControlVisibility(ByVal frm As Form, ByVal c As Control, ByVal bl As Boolean)
        If frm.InvokeRequired Then
            frm.Invoke(New UpdateControlDelegate(AddressOf UpdateControlVisibility), frm, c, bl)
        Else
            c.Visible = bl
        End If
    End Sub

    ''' <summary>
    ''' Before asking the server, aligns the device time zone with the stored offset: if the current
    ''' bias differs, the first zone in the collection with an equal bias becomes active, and if
    ''' none matches the zone stays as it is. The zone change remains even when the later fetch
    ''' fails. Any failure returns device local time, so callers cannot tell server time from the
    ''' fallback.
    ''' </summary>
    Public Shared Function GetServerTime() As DateTime
        Dim t As New ServerTime.ServerTime()
        Try
            'Get server time
            Dim sTime As String
            Dim dtServerTime As DateTime

            Dim dev_bias As Integer = Globals.g_Device.tz_offset

            Dim ltzi As TimeZoneInformation = New TimeZoneInformation()
            Dim ltzc As TimeZoneCollection = New TimeZoneCollection()
            ltzc.Initialize()

            ' The native result is converted to Boolean, so a 0 result skips the zone search.
            If CBool(DateTimeHelper.GetTimeZoneInformation(ltzi)) AndAlso ltzi.Bias <> dev_bias Then
                For Each tzi As TimeZoneInformation In ltzc
                    If tzi.Bias = dev_bias Then
                        OpenNETCF.WindowsCE.DateTimeHelper.SetTimeZoneInformation(tzi)
                        Exit For
                    End If
                Next
            End If

            t.Url = ConfigurationManager.AppSettings("WebServiceURL")
            sTime = t.GetTime()

            ' DateTime.Parse uses the current culture, so a reply in another format throws into
            ' the Catch.
            dtServerTime = DateTime.Parse(sTime)

            Return dtServerTime
        Catch ex As Exception
            Return OpenNETCF.WindowsCE.DateTimeHelper.LocalTime
        End Try
    End Function

    ''' <summary>
    ''' Streams the response to localFilename in 1 KB blocks, raising evtDownloading with the
    ''' running total after each read. Returns the total bytes, or 0 after logging any error.
    ''' File.Create overwrites an existing local file.
    ''' </summary>
    Public Shared Function DownloadFile(ByVal remoteFilename As String, ByVal localFilename As String) As Integer

        Dim totalbytes As Integer = 0

        Dim rtnValue As Integer

        Dim outStream As Stream = Nothing
        Dim inStream As Stream = Nothing
        Dim response As WebResponse = Nothing

        Try

            Dim request As WebRequest = WebRequest.Create(remoteFilename)
            If request IsNot Nothing Then
                response = request.GetResponse()
                If response IsNot Nothing Then
                    inStream = response.GetResponseStream()
                    outStream = System.IO.File.Create(localFilename)
                    Dim bufferRead(1024 - 1) As Byte
                    Dim bytesread As Integer
                    ' Do...Loop While writes before testing, so the final 0-byte read writes
                    ' nothing but raises one last event with the unchanged total.
                    Do
                        bytesread = inStream.Read(bufferRead, 0, bufferRead.Length)
                        outStream.Write(bufferRead, 0, bytesread)
                        totalbytes += bytesread
                        RaiseEvent evtDownloading(totalbytes)
                    Loop While bytesread > 0
                End If
            End If

            rtnValue = totalbytes

        Catch ex As Exception

            SoldarixException.DeviceLog(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime & " - Downloading file error... ", ex)
            rtnValue = 0

        Finally
            ' Closes whatever was opened, whether or not the copy succeeded.
            If response IsNot Nothing Then response.Close()
            If inStream IsNot Nothing Then inStream.Close()
            If outStream IsNot Nothing Then outStream.Close()

        End Try

        Return rtnValue

    End Function

    ''' <summary>
    ''' Reads the whole file into memory first so ContentLength can be set exactly before the POST
    ''' body is written. Errors are logged and not rethrown, so the caller gets no sign of failure.
    ''' </summary>
    Public Shared Sub UploadFileBinary(ByVal localFile As String, ByVal uploadUrl As String)
        Try

            Dim inputStream As New FileStream(localFile, FileMode.Open)
            Dim chunk As Byte() = New Byte(4095) {}
            Dim bytesRead As Integer
            Dim total As Integer
            Dim dataStream As MemoryStream = New MemoryStream
            bytesRead = inputStream.Read(chunk, 0, chunk.Length)
            total = 0

            Do While bytesRead > 0
                dataStream.Write(chunk, 0, bytesRead)
                bytesRead = inputStream.Read(chunk, 0, chunk.Length)
                total += bytesRead
            Loop

            inputStream.Close()
            dataStream.Position = 0

            Dim request = CType(WebRequest.Create(uploadUrl), HttpWebRequest)
            request.Method = "POST"
            ' ContentLength must be set before GetRequestStream is called.
            request.ContentLength = dataStream.Length
            Using reqStream As Stream = request.GetRequestStream
                reqStream.Write(dataStream.ToArray, 0, dataStream.Length)
                dataStream.Close()
            End Using

            ' GetResponse sends the request and waits for the server's reply. Closing the response
            ' frees the connection.
            Dim response As WebResponse = request.GetResponse
            response.Close()

        Catch ex As Exception

            SoldarixException.DeviceLog(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime & " - Uploading file error... ", ex)

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' POSTs the file in 1 KB blocks, raising evtUploading with the running total, and returns the
    ''' bytes sent, or 0 after logging. The file is opened before the Try, so a missing file throws
    ''' to the caller instead of returning 0.
    ''' </summary>
    Public Shared Function UploadFile(ByVal localFilename As String, ByVal remoteFilename As String) As Integer

        Dim totalbytes As Integer = 0

        Dim rtnValue As Integer

        Dim inStream As Stream = Nothing
        Dim outStream As Stream = Nothing
        Dim response As WebResponse = Nothing

        Dim iStream As FileStream = New FileStream(localFilename, FileMode.Open)

        Try

            Dim request As WebRequest = WebRequest.Create(remoteFilename)
            request.Method = "POST"

            If request IsNot Nothing Then
                outStream = request.GetRequestStream()
                If outStream IsNot Nothing Then
                    inStream = iStream
                    Dim bufferRead(1024 - 1) As Byte
                    Dim bytesRead As Integer
                    Do
                        bytesRead = inStream.Read(bufferRead, 0, bufferRead.Length)
                        outStream.Write(bufferRead, 0, bytesRead)
                        totalbytes += bytesRead
                        RaiseEvent evtUploading(totalbytes)
                    Loop While bytesRead > 0
                    ' The request stream is closed before GetResponse so the body is complete when
                    ' the request goes out.
                    outStream.Close()
                    response = request.GetResponse()
                End If
            End If

            rtnValue = totalbytes

        Catch ex As Exception

            SoldarixException.DeviceLog(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime & " - Uploading file error... ", ex)
            rtnValue = 0

        Finally

            If response IsNot Nothing Then response.Close()
            If outStream IsNot Nothing Then outStream.Close()
            If inStream IsNot Nothing Then inStream.Close()
            If iStream IsNot Nothing Then iStream.Close()

        End Try

        Return rtnValue

    End Function

    ''' <summary>
    ''' Performs the same load as LoadFingerPrints but raises no progress events. Instead it times
    ''' the load with a Stopwatch and shows the elapsed time in a message box.
    ''' </summary>
    Public Shared Sub LoadFingerPrintsLong()
        Dim ch As New ClientHandler
        Dim old_user_guid As String = Nothing
        Try
            Dim watch As New Stopwatch
            watch.Start()

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' Uses an in-memory store and clears it first, so each call rebuilds the set from the
            ' database rather than adding to it.
            _idkit.Connect("Type=Memory")
            _idkit.ClearDatabase()
            _idkit.StoreImages = False

            Dim u As Innovatrics.IEngine.User = Nothing

            Dim fp As List(Of tblFingerPrints) = ch.GetAllFingerPrints

            For Each i As tblFingerPrints In fp

                If old_user_guid <> i.user_guid.ToString Then

                    If old_user_guid <> i.user_guid.ToString And old_user_guid <> Nothing Then 'this is the begining, dont register anyone
                        _idkit.RegisterUser(u)

                    End If

                    u = New User
                    old_user_guid = i.user_guid.ToString

                    Dim xmlDoc As XmlDocument = New XmlDocument()
                    xmlDoc.AppendChild(xmlDoc.CreateElement("user"))
                    Dim parentNode As XmlElement = xmlDoc.DocumentElement
                    parentNode.SetAttribute("fingerprint_guid", i.fingerprint_guid.ToString)
                    parentNode.SetAttribute("user_guid", old_user_guid)
                    parentNode = Nothing

                    Dim outStream As New MemoryStream
                    xmlDoc.Save(outStream)

                    u.CustomData = outStream.ToArray
                    u.ImportTemplate(i.fingerprint_template)

                ElseIf u IsNot Nothing Then

                    u.ImportTemplate(i.fingerprint_template)

                End If
            Next

            If old_user_guid <> Nothing Then
                _idkit.RegisterUser(u)
            End If

            watch.Stop()
            Dim ts As TimeSpan = watch.Elapsed
            MsgBox(ts.ToString)

        Catch ex As Exception
            Throw New SoldarixException("Error loading the fingerprints", ex)
        Finally

            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the fingerprint engine's in-memory users from every stored row. Consecutive rows
    ''' with the same user_guid are gathered into one User holding all their templates, and that
    ''' User is registered when the next guid starts or after the last row. Rows of one user must
    ''' come consecutively, because a guid seen again after another starts a new User. Errors are
    ''' wrapped and rethrown, and the cursor is reset in Finally.
    ''' </summary>
    Public Shared Sub LoadFingerPrints()
        Dim ch As New ClientHandler
        Dim old_user_guid As String = Nothing
        Try

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            _idkit.Connect("Type=Memory")
            _idkit.ClearDatabase()
            _idkit.StoreImages = False

            Dim u As Innovatrics.IEngine.User = Nothing

            Dim fp As List(Of tblFingerPrints) = ch.GetAllFingerPrints()

            ' The progress maximum is rounded up to a multiple of 10: 23 rows gives Ceiling(2.3) *
            ' 10 = 30.
            Dim fp_maxcount As Integer = CType(Math.Ceiling(fp.Count / 10) * 10, Integer)
            Dim fp_id As Integer = 0

            For Each i As tblFingerPrints In fp

                ' old_user_guid is Nothing only before the first row, so the inner test avoids
                ' registering the empty starting state.
                If old_user_guid <> i.user_guid.ToString Then

                    If old_user_guid <> i.user_guid.ToString And old_user_guid <> Nothing Then 'this is the begining, dont register anyone
                        _idkit.RegisterUser(u)
                    End If

                    u = New User
                    old_user_guid = i.user_guid.ToString

                    ' CustomData carries a small XML element, user, with fingerprint_guid and
                    ' user_guid attributes so a match can be traced back to its user. It records
                    ' only the guid of that user's first fingerprint row.
                    Dim xmlDoc As XmlDocument = New XmlDocument()
                    xmlDoc.AppendChild(xmlDoc.CreateElement("user"))
                    Dim parentNode As XmlElement = xmlDoc.DocumentElement
                    parentNode.SetAttribute("fingerprint_guid", i.fingerprint_guid.ToString)
                    parentNode.SetAttribute("user_guid", old_user_guid)
                    parentNode = Nothing

                    Dim outStream As New MemoryStream
                    xmlDoc.Save(outStream)

                    u.CustomData = outStream.ToArray
                    u.ImportTemplate(i.fingerprint_template)

                ElseIf u IsNot Nothing Then

                    u.ImportTemplate(i.fingerprint_template)

                End If

                ' Reports progress every 10 rows. With 23 rows, events fire at 10 and 20 against
                ' 30, and none covers the last 3.
                fp_id += 1
                If fp_id Mod 10 = 0 Then
                    RaiseEvent evtFingerPrintStatus(fp_id, fp_maxcount)
                End If

            Next

            ' Registers the last user, which the loop never registers because no later guid
            ' follows it.
            If old_user_guid <> Nothing Then
                _idkit.RegisterUser(u)
            End If

        Catch ex As Exception
            Throw New SoldarixException("Error loading the fingerprints", ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns the no column of the tblVersion row with the newest version_date. An empty table
    ''' yields Nothing, which CType turns into 0. A failed open, a missing table or a DBNull value
    ''' throws into the Catch and also gives 0.
    ''' </summary>
    Public Shared Function DBVersion() As Single
        Dim conn As New SqlCeConnection(AppConfig.conn_sigsafe)

        DBVersion = 0.0

        Try
            conn.Open()

            Dim command As New SqlCeCommand("SELECT no FROM tblVersion ORDER BY version_date DESC", conn)
            command.CommandType = CommandType.Text

            DBVersion = CType(command.ExecuteScalar, Single)

        Catch ex As Exception

            DBVersion = 0.0

        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' The first-time or major-version sync: the client database (the file cn names) is created anew
    ''' and filled from the server (tblVersion included) while frmSyncProgress shows the progress.
    ''' Any failure gives False.
    ''' </summary>
    Public Shared Function DownloadDatabase(ByVal cn As SqlCeConnection) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            frmSyncProgress.Show()
            Application.DoEvents()

            ' Connecting first means a failed connection throws before RecreateClientDatabase, so
            ' the existing local database is left untouched.
            BindNetworkImmediate()
            Code.Sync.ClientDatabaseSchema.RecreateClientDatabase()
            DataStoreHelper.InitializeDataStore()

            ' The handler is removed in an inner Finally, even when SyncAll throws, so repeated
            ' syncs do not stack handlers on the progress form.
            AddHandler Utility.Progress, AddressOf frmSyncProgress.UpdateProgressBar
            Try
                Utility.SyncAll()
            Finally
                RemoveHandler Utility.Progress, AddressOf frmSyncProgress.UpdateProgressBar
            End Try

            ' On success the progress form is left open; only the failure path closes it here.
            Return True
        Catch ex As Exception
            frmSyncProgress.Close()
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when already connected. Otherwise it connects to the web service URL and
    ''' rethrows any failure as a plain Exception carrying the original message.
    ''' </summary>
    Public Shared Sub BindNetworkImmediate()
        If NetworkManager.isConnected = True Then
            Exit Sub
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            NetworkManager.DoConnectImmediate(ConfigurationManager.AppSettings("WebServiceURL"))
        Catch ex As Exception
            Throw New Exception("Connection returns error: " & ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Converts given text to proper case
    ''' </summary>
    ''' <param name="data">given text</param>
    ''' <returns>proper cased text</returns>
    ''' <remarks>Standard .net function does not ensure that 
    ''' all characters on given text be turned to lowercase 
    ''' prior to calling the ToTitleCase function.</remarks>
    Public Shared Function ToProperCase(ByVal data As String) As String
        ' Lowering first lets ToTitleCase change all-caps words: "JOHN SMITH" becomes "john smith"
        ' and then "John Smith". A Nothing argument throws on ToLower.
        Return System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(data.ToLower)
    End Function

#End Region

    ''' <summary>
    ''' Name/value pair for list and combo boxes: controls display ToString, which is Name, while
    ''' ItemData and ToValue return the stored id.
    ''' </summary>
    Public Class MyList

#Region "Private Instance Variables"

        Private sName As String
        Private iID As String

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Uses empty strings rather than Nothing, so ToString never returns Nothing for a default
        ''' item.
        ''' </summary>
        Public Sub New()
            sName = ""
            iID = ""
        End Sub

        Public Sub New(ByVal Name As String, ByVal ID As String)
            sName = Name
            iID = ID
        End Sub

#End Region

#Region "Public Properties"
        ''' <summary>
        ''' The name to display
        ''' </summary>
        ''' <value>Any String</value>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal Value As String)
                sName = Value
            End Set
        End Property

        ''' <summary>
        ''' An id to hold information to be returned when an item is chosen
        ''' </summary>
        ''' <value>Any String</value>
        ''' <remarks></remarks>
        Public Property ItemData() As String
            Get
                Return iID
            End Get
            Set(ByVal Value As String)
                iID = Value
            End Set
        End Property

#End Region

#Region "Public Functions"
        ''' <summary>
        ''' Returns the contents of the name field
        ''' </summary>
        ''' <returns>The Name field value</returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return sName
        End Function

        ''' <summary>
        ''' Returns the contents of the ID field
        ''' </summary>
        ''' <returns>The id field value</returns>
        ''' <remarks></remarks>
        Public Function ToValue() As String
            Return iID
        End Function

        ''' <summary>
        ''' Returns the contents of the ID field
        ''' </summary>
        ''' <returns>The id field value</returns>
        ''' <remarks></remarks>
        Public Function Equals() As String
            Return iID
        End Function
#End Region

    End Class

End Class

End Namespace
