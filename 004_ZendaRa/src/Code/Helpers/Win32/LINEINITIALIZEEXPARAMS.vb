' Sequential-layout block of 32-bit size and option fields plus two pointer-sized handles,
' marshalled in declaration order.
Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32
	<StructLayout(LayoutKind.Sequential)> _
	Public Structure LINEINITIALIZEEXPARAMS
		Public dwTotalSize As UInt32
		Public dwNeededSize As UInt32
		Public dwUsedSize As UInt32
		Public dwOptions As UInt32
		Public hEvent As IntPtr
		Public hCompletionPort As IntPtr
		Public dwCompletionKey As UInt32
	End Structure
End Namespace
