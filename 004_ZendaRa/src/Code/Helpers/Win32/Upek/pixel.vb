' Sequential-layout pixel coordinate pair of two 16-bit values, used in BadPix lists.
#Region "Imports"

Imports System
Imports System.Runtime.InteropServices

#End Region

Namespace Code.Helpers.Win32.Upek
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure pixel

        Public xcor As UInt16
        Public ycor As UInt16

    End Structure

End Namespace
