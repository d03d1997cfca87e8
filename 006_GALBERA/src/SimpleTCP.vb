Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' A line-oriented TCP client for the export: each Send writes the text and CrLf to the host given
''' to Connect.
''' </summary>
Public Class SimpleTCP

    Public Enum eSimpleTCPState
        SimpleTCPState_Disconnected
        SimpleTCPState_Connected
    End Enum

    Private moClient As TcpClient
    Private moStream As NetworkStream

    Public ReadOnly Property State() As eSimpleTCPState
        Get
            If moClient IsNot Nothing AndAlso moClient.Connected Then Return eSimpleTCPState.SimpleTCPState_Connected
            Return eSimpleTCPState.SimpleTCPState_Disconnected
        End Get
    End Property

    ''' <summary>
    ''' Returns False with the reason in o_sError when the host cannot be reached.
    ''' </summary>
    Public Function Connect(ByVal i_sIP As String, ByVal i_nPort As Integer, ByRef o_sError As String) As Boolean
        Disconnect()
        Try
            moClient = New TcpClient()
            moClient.Connect(i_sIP, i_nPort)
            moStream = moClient.GetStream()
            Return True
        Catch ex As Exception
            o_sError = ex.Message
            Disconnect()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Throws when the connection is closed or the write fails.
    ''' </summary>
    Public Sub Send(ByVal i_sData As String)
        If moStream Is Nothing Then Throw New InvalidOperationException("Not connected")
        Dim yData() As Byte = Encoding.ASCII.GetBytes(i_sData & vbCrLf)
        moStream.Write(yData, 0, yData.Length)
        moStream.Flush()
    End Sub

    Public Sub Disconnect()
        If moStream IsNot Nothing Then moStream.Close()
        If moClient IsNot Nothing Then moClient.Close()
        moStream = Nothing
        moClient = Nothing
    End Sub
End Class
