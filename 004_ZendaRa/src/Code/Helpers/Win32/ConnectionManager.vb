Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32
    ''' <summary>
    ''' The Connection Manager's status query, in cellcore.dll.
    ''' </summary>
    Public NotInheritable Class ConnectionManager

        Public Enum ConnMgrStatus As Integer
            ConnMgrConnectionStatusUnknown = &H0
            ConnMgrConnectionStatusConnected = &H10
            ConnMgrConnectionStatusNotConnected = &H20
        End Enum

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the status of the connection behind hConnection into pdwStatus. Returns 0 (S_OK)
        ''' on success; an unknown handle gives an error code and leaves pdwStatus as it was.
        ''' </summary>
        <DllImport("cellcore.dll", CharSet:=CharSet.Unicode)> Public Shared Function ConnMgrConnectionStatus(ByVal hConnection As IntPtr, ByRef pdwStatus As ConnMgrStatus) As Integer
        End Function

    End Class
End Namespace
