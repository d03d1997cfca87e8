' Tracks and controls network connectivity through one shared OpenNETCF ConnectionManager.
' isConnected checks whether the local host name resolves to 127.0.0.1. The DoConnect methods
' request a connection to the destination mapped from a URL, in immediate or background mode, and
' report the manager's status. DoConnectRelease asks for a disconnect and reports whether the
' status is Disconnected.
Imports OpenNETCF.Net
Imports System.Net
Imports System.Net.Sockets

Namespace Code
Public Class NetworkManager

    Public Shared conmgr As New OpenNETCF.Net.ConnectionManager

    Public Shared _connectionHandle As IntPtr = IntPtr.Zero
    Public Shared _isConnected As Boolean
    Private Const _syncConnectTimeout As Integer = 30000

    ''' <summary>
    ''' The getter recomputes the state on every read, so a value set here only lasts until the next
    ''' read.
    ''' </summary>
    Public Shared Property isConnected() As Boolean
        Get
            Try
                Dim host As String
                host = Dns.GetHostName()

                Dim ipE As System.Net.IPHostEntry
                ipE = Dns.GetHostEntry(host)

                ' Only the first resolved address is checked. An empty address list or any DNS
                ' failure lands in the catch and reads as not connected.
                Dim s As String = ipE.AddressList(0).ToString()
                If s = IPAddress.Parse("127.0.0.1").ToString() Then
                    _isConnected = False

                Else
                    _isConnected = True

                End If

                Return _isConnected
            Catch ex As Exception
                Return False
            End Try
        End Get
        Set(ByVal Value As Boolean)
            _isConnected = Value
        End Set
    End Property

    Public Shared Function DoConnectImmediate(ByVal url As String) As Boolean
        Try
            conmgr.Connect(conmgr.MapUrl(url), False, ConnectionMode.Immediate)

            Dim items As ConnectionDetailCollection = conmgr.GetConnectionDetailItems(True)

            ' Status is read right after Connect returns, so the result reflects that moment only.
            ' Any exception is rewrapped with a prefix, and the original is kept as the inner
            ' exception.
            If conmgr.Status = ConnectionStatus.Connected Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception("Error DoConnectImmediate - " & ex.Message, ex)
        End Try
    End Function

    Public Shared Function DoConnectBackground(ByVal url As String) As Boolean
        ' Unlike the immediate variant, exceptions here are not caught and reach the caller
        ' unchanged.
        conmgr.Connect(conmgr.MapUrl(url), False, ConnectionMode.Background)

        Dim items As ConnectionDetailCollection = conmgr.GetConnectionDetailItems(True)

        If conmgr.Status = ConnectionStatus.Connected Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function DoConnectRelease() As Boolean
        conmgr.RequestDisconnect()

        If conmgr.Status = ConnectionStatus.Disconnected Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
