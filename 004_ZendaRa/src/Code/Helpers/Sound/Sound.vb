Imports System.Runtime.InteropServices

Namespace Code.Helpers.Sound
    ''' <summary>
    ''' A wave file played through the system sound call (coredll.dll PlaySound).
    ''' </summary>
    Public Class Sound

        Private Const SND_ASYNC As Integer = &H1
        Private Const SND_NODEFAULT As Integer = &H2
        Private Const SND_FILENAME As Integer = &H20000

        <DllImport("coredll.dll", CharSet:=CharSet.Unicode)> Private Shared Function PlaySound(ByVal szSound As String, ByVal hMod As IntPtr, ByVal fdwSound As Integer) As Boolean
        End Function

        Private _fileName As String

        Public Sub New(ByVal fileName As String)
            _fileName = fileName
        End Sub

        ''' <summary>
        ''' Starts playing and returns at once. A missing file plays nothing.
        ''' </summary>
        Public Sub Play()
            PlaySound(_fileName, IntPtr.Zero, SND_FILENAME Or SND_ASYNC Or SND_NODEFAULT)
        End Sub

    End Class
End Namespace
