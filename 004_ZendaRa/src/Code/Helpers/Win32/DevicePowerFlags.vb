Imports System

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' Values combine with Or, e.g. POWER_FORCE Or POWER_NAME gives &amp;H1001.
    ''' </summary>
    <FlagsAttribute> _
    Public Enum DevicePowerFlags As UInteger
        None = 0
        POWER_NAME = &H1

        POWER_FORCE = &H1000    ' use this if it is no longer possible to ask if it is OK to change the state
        POWER_DUMPDW = &H2000    ' This will cause DevicePowerNotify devices to display debug output identifying the devices and power states displayed on the debugger
    End Enum
End Namespace
