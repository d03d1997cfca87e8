Imports System

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' System power state flags, as SetSystemPowerState takes and GetSystemPowerState reports them.
    ''' </summary>
    <FlagsAttribute> _
    Public Enum PowerState As Integer
        POWER_STATE_ON = &H10000
        POWER_STATE_OFF = &H20000
        POWER_STATE_IDLE = &H100000
        POWER_STATE_SUSPEND = &H200000
        POWER_STATE_UNATTENDED = &H400000
        POWER_STATE_RESET = &H800000
    End Enum
End Namespace
