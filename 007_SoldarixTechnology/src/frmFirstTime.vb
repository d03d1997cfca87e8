' Drives the first-time visitor screen: it shows the local time and location, then moves on to the
' user-type step or back to the home form. Activation turns on a timer that keeps resetting the
' system idle timer, and Back and ResetForm turn it off. Back also resets each later form in the
' flow.
Imports System.Drawing
Imports Microsoft.WindowsMobile.Status
Imports System.Data.SqlServerCe

Imports ZendaRa.Code.Helpers.Win32
Imports ZendaRa
Imports ZendaRa.Code.Objects
Imports ZendaRa.Code.Helpers
Imports Soldarix.Technology.Code.Utilities

Public Class frmFirstTime

#Region "Properties"
    ''' <summary>
    ''' The Changed event of this system state runs Time_Changed, which refreshes the clock label.
    ''' </summary>
    Dim WithEvents _statetime As New SystemState(CType(37, SystemProperty))
    ''' <summary>
    ''' The field is Shared, so every instance uses one flag, and the property reads and writes it
    ''' directly.
    ''' </summary>
    Public Shared _isFirstTime As Boolean
    Public Shared Property isFirstTime() As Boolean
        Get
            Return _isFirstTime
        End Get
        Set(ByVal Value As Boolean)
            _isFirstTime = Value
        End Set
    End Property
#End Region

    Private Sub frmFirstTime_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        General.AppUserState = FormState.FirstTime
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        lblLocation.Text = Globals.g_Location.location_name
        ' The timer is turned on again at each activation because Back and ResetForm switch it
        ' off.
        resetTimer.Enabled = True
    End Sub
#Region "Primary Functions"
    Public Sub ResetForm()
        resetTimer.Enabled = False
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        General.AppUserState = FormState.FirstTime
        imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        imgNext.Image = New Bitmap(General.AppBtnNextPath)

        'timout time
        Dim reminderTimeInterval = ZendaRa.DeviceUtilities.ShortestTimeoutInterval()
        ' The interval is treated as seconds and scaled to milliseconds, so 30 becomes 30000 and
        ' the timer ticks once per shortest timeout period.
        resetTimer.Interval = reminderTimeInterval * 1000

    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        resetTimer.Enabled = False
        General.AppUserState = FormState.Home

        ' If one reset throws, the remaining resets are skipped and the exception is swallowed,
        ' but the return to the home form still goes ahead.
        Try
            frmUserType.ResetForm()
            frmSubContractorType.ResetForm()
            frmSupplier.ResetForm()
            frmUserName.ResetForm()
            frmPPE.ResetForm()
            frmPurposeVisit.ResetForm()
            frmFingerRegister.ResetForm()
            frmJobSafety.ResetForm()
            frmRiskAssessment.ResetForm()
        Catch ex As Exception

        End Try
        frmHome.BringToFront()
        frmHome.Focus()
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        frmUserType.Show()
        Me.Hide()

    End Sub

    Private Sub resetTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles resetTimer.Tick
        ' Each tick resets the idle timer, so the device does not treat this screen as idle.
        Win32.CoreDLL.SystemIdleTimerReset()
    End Sub
#End Region

End Class
