' Shows progress while fingerprints are registered: callers push bar values and the current
' fingerprint number, and the bar returns to zero on load, activation and deactivation.
Imports Microsoft.WindowsCE.Forms
Imports OpenNETCF
Imports OpenNETCF.Windows.Forms
Imports Microsoft.WindowsMobile
Imports Soldarix.Technology.Code

Public Class frmFingerProgress
    Private Sub frmFingerProgress_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.pBar.Value = 0
    End Sub

    Private Sub frmFingerProgress_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.pBar.Value = 0
    End Sub

    Private Sub frmFingerProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(Utilities.General.AppLogoPathLrg)
        Me.pBar.Value = 0
    End Sub

    Public Sub UpdateProgressBar(ByVal val As Integer)
        ' val must lie within the bar's Minimum and Maximum, or the setter throws.
        Me.pBar.Value = val
        ' Pumps pending messages so the form repaints while the caller's work holds the UI thread.
        Application.DoEvents()
    End Sub

    Public Sub UpdateFingerPrintNum(ByVal val As Integer)
        ' The total of three is fixed in the text, whatever val is.
        lblMsg.Text = "Registering fingerprint " & val.ToString & " of 3 please wait..."
        Application.DoEvents()
    End Sub


End Class
