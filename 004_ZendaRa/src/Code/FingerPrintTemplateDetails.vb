' Keeps three byte arrays in shared storage, so every part of the program reads and writes the
' same three fingerprint template slots without creating an instance.
Namespace Code
    Public Class FingerPrintTemplateDetails

        ''' <summary>
        ''' Each slot starts as Nothing. The property stores and returns the array reference itself,
        ''' so altering its bytes changes what every reader sees.
        ''' </summary>
        Public Shared _fingerprint_template1 As Byte()

        Public Shared Property fingerprint_template1() As Byte()
            Get
                Return _fingerprint_template1
            End Get
            Set(ByVal value As Byte())
                _fingerprint_template1 = value
            End Set
        End Property

        Public Shared _fingerprint_template2 As Byte()

        Public Shared Property fingerprint_template2() As Byte()
            Get
                Return _fingerprint_template2
            End Get
            Set(ByVal value As Byte())
                _fingerprint_template2 = value
            End Set
        End Property

        Public Shared _fingerprint_template3 As Byte()

        Public Shared Property fingerprint_template3() As Byte()
            Get
                Return _fingerprint_template3
            End Get
            Set(ByVal value As Byte())
                _fingerprint_template3 = value
            End Set
        End Property

    End Class
End Namespace
