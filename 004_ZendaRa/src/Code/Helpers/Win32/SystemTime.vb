Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' The Win32 SYSTEMTIME: eight 16-bit fields, 16 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SystemTime
        ''' <summary>
        ''' Field order must match the native SYSTEMTIME, since Sequential layout maps fields by
        ''' position; wDayOfWeek counts from 0 for Sunday.
        ''' </summary>
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure
End Namespace
