Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' Dial-up (RAS) connections, through the RAS calls in coredll.dll.
    ''' </summary>
    Public NotInheritable Class RasManager

        ''' <summary>
        ''' The name buffer holds RAS_MaxEntryName characters plus one for the terminating null, so
        ''' the entry name is marshaled as 21 Unicode characters inline.
        ''' </summary>
        Private Const RAS_MaxEntryName As Integer = 20
        Private Const MaxConnections As Integer = 8

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
        Private Structure RASCONN
            Public dwSize As Integer
            Public hrasconn As IntPtr
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS_MaxEntryName + 1)> _
            Public szEntryName As String
        End Structure

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Private Shared Function RasEnumConnections(<[In](), Out()> ByVal lprasconn() As RASCONN, ByRef lpcb As Integer, ByRef lpcConnections As Integer) As Integer
        End Function

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Private Shared Function RasHangUp(ByVal hrasconn As IntPtr) As Integer
        End Function

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Hangs up every open RAS connection. Errors are not reported.
        ''' </summary>
        Public Shared Sub DisconnectFromAllConnection()
            ' Eight slots are passed, so at most eight connections are enumerated; each slot's
            ' dwSize must hold the marshaled structure size before the call.
            Dim connections(MaxConnections - 1) As RASCONN
            Dim size As Integer = Marshal.SizeOf(GetType(RASCONN))
            For i As Integer = 0 To connections.Length - 1
                connections(i).dwSize = size
            Next

            ' lpcb is counted in bytes, so with eight slots of size bytes each it is 8 * size;
            ' count is then filled in by the call with the number of entries written.
            Dim bufferSize As Integer = size * connections.Length
            Dim count As Integer = 0
            ' Only a zero result leads to hang-ups; any other result leaves every connection open.
            If RasEnumConnections(connections, bufferSize, count) = 0 Then
                For i As Integer = 0 To count - 1
                    RasHangUp(connections(i).hrasconn)
                Next
            End If
        End Sub

    End Class
End Namespace
