' Sensor version byte plus image width and height as 16-bit values.
#Region "Imports"

Imports System

#End Region

Namespace Code.Helpers.Win32.Upek
    Public Structure SensorDescr

        Public SensorVersion As Byte
        Public ImageWidth As UInt16
        Public ImageHeight As UInt16
    End Structure

End Namespace
