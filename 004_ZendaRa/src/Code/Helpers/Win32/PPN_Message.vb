' Integer message codes; PPN_SUSPENDKEYPRESSED and PPN_POWERBUTTONPRESSED share 4, and OEM codes
' start at &H10000.
Namespace Code.Helpers.Win32
	Public Enum PPN_Message As Integer
		PPN_REEVALUATESTATE = 1
		PPN_POWERCHANGE = 2
		PPN_UNATTENDEDMODE = 3
		PPN_SUSPENDKEYPRESSED = 4
		PPN_POWERBUTTONPRESSED = 4
		PPN_SUSPENDKEYRELEASED = 5
		PPN_APPBUTTONPRESSED = 6
		PPN_OEMBASE = &H10000
	End Enum
End Namespace
