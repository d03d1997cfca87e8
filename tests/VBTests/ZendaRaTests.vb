Imports System.Drawing
Imports System.Linq
Imports System.Text
Imports Microsoft.Win32
Imports ZendaRa
Imports ZendaRa.Code
Imports ZendaRa.Code.Helpers.Win32
Imports ZendaRa.Code.Helpers.Win32.Upek
Imports ZendaRa.DeviceChangeNotifications

''' <summary>
''' ZendaRa (004): the device calls as 007 makes them, against the coredll, sensor, connection
''' manager and message window stand-ins. The stand-ins record to the file STANDIN_LOG names.
''' </summary>
Public Class ZendaRaTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temp folder because xUnit builds a new instance of the class for
    ''' every test, so logs and images from one test never reach another.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "zendara-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _log As String = Path.Combine(_dir, "standin.log")
    Private ReadOnly _env As String() = {"STANDIN_LOG", "UPEK_FINGER_DIR", "UPEK_GRAB_TIMEOUT_MS"}
    ''' <summary>
    ''' Field initializers run before the constructor body, so these are the values from before
    ''' STANDIN_LOG is set below. Dispose writes them back, and a Nothing entry removes the variable
    ''' again.
    ''' </summary>
    Private ReadOnly _oldEnv As String() = _env.Select(Function(v) Environment.GetEnvironmentVariable(v)).ToArray()

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Environment.SetEnvironmentVariable("STANDIN_LOG", _log)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For i As Integer = 0 To _env.Length - 1
            Environment.SetEnvironmentVariable(_env(i), _oldEnv(i))
        Next
        ' The recursive delete also removes the log, the copied images and anything the sensor or
        ' scanner wrote into the folder.
        Directory.Delete(_dir, True)
    End Sub

    Private Function Recorded() As String()
        ' A missing log gives an empty array, so a check on it fails as an assertion instead of
        ' throwing FileNotFoundException.
        Return If(File.Exists(_log), File.ReadAllLines(_log), New String() {})
    End Function

    <Fact>
    Public Sub PowerStateResetUnattendedModeAndTimeouts()
        DeviceUtilities.ForceSoftReset()
        Assert.Contains(Recorded(), Function(l) l.EndsWith("coredll SetSystemPowerState reset 0x800000 0x1000"))

        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_UNATTENDED, DevicePowerFlags.POWER_FORCE)
        ' The same 260-character buffer is used for both reads. The "on" check therefore also
        ' shows that the second call replaced the earlier "unattended" text instead of appending
        ' to it.
        Dim sb As New StringBuilder(260)
        Dim flags As PowerState = CType(0, PowerState)
        Assert.Equal(0, CoreDLL.GetSystemPowerState(sb, sb.Capacity, flags))
        Assert.Equal("unattended", sb.ToString())
        DeviceUtilities.ForcePowerOn()
        Assert.Equal(0, CoreDLL.GetSystemPowerState(sb, sb.Capacity, flags))
        Assert.Equal("on", sb.ToString())
        Assert.Equal(PowerState.POWER_STATE_ON, flags)

        ' The -1 and 0 notifications come before and after taking and releasing the "UPT1:" power
        ' requirement, the same order 007 uses around a sensor operation.
        Assert.True(DeviceUtilities.PowerPolicyNotify(PPN_Message.PPN_UNATTENDEDMODE, -1))
        Dim handle As IntPtr = CoreDLL.SetPowerRequirement("UPT1:", CEDEVICE_POWER_STATE.D0, DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
        Assert.NotEqual(IntPtr.Zero, handle)
        Assert.Equal(0, CoreDLL.ReleasePowerRequirement(handle))
        Assert.True(DeviceUtilities.PowerPolicyNotify(PPN_Message.PPN_UNATTENDEDMODE, 0))
        ' The trailing space makes -1 match a whole argument, so it cannot match the start of a
        ' longer number.
        Assert.Contains(Recorded(), Function(l) l.Contains("PowerPolicyNotify 3 -1 "))

        ' The device's auto power-off timeouts (seconds): the shortest usable one, 30% of it.
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Control\Power")
            key.SetValue("BattPowerOff", 120, RegistryValueKind.DWord)
            key.SetValue("ExtPowerOff", 0, RegistryValueKind.DWord)
            key.SetValue("ScreenPowerOff", 60, RegistryValueKind.DWord)
        End Using
        ' The expected value comes from 120 and 60 seconds, with the 0 for ExtPowerOff skipped.
        ' The shorter one, 60, times 30% is 18.
        Assert.Equal(18, DeviceUtilities.ShortestTimeoutInterval())
    End Sub

    <Fact>
    Public Sub NetworkConnectsAndReleases()
        Dim url As String = "http://127.0.0.1:18732/ServerTime.asmx"
        ' Each connect is paired with a release. This checks both the immediate and the background
        ' paths end with a handle that can be released.
        Assert.True(NetworkManager.DoConnectImmediate(url))
        Assert.True(NetworkManager.DoConnectRelease())
        Assert.True(NetworkManager.DoConnectBackground(url))
        Assert.True(NetworkManager.DoConnectRelease())
        RasManager.DisconnectFromAllConnection()

        ' The handle 007 passes is never assigned, so the status stays as it was.
        Dim status As ConnectionManager.ConnMgrStatus = ConnectionManager.ConnMgrStatus.ConnMgrConnectionStatusNotConnected
        Assert.NotEqual(0, ConnectionManager.ConnMgrConnectionStatus(NetworkManager._connectionHandle, status))
        Assert.Equal(ConnectionManager.ConnMgrStatus.ConnMgrConnectionStatusNotConnected, status)
    End Sub

    <Fact>
    Public Sub RegistryValuesThemeAndBaseHue()
        Dim key As String = "ControlPanel\Notifications\{8ddf46e7-56ed-4750-9e58-afc6ce486d03}"
        ' A fresh GUID means a value left by an earlier run cannot make the read-back pass.
        Dim value As String = Guid.NewGuid().ToString()
        RegistryManager.setRegistry(key, "Options", value, RegistryManager.RegKey.CurrentUser)
        Assert.Equal(value, RegistryManager.getRegistry(key, "Options", RegistryManager.RegKey.CurrentUser))
        ' A value that is absent under an existing key is expected to read as Nothing, not as an
        ' empty string.
        Assert.Null(RegistryManager.getRegistry(key, "NoSuchValue", RegistryManager.RegKey.CurrentUser))

        RegistryManager.setTheme("Windows\sigsafe.tsk")
        Assert.Equal("Windows\sigsafe.tsk", RegistryManager.getRegistry("Software\Microsoft\Today", "Skin", RegistryManager.RegKey.HKCU))
        ' EndsWith matches only the tail of a recorded line, so any earlier fields of that line
        ' are ignored.
        Assert.Contains(Recorded(), Function(l) l.EndsWith(" 0x1a 242 0"))

        RegistryManager.setBaseHue(7)
        ' The integer hue is read back as the string "7".
        Assert.Equal("7", RegistryManager.getRegistry("Software\Microsoft\Color", "BaseHue", RegistryManager.RegKey.HKLM))
    End Sub

    <Fact>
    Public Sub MessagesComeFromTheXmlFileAndMissingOnesGiveTheDefault()
        Dim xml As String = Path.Combine(_dir, "Messages.xml")
        ' The file holds only numbers 3 and 17 under MainMessage. The enum lookup below passes
        ' only if FormError equals 3.
        File.WriteAllText(xml, "<Messages>" &
            "<Message><MessageName>MainMessage</MessageName><MessageNumber>3</MessageNumber><Message>Form error</Message></Message>" &
            "<Message><MessageName>MainMessage</MessageName><MessageNumber>17</MessageNumber><Message>Mobile taken</Message></Message>" &
            "</Messages>")
        Dim messages As New ZendaRa.Message(xml)
        Assert.Equal("Form error", messages.GetMessage("MainMessage", ZendaRa.Message.eMessage.FormError))
        Assert.Equal("Mobile taken", messages.GetMessage("MainMessage", 17))
        ' Number 99 is not in the file, so the lookup must fall back to DefaultMessage.
        Assert.Equal(messages.DefaultMessage, messages.GetMessage("MainMessage", 99))
    End Sub

    <Fact>
    Public Sub ScanFingerTakesAPrintFromTheSensorAndRefusesABlankOne()
        ' This walks up parent folders from the test binaries until one contains
        ' stubs/data/fingers.
        Dim fingers As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(fingers, "stubs/data/fingers"))
            fingers = Path.GetDirectoryName(fingers.TrimEnd("/"c))
        End While
        File.Copy(Path.Combine(fingers, "stubs/data/fingers/finger1.bmp"), Path.Combine(_dir, "finger1.bmp"))
        ' The all-white 128×160 image has no ridges, and the sensor is expected to reject it as
        ' faint.
        Using blank As New Bitmap(128, 160)
            Using g As Graphics = Graphics.FromImage(blank)
                g.Clear(Color.White)
            End Using
            blank.Save(Path.Combine(_dir, "blank.bmp"), Imaging.ImageFormat.Bmp)
        End Using
        Environment.SetEnvironmentVariable("UPEK_FINGER_DIR", _dir)
        ' The grab timeout caps how long ScanFinger waits for a press file before giving up.
        Environment.SetEnvironmentVariable("UPEK_GRAB_TIMEOUT_MS", "3000")

        Assert.True(ScanningManager.powerUPEKSensor())
        ScanningManager.UpekReader.FileName = Path.Combine(_dir, "FingerPrint.bmp")
        ScanningManager.Quality = 50
        File.WriteAllText(Path.Combine(_dir, "press"), "finger1.bmp")
        Assert.Equal(0, ScanningManager.ScanFinger())
        Assert.True(ScanningManager.FingerQuality > 50)
        ' One byte per pixel: 256 × 360 = 92,160 bytes, matching the bitmap's size.
        Assert.Equal(256 * 360, ScanningManager.FingerPrint.Length)
        Assert.Equal(New Size(256, 360), ScanningManager.FingerPrintBMP.Size)
        ' The first byte being 255 (white background) plus more than 10 distinct values shows a
        ' real print came through, not a flat fill.
        Assert.Equal(255, ScanningManager.FingerPrint(0))
        Assert.True(ScanningManager.FingerPrint.Distinct().Count() > 10)

        File.WriteAllText(Path.Combine(_dir, "press"), "blank.bmp")
        ' The blank press must return the faint-finger status and reset FingerQuality to 0, not
        ' keep the earlier value above 50.
        Assert.Equal(CInt(UPEKStatusFlag.STERR_FAINT_FINGER), ScanningManager.ScanFinger())
        Assert.Equal(0, ScanningManager.FingerQuality)
    End Sub

    <Fact>
    Public Sub DeviceChangeRaisesSerialPortAttached()
        Using dcn As New DeviceChangeNotification()
            Dim attached As String = Nothing
            AddHandler dcn.SerialPortAttached, Sub(port) attached = port
            Microsoft.WindowsCE.Forms.MessageWindow.BroadcastPortChange(True, "TCU1:")
            ' The check runs right after the broadcast, so the event has to be raised before
            ' BroadcastPortChange returns.
            Assert.Equal("TCU1:", attached)
        End Using
    End Sub

End Class
