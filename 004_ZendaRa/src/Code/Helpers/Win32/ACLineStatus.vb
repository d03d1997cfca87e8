' Byte-sized AC power states; Unknown and AC_LINE_UNKNOWN share 255.
Namespace Code.Helpers.Win32
	Public Enum ACLineStatus As Byte
		AC_LINE_OFFLINE = 0
		AC_LINE_ONLINE = 1
		AC_LINE_BACKUP_POWER = 2
		Unknown = 255
		AC_LINE_UNKNOWN = 255
	End Enum
End Namespace
