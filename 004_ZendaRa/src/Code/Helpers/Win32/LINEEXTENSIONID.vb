' Four pointer-sized fields in declared order, so each field's width follows the process's pointer
' size.
Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32
	<StructLayout(LayoutKind.Sequential)> _
   	Public Structure LINEEXTENSIONID
		Public dwExtensionID0 As IntPtr
		Public dwExtensionID1 As IntPtr
		Public dwExtensionID2 As IntPtr
		Public dwExtensionID3 As IntPtr
	End Structure
End Namespace
