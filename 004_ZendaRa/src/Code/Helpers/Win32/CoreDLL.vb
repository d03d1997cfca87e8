Imports System.Runtime.InteropServices
Imports System.Text

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' Declarations for the Windows CE system calls in coredll.dll. Strings go over as Unicode, as
    ''' the CE API takes them. Every call returns the native result unchanged.
    ''' </summary>
    Public NotInheritable Class CoreDLL

        Private Sub New()
        End Sub

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        End Function

        ''' <summary>
        ''' A FILETIME is a 64-bit count of 100 ns ticks, so it goes over as a Long by reference.
        ''' </summary>
        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function FileTimeToLocalFileTime(ByRef lpFileTime As Long, ByRef lpLocalFileTime As Long) As Boolean
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function FileTimeToSystemTime(ByRef lpFileTime As Long, ByRef lpSystemTime As SystemTime) As Boolean
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function CeRunAppAtTime(ByVal pwszAppName As String, ByRef lpTime As SystemTime) As Boolean
        End Function

        ''' <summary>
        ''' psState names a state; Nothing leaves the choice to StateFlags. Returns 0 on success.
        ''' </summary>
        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function SetSystemPowerState(ByVal psState As String, ByVal StateFlags As PowerState, ByVal Options As DevicePowerFlags) As Integer
        End Function

        ''' <summary>
        ''' The state's name ("on", "unattended" ...) is written into pBuffer, at most Length
        ''' characters. Returns 0 on success.
        ''' </summary>
        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function GetSystemPowerState(ByVal pBuffer As StringBuilder, ByVal Length As Integer, ByRef pFlags As PowerState) As Integer
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function PowerPolicyNotify(ByVal dwMessage As PPN_Message, ByVal dwData As Integer) As Boolean
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
        End Sub

        ''' <summary>
        ''' Keeps the named device (e.g. "UPT1:") at least in DeviceState until the returned handle
        ''' is released. IntPtr.Zero means the request was refused.
        ''' </summary>
        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function SetPowerRequirement(ByVal pvDevice As String, ByVal DeviceState As CEDEVICE_POWER_STATE, ByVal DeviceFlags As DevicePowerFlags, ByVal pvSystemState As IntPtr, ByVal StateFlags As Integer) As IntPtr
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Function ReleasePowerRequirement(ByVal hPowerReq As IntPtr) As Integer
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Public Shared Sub SystemIdleTimerReset()
        End Sub

    End Class
End Namespace
