''' <summary>
''' Loads the large application logo from its file path into the image box when the form loads.
''' </summary>
Public Class frmSplashLoading

    Private Sub frmSplashLoading_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(Soldarix.Technology.Code.Utilities.General.AppLogoPathLrg)
    End Sub

End Class
