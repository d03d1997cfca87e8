Namespace Code.Helpers.Win32.Upek
    ''' <summary>
    ''' Limits of the TCS2 TouchChip sensor.
    ''' </summary>
    Public NotInheritable Class UpekTCS2
        Public Const NumBadPixels As Integer = UpekTouchChip.MAX_BAD_PIX

        Private Sub New()
        End Sub
    End Class
End Namespace
