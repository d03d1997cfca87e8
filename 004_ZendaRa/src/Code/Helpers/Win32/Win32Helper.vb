' Schedules a named application event through CoreDLL, either at an absolute time or at an offset
' from now.
Imports ZendaRa.Code.Helpers.Win32
Namespace Code.Helpers.Win32

Public NotInheritable Class Win32Helper

    Private Sub New()
    End Sub

    Public Shared Sub RunAppAtTime(ByVal applicationEvent As String, ByVal startTime As DateTime)
        Dim timeInFileTime As Long = startTime.ToFileTime()
        Dim localFileTime As Long = 0
        Dim systemTime As New SystemTime()

        ' ToFileTime yields UTC, so the value is converted back to local file time and then split
        ' into SystemTime fields for scheduling.
        CoreDLL.FileTimeToLocalFileTime(timeInFileTime, localFileTime)
        CoreDLL.FileTimeToSystemTime(localFileTime, systemTime)
        CoreDLL.CeRunAppAtTime(applicationEvent, systemTime)
    End Sub

    Public Shared Sub RunAppAtTime(ByVal applicationEvent As String, ByVal timeDisplacement As TimeSpan)
        ' For example, a five-minute span becomes the current local time plus five minutes.
        Dim timeToRun As DateTime = DateTime.Now + timeDisplacement
        RunAppAtTime(applicationEvent, timeToRun)
    End Sub
End Class
End Namespace
