Namespace Code.Helpers.Win32
    ''' <summary>
    ''' Device power states, from full power (D0) to off (D4).
    ''' </summary>
    Public Enum CEDEVICE_POWER_STATE As Integer
        PwrDeviceUnspecified = -1
        D0 = 0
        D1 = 1
        D2 = 2
        D3 = 3
        D4 = 4
    End Enum
End Namespace
