' Byte-sized battery chemistry codes one through six, with 255 marking an unknown chemistry.
Namespace Code.Helpers.Win32
    Public Enum BatteryChemistry As Byte
        BATTERY_CHEMISTRY_ALKALINE = 1
        BATTERY_CHEMISTRY_NICD = 2
        BATTERY_CHEMISTRY_NIMH = 3
        BATTERY_CHEMISTRY_LION = 4
        BATTERY_CHEMISTRY_LIPOLY = 5
        BATTERY_CHEMISTRY_ZINCAIR = 6
        BATTERY_CHEMISTRY_UNKNOWN = 255
    End Enum
End Namespace
