''' <summary>
''' Finds the serial ports that open, COM1: to COM20:, through the OpenNETCF port class.
''' </summary>
Public Class SerialDetector

    Public Class PortItem
        Private msPort As String
        Public Sub New(ByVal i_sPort As String)
            msPort = i_sPort
        End Sub
        ''' <summary>
        ''' The port name in the "COMn:" form.
        ''' </summary>
        Public ReadOnly Property Port() As String
            Get
                Return msPort
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return msPort
        End Function
    End Class

    ''' <summary>
    ''' Adds a PortItem for every port that can be opened now; a port in use by another program is
    ''' left out.
    ''' </summary>
    Public Shared Sub ListPortsOpenNetCF(ByVal i_oItems As ListBox.ObjectCollection)
        For n As Integer = 1 To 20
            Dim oPort As New OpenNETCF.IO.Serial.Port("COM" & n & ":")
            Try
                If oPort.Open() Then i_oItems.Add(New PortItem("COM" & n & ":"))
            Catch ex As Exception
            Finally
                oPort.Dispose()
            End Try
        Next
    End Sub
End Class
