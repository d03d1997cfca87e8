''' <summary>
''' Shows a progress bar beside a logo image read from a file. The bar resets to zero when the form
''' loads, activates or deactivates. UpdateProgressBar sets the bar, then processes pending window
''' messages so it repaints while the caller keeps working.
''' </summary>
Public Class frmSignatureProgress

    Private Sub frmSignatureProgress_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        pBar.Value = 0
    End Sub

    Private Sub frmSignatureProgress_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        pBar.Value = 0
    End Sub
    Private Sub frmSignatureProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(Soldarix.Technology.Code.Utilities.General.AppLogoPathLrg)
        pBar.Value = 0
    End Sub

    Public Sub UpdateProgressBar(ByVal val As Integer)
        pBar.Value = val
        Application.DoEvents()
    End Sub

End Class
