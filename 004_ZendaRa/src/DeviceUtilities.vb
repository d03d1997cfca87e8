' Wraps CoreDLL calls for forcing system power states, passing power-policy messages and sending a
' keyboard event, and derives a polling interval from registry power-off timeouts. The five Force
' methods and SetSystemPowerState reach the same CoreDLL call with Nothing as its first argument;
' only SetSystemPowerState lets callers pick the flags and see the result.
Imports ZendaRa.Code.Helpers.Win32
Imports Microsoft.Win32

Public Class DeviceUtilities

#Region "Power Control"
#Region "Power Methods"

    ''' <summary>
    ''' Each Force method passes the requested state with POWER_FORCE and ignores the native return
    ''' value.
    ''' </summary>
    Public Shared Sub ForcePowerOff()
        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_OFF, DevicePowerFlags.POWER_FORCE)
    End Sub

    Public Shared Sub ForcePowerOn()
        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_ON, DevicePowerFlags.POWER_FORCE)
    End Sub

    Public Shared Sub ForcePowerSuspend()
        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_SUSPEND, DevicePowerFlags.POWER_FORCE)
    End Sub

    Public Shared Sub ForceSoftReset()
        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_RESET, DevicePowerFlags.POWER_FORCE)
    End Sub

    Public Shared Sub ForcePowerUnattended()
        CoreDLL.SetSystemPowerState(Nothing, PowerState.POWER_STATE_UNATTENDED, DevicePowerFlags.POWER_FORCE)
    End Sub
#End Region

    ''' <summary>
    ''' Wrapper for Win32 PowerPolicyNotify
    ''' </summary>
    ''' <param name="PPN_Message">PPN_Message</param>
    Public Shared Function PowerPolicyNotify(PPN_Message As PPN_Message, BoolInt As Short) As Boolean
        ' Both arguments go to CoreDLL unchanged and its Boolean is returned as is.
        Return CoreDLL.PowerPolicyNotify(PPN_Message, BoolInt)
    End Function


    ''' <summary>
    ''' Wrapper for Win32 SetSystemPowerState
    ''' </summary>
    ''' <param name="PowerRequirement">PowerRequirement.POWER_FORCE for Force by Default (ALWAYS Force!), PowerRequirement.None for don't Force</param>
    Public Shared Function SetSystemPowerState(PowerState As PowerState, PowerRequirement As DevicePowerFlags) As Integer
        ' Same call as the Force methods, but the caller supplies the flags and receives the
        ' integer result.
        Return CoreDLL.SetSystemPowerState(Nothing, PowerState, PowerRequirement)
    End Function


    ''' <summary>
    ''' Returns a reasonable refresh interval ("backlight timeout"), based on auto power off timeouts
    ''' </summary>
    Public Shared Function ShortestTimeoutInterval() As Integer
        'default
        Dim returnValue As Integer = 1000

        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Power")

        ' Missing or non-Integer values fail the TypeOf checks below and are skipped.
        Dim batterytimeout As Object = key.GetValue("BattPowerOff")
        Dim externaltimeout As Object = key.GetValue("ExtPowerOff")
        Dim screentimeout As Object = key.GetValue("ScreenPowerOff")

        ' Only positive values can lower the running minimum, which starts at 1000.
        If TypeOf batterytimeout Is Integer Then
            Dim batteryIntegerTimeout As Integer = CInt(batterytimeout)
            If batteryIntegerTimeout > 0 Then
                returnValue = Math.Min(returnValue, batteryIntegerTimeout)
            End If
        End If

        If TypeOf externaltimeout Is Integer Then
            Dim externalIntegerTimeout As Integer = CInt(externaltimeout)
            If externalIntegerTimeout > 0 Then
                returnValue = Math.Min(returnValue, externalIntegerTimeout)
            End If
        End If

        ' Floating division then CInt rounding scale the minimum to three tenths: 180 gives 54, 5
        ' gives 2 (1.5 rounds to even), 1 gives 0, so results stay within 0 to 300.
        If TypeOf screentimeout Is Integer Then
            Dim screenIntegerTimeout As Integer = CInt(screentimeout)
            If screenIntegerTimeout > 0 Then
                returnValue = Math.Min(returnValue, screenIntegerTimeout)
            End If
        End If

        'normally, you should poll no more than 50% of the timeout interval; we'll use 30%
        Return CInt((returnValue * 3) / 10)
    End Function
#End Region

    Public Shared Sub ForceBackLightOn()
        ' All four keyboard-event arguments are fixed at 1.
        CoreDLL.keybd_event(1, 1, 1, 1)
    End Sub
End Class
