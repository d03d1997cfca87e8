' Byte battery status values; HIGH to CHARGING are single bits, 128 means no battery.
Namespace Code.Helpers.Win32
	Public Enum BatteryFlag As Byte
		BATTERY_FLAG_HIGH = 1
		BATTERY_FLAG_LOW = 2
		BATTERY_FLAG_CRITICAL = 4
		BATTERY_FLAG_CHARGING = 8
		BATTERY_FLAG_NO_BATTERY = 128
		BATTERY_FLAG_UNKNOWN = 255
	End Enum
End Namespace
