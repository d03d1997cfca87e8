Partial Public Class Message

    ''' <summary>
    ''' Message numbers of the "MainMessage" entries, for GetMessage(name, number).
    ''' </summary>
    Public Enum eMessage As Integer
        FormError = 3
    End Enum

End Class
