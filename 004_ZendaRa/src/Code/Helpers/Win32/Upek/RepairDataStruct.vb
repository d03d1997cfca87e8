' Nested marshalling structures forming one repair record: a bad-pixel list, four gain/offset
' doubles, and fixed-length inline arrays.
#Region "Imports"

Imports System
Imports System.Runtime.InteropServices

#End Region

Namespace Code.Helpers.Win32.Upek
    Public Structure BadPix
        Public NumBadPixels As UInt16
        ''' <summary>
        ''' The inline array length comes from UpekTCS2.NumBadPixels, separate from the NumBadPixels
        ''' count field.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=UpekTCS2.NumBadPixels)> _
        Public BadPixLst() As Upek.pixel
    End Structure


    Public Structure GainOffsetStruct

        Public gain_ro As Double
        Public offset_ro As Double
        Public gain_pix As Double
        Public offset_pix As Double

    End Structure

    Public Structure RepairDataStruct
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> _
        Public BadRow() As Int32
        Public BadCol As Int32
        Public BadPixels As Upek.BadPix
        Public GainOffset As Upek.GainOffsetStruct

        ''' <summary>
        ''' Gradient marshals as exactly eight inline Int32 values; BadRow as one.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8)> _
        Public Gradient() As Int32


    End Structure


End Namespace
