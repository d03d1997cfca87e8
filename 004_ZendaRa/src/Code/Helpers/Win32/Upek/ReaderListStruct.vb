Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32.Upek
    ''' <summary>
    ''' The readers STListReaders finds: their count, then up to MAX_NUM_READERS reader numbers
    ''' stored inline, any of which STSelectReader takes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure ReaderListStruct
        Public NumReaders As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=UpekTouchChip.MAX_NUM_READERS)> _
        Public Readers() As Integer
    End Structure
End Namespace
