<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHome
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHome))
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.imgBatteryLevel = New System.Windows.Forms.PictureBox()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.batteryMon = New OpenNETCF.Windows.Forms.BatteryMonitor(Me.components)
        Me.batteryLife = New OpenNETCF.Windows.Forms.BatteryLife()
        Me.lblSyncMsg = New System.Windows.Forms.Label()
        Me.lblLastSync = New System.Windows.Forms.Label()
        Me.btnSign = New Resco.Controls.OutlookControls.ImageButton()
        Me.btnSign1 = New Resco.Controls.OutlookControls.ImageButton()
        Me.btnConfig = New Resco.Controls.OutlookControls.ImageButton()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pBar = New OpenNETCF.Windows.Forms.ProgressBar2()
        Me.lblBatteryState = New System.Windows.Forms.Label()
        Me.btnInstall = New Resco.Controls.OutlookControls.ImageButton()
        Me.lblGPSState = New System.Windows.Forms.Label()
        Me.lblGPSDeviceState = New System.Windows.Forms.Label()
        Me.btnSyncNow = New Resco.Controls.OutlookControls.ImageButton()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.btnSign, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSign1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnInstall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSyncNow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 39)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.Color.White
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(49, 2)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(187, 18)
        Me.lblLocation.Text = "Location X"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'imgBatteryLevel
        '
        Me.imgBatteryLevel.Image = CType(resources.GetObject("imgBatteryLevel.Image"), System.Drawing.Image)
        Me.imgBatteryLevel.Location = New System.Drawing.Point(5, 279)
        Me.imgBatteryLevel.Name = "imgBatteryLevel"
        Me.imgBatteryLevel.Size = New System.Drawing.Size(26, 15)
        Me.imgBatteryLevel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.White
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 2)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 18)
        Me.lblDateTime.Text = "09:45"
        '
        'batteryMon
        '
        Me.batteryMon.Enabled = True
        Me.batteryMon.Interval = 10000
        Me.batteryMon.PrimaryBatteryLifeTrigger = 30
        '
        'batteryLife
        '
        Me.batteryLife.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.batteryLife.BorderColor = System.Drawing.Color.White
        Me.batteryLife.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.batteryLife.ForeColor = System.Drawing.Color.White
        Me.batteryLife.Location = New System.Drawing.Point(4, 298)
        Me.batteryLife.Name = "batteryLife"
        Me.batteryLife.PercentageBarColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.batteryLife.Size = New System.Drawing.Size(39, 19)
        Me.batteryLife.TabIndex = 26
        '
        'lblSyncMsg
        '
        Me.lblSyncMsg.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblSyncMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSyncMsg.Location = New System.Drawing.Point(60, 264)
        Me.lblSyncMsg.Name = "lblSyncMsg"
        Me.lblSyncMsg.Size = New System.Drawing.Size(178, 12)
        Me.lblSyncMsg.Text = "Last synchronised:"
        Me.lblSyncMsg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLastSync
        '
        Me.lblLastSync.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblLastSync.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLastSync.Location = New System.Drawing.Point(49, 280)
        Me.lblLastSync.Name = "lblLastSync"
        Me.lblLastSync.Size = New System.Drawing.Size(187, 12)
        Me.lblLastSync.Text = "N/A"
        Me.lblLastSync.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnSign
        '
        Me.btnSign.BackColor = System.Drawing.Color.White
        Me.btnSign.BorderColor = System.Drawing.Color.LightGray
        Me.btnSign.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Button3D
        Me.btnSign.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnSign.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btnSign.ForeColor = System.Drawing.Color.White
        Me.btnSign.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnSign.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnSign.Location = New System.Drawing.Point(29, 108)
        Me.btnSign.Name = "btnSign"
        Me.btnSign.Size = New System.Drawing.Size(183, 123)
        Me.btnSign.TabIndex = 49
        Me.btnSign.Text = "Sign In/Out"
        Me.btnSign.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnSign.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnSign1
        '
        Me.btnSign1.BackColor = System.Drawing.Color.DimGray
        Me.btnSign1.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Vista
        Me.btnSign1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnSign1.ForeColor = System.Drawing.Color.White
        Me.btnSign1.Location = New System.Drawing.Point(29, 119)
        Me.btnSign1.Name = "btnSign1"
        Me.btnSign1.Size = New System.Drawing.Size(183, 40)
        Me.btnSign1.TabIndex = 49
        Me.btnSign1.Text = "Sign In/Out"
        Me.btnSign1.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnConfig
        '
        Me.btnConfig.BackColor = System.Drawing.Color.White
        Me.btnConfig.BorderColor = System.Drawing.Color.LightGray
        Me.btnConfig.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Button3D
        Me.btnConfig.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnConfig.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnConfig.ForeColor = System.Drawing.Color.White
        Me.btnConfig.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnConfig.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnConfig.Location = New System.Drawing.Point(188, 297)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(49, 20)
        Me.btnConfig.TabIndex = 57
        Me.btnConfig.Text = "Admin"
        Me.btnConfig.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnConfig.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblVersion.Location = New System.Drawing.Point(78, 84)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(78, 12)
        Me.lblVersion.Text = "Version 1.0.2.1"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pBar
        '
        Me.pBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.pBar.BarColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pBar.BarGradientColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.pBar.BorderColor = System.Drawing.Color.White
        Me.pBar.BorderPadding = New System.Drawing.Point(0, 0)
        Me.pBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pBar.DrawStyle = OpenNETCF.Windows.Forms.DrawStyle.Gradient
        Me.pBar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.pBar.ForeColor = System.Drawing.Color.White
        Me.pBar.Location = New System.Drawing.Point(189, 276)
        Me.pBar.Maximum = 100
        Me.pBar.Name = "pBar"
        Me.pBar.ShowPercentValueText = True
        Me.pBar.Size = New System.Drawing.Size(49, 19)
        Me.pBar.Step = 0
        Me.pBar.TabIndex = 82
        Me.pBar.Value = 1
        Me.pBar.Visible = False
        '
        'lblBatteryState
        '
        Me.lblBatteryState.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBatteryState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblBatteryState.Location = New System.Drawing.Point(47, 300)
        Me.lblBatteryState.Name = "lblBatteryState"
        Me.lblBatteryState.Size = New System.Drawing.Size(134, 15)
        '
        'btnInstall
        '
        Me.btnInstall.BackColor = System.Drawing.Color.White
        Me.btnInstall.BorderColor = System.Drawing.Color.LightGray
        Me.btnInstall.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Button3D
        Me.btnInstall.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnInstall.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnInstall.ForeColor = System.Drawing.Color.White
        Me.btnInstall.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.DimGray, System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.Black, 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnInstall.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnInstall.Location = New System.Drawing.Point(45, 235)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(151, 20)
        Me.btnInstall.TabIndex = 90
        Me.btnInstall.Text = "(NEW Version available)"
        Me.btnInstall.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnInstall.Visible = False
        Me.btnInstall.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'lblGPSState
        '
        Me.lblGPSState.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblGPSState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblGPSState.Location = New System.Drawing.Point(28, 24)
        Me.lblGPSState.Name = "lblGPSState"
        Me.lblGPSState.Size = New System.Drawing.Size(183, 12)
        Me.lblGPSState.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblGPSDeviceState
        '
        Me.lblGPSDeviceState.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblGPSDeviceState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblGPSDeviceState.Location = New System.Drawing.Point(3, 264)
        Me.lblGPSDeviceState.Name = "lblGPSDeviceState"
        Me.lblGPSDeviceState.Size = New System.Drawing.Size(60, 12)
        Me.lblGPSDeviceState.Text = "GPS: On (0)"
        '
        'btnSyncNow
        '
        Me.btnSyncNow.BackColor = System.Drawing.Color.White
        Me.btnSyncNow.BorderColor = System.Drawing.Color.LightGray
        Me.btnSyncNow.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Button3D
        Me.btnSyncNow.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnSyncNow.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSyncNow.ForeColor = System.Drawing.Color.White
        Me.btnSyncNow.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnSyncNow.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Horizontal)
        Me.btnSyncNow.Location = New System.Drawing.Point(108, 297)
        Me.btnSyncNow.Name = "btnSyncNow"
        Me.btnSyncNow.Size = New System.Drawing.Size(67, 20)
        Me.btnSyncNow.TabIndex = 109
        Me.btnSyncNow.Text = "Sync Now"
        Me.btnSyncNow.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnSyncNow.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(0, 87)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 20)
        Me.Button1.TabIndex = 120
        Me.Button1.Text = "FP"
        Me.Button1.Visible = False
        '
        'frmHome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnSyncNow)
        Me.Controls.Add(Me.lblSyncMsg)
        Me.Controls.Add(Me.lblGPSDeviceState)
        Me.Controls.Add(Me.lblGPSState)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.btnSign)
        Me.Controls.Add(Me.lblLastSync)
        Me.Controls.Add(Me.batteryLife)
        Me.Controls.Add(Me.lblDateTime)
        Me.Controls.Add(Me.lblBatteryState)
        Me.Controls.Add(Me.imgBatteryLevel)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.imgLogo)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmHome"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.btnSign, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSign1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnConfig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnInstall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSyncNow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents imgBatteryLevel As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents batteryMon As OpenNETCF.Windows.Forms.BatteryMonitor
    Friend WithEvents batteryLife As OpenNETCF.Windows.Forms.BatteryLife
    Friend WithEvents lblSyncMsg As System.Windows.Forms.Label
    Friend WithEvents lblLastSync As System.Windows.Forms.Label
    Friend WithEvents btnSign As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnSign1 As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnConfig As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents pBar As OpenNETCF.Windows.Forms.ProgressBar2
    Friend WithEvents lblBatteryState As System.Windows.Forms.Label
    Friend WithEvents btnInstall As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents lblGPSState As System.Windows.Forms.Label
    Friend WithEvents lblGPSDeviceState As System.Windows.Forms.Label
    Friend WithEvents btnSyncNow As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
