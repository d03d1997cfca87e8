Option Strict Off
Option Explicit On

Imports System.Threading
Imports OpenNETCF.ToolHelp
Imports OpenNETCF
Imports OpenNETCF.Net.NetworkInformation
Imports DorsaVel
Imports ZendaRa
Imports System.IO
Imports System.Drawing
Imports System.Web.Services
Imports ZendaRa.Code
Imports System.Diagnostics
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' Diagnostic admin screen for the device that refreshes status labels each time it is activated
''' and offers maintenance actions: exit, database rebuild, upgrade download and install, server
''' time check, and fingerprint sensor reset. Upgrades flow from btnUpdateCheck_Click through
''' isInstallExists, an optional download guarded by the shared General.isSynchronising flag, and
''' then InstallUpgrade, which launches the separate updater executable. The exit and sensor reset
''' actions both change shared ScanningManager state before acting on processes or hardware.
''' </summary>
Public Class frmDiagnostic

    ''' <summary>
    ''' Hides rather than closes, so this form instance stays available to be shown again from
    ''' frmAdmin.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Me.Hide()
        frmAdmin.Show()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If System.Windows.Forms.MessageBox.Show("Are you sure?", "Application Exit", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then

            ' Raises the shutdown flag shared with ScanningManager, then pumps messages and waits
            ' 500 ms before any processes are killed.
            Helpers.Win32.Upek.ScanningManager.isShutDown = True
            Application.DoEvents()

            Threading.Thread.Sleep(500)

            ' Enumerates running processes through ToolHelp and kills each one whose executable
            ' name equals "Soldarix.exe" exactly; the comparison is case-sensitive.
            Dim oProcess As Object = ProcessEntry.GetProcesses
            For Each ps As ProcessEntry In oProcess
                If ps.ExeFile = "Soldarix.exe" Then
                    ps.Kill()
                End If
            Next

            frmHome.Close()
            Application.Exit()
        End If
    End Sub

    Private Sub frmDiagnostic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The previous logo is kept so it can be disposed after replacement; otherwise every
        ' activation would leave another undisposed bitmap behind.
        Dim oldLogo As Image = imgLogo.Image
        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        If oldLogo IsNot Nothing Then oldLogo.Dispose()

        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        lblVersion.Text = "Version: " + My.Resources.application_version
        Dim DBFile As New IO.FileInfo(AppConfig.DatabaseFile)
        ' Integer division truncates, so a 1,500-byte database shows "1KB" and anything under
        ' 1,024 bytes shows "0KB".
        lblDBSize.Text = "DB Size: " + (DBFile.Length \ 1024).ToString + "KB"
        lblDevNo.Text = "Device No: " + g_Device.device_id.ToString
        lblFPReader.Text = "FP Reader: " + Helpers.Win32.Upek.ScanningManager.UPEKSensorVersion.ToString
        lblTelNo.Text = "Tel: TBC"
        lblUniqueID.Text = General.DeviceUniqueID

        btnUpdateCheck.Enabled = g_Device.is_update_available

        lblInternet.Text = "Internet: " + NetworkManager.isConnected.ToString

        Application.DoEvents()
    End Sub

    Private Sub btnRebuildDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRebuildDB.Click
        If System.Windows.Forms.MessageBox.Show("Are you sure? (The database will be deleted, the device will reboot, Soldarix will start and recreate the database.)", "Recreate database", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
            ' The database is renamed rather than deleted by inserting a 14-digit local timestamp
            ' before ".sdf", so "x.sdf" becomes "x" plus the timestamp plus ".sdf". Replace acts
            ' on every ".sdf" in the path, and the soft reset follows immediately.
            File.Move(AppConfig.DatabaseFile, AppConfig.DatabaseFile.Replace(".sdf", OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("yyyyMMddHHmmss") & ".sdf"))
            DeviceUtilities.ForceSoftReset()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when a CAB from an earlier download is already in the upgrade folder, which
    ''' lets the update skip downloading again.
    ''' </summary>
    Private Function isInstallExists() As Boolean
        Dim sPath As String = General.AppUpgradePath + "SoldarixCAB.cab"
        If File.Exists(sPath) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnUpdateCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateCheck.Click
        Dim sServer, sLocal, sFile As String
        sServer = Nothing : sLocal = Nothing : sFile = Nothing   'files and path/server
        ' Set before any branch runs, because the catch block and the Else branch both rely on
        ' this path.
        sFile = General.AppUpgradePath + "SoldarixCAB.cab"  'give it a valid default

        If isInstallExists() = False Then
            ' Enters unattended mode and forces UPT1: and ATT1: to full power (D0) while the
            ' download runs; both requests are released and the mode reset to 0 afterwards,
            ' whatever the download outcome.
            DeviceUtilities.PowerPolicyNotify(Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, -1)
            Dim hPwrRequest1 As IntPtr = IntPtr.Zero
            Dim hPwrRequest2 As IntPtr = IntPtr.Zero
            hPwrRequest1 = Helpers.Win32.CoreDLL.SetPowerRequirement("UPT1:", Helpers.Win32.CEDEVICE_POWER_STATE.D0, Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)
            hPwrRequest2 = Helpers.Win32.CoreDLL.SetPowerRequirement("ATT1:", Helpers.Win32.CEDEVICE_POWER_STATE.D0, Helpers.Win32.DevicePowerFlags.POWER_FORCE, IntPtr.Zero, 0)

            ' If another sync is already running, the download is skipped, but the connection and
            ' power cleanup below still run.
            If Not General.isSynchronising Then
                Try
                    General.isSynchronising = True
                    General.isSyncError = False

                    sServer = g_Device.software_version_url
                    sLocal = General.AppPath + "\..\SoldarixUpdate\"

                    Dim byteX As Integer
                    ' DownloadFile returns a byte count; zero or less is treated as a failure and
                    ' ends up in the catch block.
                    byteX = General.DownloadFile(sServer, sFile)  'download the file

                    If byteX > 0 Then
                        If File.Exists(sFile) Then 'verify existance of the downloaded file

                            Dim f As New DirectoryInfo(sLocal)
                            If f.Exists Then 'update file location exists
                                ' Copies the CAB into the updater's own folder, overwriting it,
                                ' only when that folder exists.
                                File.Copy(sFile, sLocal & "SoldarixCAB.cab", True)
                            End If
                            InstallUpgrade(sFile)

                        Else   'file doesn't exist
                            Throw New ApplicationException("File downloaded but does not exsist")
                        End If
                    Else
                        Throw New ApplicationException("File has no length")
                    End If


                Catch ex As Exception
                    ' Any failure flags a sync error and deletes the partial file, so that
                    ' isInstallExists does not later treat it as a ready install.
                    General.isSyncError = True
                    MessageBox.Show("Could not download file. Please try again", "Upgrade")
                    If File.Exists(sFile) Then
                        File.Delete(sFile)
                    End If
                End Try
                ' Placed after the Try block, so the flag is cleared on both the success and the
                ' failure path.
                General.isSynchronising = False
            End If

            NetworkManager.DoConnectRelease()
            Helpers.Win32.RasManager.DisconnectFromAllConnection()

            Helpers.Win32.CoreDLL.ReleasePowerRequirement(hPwrRequest1)
            Helpers.Win32.CoreDLL.ReleasePowerRequirement(hPwrRequest2)

            DeviceUtilities.PowerPolicyNotify(Helpers.Win32.PPN_Message.PPN_UNATTENDEDMODE, 0)
        Else
            InstallUpgrade(sFile)
        End If
    End Sub

    ''' <summary>
    ''' Starts SoldarixUpdate.exe from the folder beside the application directory through the
    ''' shell; launch errors are logged with the device number rather than shown to the user.
    ''' </summary>
    Private Sub InstallUpgrade(ByVal location As String)
        Dim proc As New Process
        Try
            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = General.AppPath & "\..\SoldarixUpdate\SoldarixUpdate.exe"

            startInfo.UseShellExecute = True
            proc = Process.Start(startInfo)

        Catch ex As Exception
            SoldarixException.DeviceLog(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime + " - Error running the process SoldarixUpdate.exe on Device#" + g_Device.device_id.ToString, ex)
        Finally
            ' Releases only the Process object; the form does not wait for the updater to finish.
            proc.Close()
        End Try
    End Sub

    Private Sub btnServerTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnServerTime.Click

        ' Continues only if a connection to the configured web service URL succeeds; otherwise the
        ' click does nothing.
        If NetworkManager.DoConnectImmediate(ConfigurationManager.AppSettings("WebServiceURL")) Then
            Dim dtServerTime As Date = General.GetServerTime
            MsgBox("Server Time: " + dtServerTime.ToString + ", Device Time: " + OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString)

            If MsgBox("Do you want to set the local device to the server time?", MsgBoxStyle.YesNo, "Set Device Time") = MsgBoxResult.Yes Then
                ' Server time is fetched again here rather than reusing dtServerTime, so the
                ' device gets the time as of the user's confirmation.
                OpenNETCF.WindowsCE.DateTimeHelper.LocalTime = General.GetServerTime
            End If
        End If
    End Sub

    Private Sub btnResetSensor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetSensor.Click


        ' Tears the reader down in order: stop reading, close the reader, and unregister both
        ' fingerprint events. The open and reading flags are then cleared so that ScanningManager
        ' sees a closed sensor before powering it back up.
        Dim readerStatus As RCPC = Helpers.Win32.Upek.ScanningManager.UpekReader.StopReading
        readerStatus = Helpers.Win32.Upek.ScanningManager.UpekReader.CloseReader
        Helpers.Win32.Upek.ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()
        Helpers.Win32.Upek.ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()

        Helpers.Win32.Upek.ScanningManager.IsOpened = False
        Helpers.Win32.Upek.ScanningManager.IsReading = False
        Helpers.Win32.Upek.ScanningManager.powerUPEKSensor()

    End Sub

End Class
