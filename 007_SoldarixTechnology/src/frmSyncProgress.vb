Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa
Imports ZendaRa.Code.Helpers

Public Class frmSyncProgress
    Private Sub frmSyncProgress_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        pBar.Value = 1
        ' Stops the idle resets so the device may sleep again.
        resetTimer.Enabled = False
    End Sub

    Private Sub frmSyncProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        pBar.Value = 1
        Dim shortestTimeOut As Integer = DeviceUtilities.ShortestTimeoutInterval()
        ' Half the timeout in milliseconds, e.g. 30 gives 15000, so resets fire well before the
        ' shortest device timeout even when a tick is delayed.
        resetTimer.Interval = shortestTimeOut * 500
        resetTimer.Enabled = True
    End Sub

    Public Sub UpdateProgressBar(ByVal sender As Object, ByVal e As ProgressArgs)
        pBar.Value = e.percentage
        ' Lets the new value paint before returning to the caller.
        Application.DoEvents()
    End Sub

    Private Sub resetTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resetTimer.Tick
        ' Resets the idle timer for the device, meaning the screen will stay on and no device timeouts will occur
        Win32.CoreDLL.SystemIdleTimerReset()
        ' Poll and restart any devices that have been powered off
        DeviceUtilities.ForcePowerOn()
    End Sub
End Class
