Option Strict On
Option Explicit On

Imports Microsoft.WindowsCE.Forms

Namespace DeviceChangeNotifications
    ''' <summary>
    ''' Hidden window that turns WM_DEVICECHANGE into events. Every such message raises
    ''' DeviceChangeWindowMessage, but only port-type arrivals and removals raise the events that
    ''' carry a port name.
    ''' </summary>
    Public Class DeviceChangeNotification
        Inherits Microsoft.WindowsCE.Forms.MessageWindow

        ''' <summary>
        ''' Fixed header of the broadcast block: three 4-byte fields, 12 bytes in all, so the port
        ''' name starts right after it at offset 12.
        ''' </summary>
        Private Structure DEV_BROADCAST_HDR
            Dim dbch_size As UInteger
            Dim dbch_devicetype As UInteger
            Dim dbch_reserved As UInteger
        End Structure

        ' windows message(s), constant(s)
        Private Const WM_DEVICECHANGE As Integer = &H219
        Private Const DBT_DEVICEARRIVAL As Integer = &H8000
        Private Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004

        ' device type(s)
        Private Const DBT_DEVTYP_PORT As Integer = &H3

        ' EVENTS : 
        Public Event DeviceChangeWindowMessage(ByVal WindowsMessage As Microsoft.WindowsCE.Forms.Message)
        Public Event SerialPortAttached(ByVal PortName As String)
        Public Event SerialPortDetached(ByVal PortName As String)

        ' Constructor(s) : 
        Public Sub New()
            MyBase.New()
        End Sub

        ' Destructor : 
        Protected Overrides Sub Finalize()
            MyBase.Finalize()
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Microsoft.WindowsCE.Forms.Message)
            ' detects a windows message.
            If m.Msg = WM_DEVICECHANGE Then
                ' raise the windows message, so the sink can deal with it.
                RaiseEvent DeviceChangeWindowMessage(m)

                ' WParam carries the event code and LParam points at the broadcast block read
                ' below.
                Select Case CInt(m.WParam)
                    Case DBT_DEVICEARRIVAL
                        ' at the moment, only serial port (com) devices are notified.
                        Dim dev As DEV_BROADCAST_HDR = CType(Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                        ' Other device types raise only the generic event above.
                        If dev.dbch_devicetype = DBT_DEVTYP_PORT Then
                            ' add 12 bytes to current pointer, since the port-name starts at byte 13.
                            RaiseEvent SerialPortAttached(Runtime.InteropServices.Marshal.PtrToStringUni(New IntPtr(CLng(m.LParam) + 12)))
                        End If
                    Case DBT_DEVICEREMOVECOMPLETE
                        ' at the moment, only serial port (com) devices are notified.
                        Dim dev As DEV_BROADCAST_HDR = CType(Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                        If dev.dbch_devicetype = DBT_DEVTYP_PORT Then
                            ' add 12 bytes to current pointer, since the port-name starts at byte 13.
                            RaiseEvent SerialPortDetached(Runtime.InteropServices.Marshal.PtrToStringUni(New IntPtr(CLng(m.LParam) + 12)))
                        End If
                End Select

            End If

            ' Every message goes on to the base window, including device changes already handled
            ' here.
            MyBase.WndProc(m)
        End Sub

    End Class
End Namespace
