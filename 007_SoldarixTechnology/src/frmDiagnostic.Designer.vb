<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiagnostic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnostic))
        Me.btnExit = New Resco.Controls.OutlookControls.ImageButton
        Me.lblSendMsg = New System.Windows.Forms.Label
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.btnUpdateCheck = New Resco.Controls.OutlookControls.ImageButton
        Me.btnRebuildDB = New Resco.Controls.OutlookControls.ImageButton
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.panNav = New System.Windows.Forms.Panel
        Me.btnServerTime = New Resco.Controls.OutlookControls.ImageButton
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.pnConfig = New System.Windows.Forms.Panel
        Me.lblUniqueID = New System.Windows.Forms.Label
        Me.lblDevNo = New System.Windows.Forms.Label
        Me.lblDBSize = New System.Windows.Forms.Label
        Me.lblFPReader = New System.Windows.Forms.Label
        Me.lblInternet = New System.Windows.Forms.Label
        Me.lblTelNo = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnResetSensor = New Resco.Controls.OutlookControls.ImageButton
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUpdateCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRebuildDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panNav.SuspendLayout()
        CType(Me.btnServerTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnConfig.SuspendLayout()
        CType(Me.btnResetSensor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.White
        Me.btnExit.BorderColor = System.Drawing.Color.LightGray
        Me.btnExit.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rectangle1
        Me.btnExit.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnExit.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnExit.Location = New System.Drawing.Point(18, 141)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnExit.Size = New System.Drawing.Size(204, 36)
        Me.btnExit.TabIndex = 73
        Me.btnExit.Text = "Exit"
        Me.btnExit.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnExit.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'lblSendMsg
        '
        Me.lblSendMsg.Location = New System.Drawing.Point(87, 243)
        Me.lblSendMsg.Name = "lblSendMsg"
        Me.lblSendMsg.Size = New System.Drawing.Size(60, 20)
        '
        'imgBack
        '
        Me.imgBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgBack.Image = CType(resources.GetObject("imgBack.Image"), System.Drawing.Image)
        Me.imgBack.Location = New System.Drawing.Point(0, 0)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(80, 49)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btnUpdateCheck
        '
        Me.btnUpdateCheck.BackColor = System.Drawing.Color.White
        Me.btnUpdateCheck.BorderColor = System.Drawing.Color.LightGray
        Me.btnUpdateCheck.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rectangle1
        Me.btnUpdateCheck.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnUpdateCheck.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnUpdateCheck.ForeColor = System.Drawing.Color.White
        Me.btnUpdateCheck.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnUpdateCheck.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnUpdateCheck.Location = New System.Drawing.Point(17, 102)
        Me.btnUpdateCheck.Name = "btnUpdateCheck"
        Me.btnUpdateCheck.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnUpdateCheck.Size = New System.Drawing.Size(204, 36)
        Me.btnUpdateCheck.TabIndex = 54
        Me.btnUpdateCheck.Text = "Upgrade"
        Me.btnUpdateCheck.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnUpdateCheck.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnRebuildDB
        '
        Me.btnRebuildDB.BackColor = System.Drawing.Color.White
        Me.btnRebuildDB.BorderColor = System.Drawing.Color.LightGray
        Me.btnRebuildDB.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rectangle1
        Me.btnRebuildDB.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnRebuildDB.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnRebuildDB.ForeColor = System.Drawing.Color.White
        Me.btnRebuildDB.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnRebuildDB.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnRebuildDB.Location = New System.Drawing.Point(17, 63)
        Me.btnRebuildDB.Name = "btnRebuildDB"
        Me.btnRebuildDB.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnRebuildDB.Size = New System.Drawing.Size(204, 36)
        Me.btnRebuildDB.TabIndex = 53
        Me.btnRebuildDB.Text = "Rebuild Database"
        Me.btnRebuildDB.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnRebuildDB.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 18)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.btnResetSensor)
        Me.panNav.Controls.Add(Me.btnServerTime)
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'btnServerTime
        '
        Me.btnServerTime.BackColor = System.Drawing.Color.White
        Me.btnServerTime.BorderColor = System.Drawing.Color.LightGray
        Me.btnServerTime.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rectangle1
        Me.btnServerTime.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnServerTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnServerTime.ForeColor = System.Drawing.Color.White
        Me.btnServerTime.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnServerTime.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnServerTime.Location = New System.Drawing.Point(82, 25)
        Me.btnServerTime.Name = "btnServerTime"
        Me.btnServerTime.Size = New System.Drawing.Size(75, 20)
        Me.btnServerTime.TabIndex = 121
        Me.btnServerTime.Text = "Get Time"
        Me.btnServerTime.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnServerTime.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'imgNext
        '
        Me.imgNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.imgNext.Location = New System.Drawing.Point(160, 0)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(80, 49)
        Me.imgNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgNext.Visible = False
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.White
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 1)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 18)
        Me.lblDateTime.Text = "09:45"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(55, 1)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(182, 18)
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnConfig
        '
        Me.pnConfig.BackColor = System.Drawing.Color.White
        Me.pnConfig.Controls.Add(Me.lblUniqueID)
        Me.pnConfig.Controls.Add(Me.lblDevNo)
        Me.pnConfig.Controls.Add(Me.lblDBSize)
        Me.pnConfig.Controls.Add(Me.lblFPReader)
        Me.pnConfig.Controls.Add(Me.lblInternet)
        Me.pnConfig.Controls.Add(Me.lblTelNo)
        Me.pnConfig.Controls.Add(Me.lblVersion)
        Me.pnConfig.Controls.Add(Me.btnExit)
        Me.pnConfig.Controls.Add(Me.lblSendMsg)
        Me.pnConfig.Controls.Add(Me.btnUpdateCheck)
        Me.pnConfig.Controls.Add(Me.btnRebuildDB)
        Me.pnConfig.Controls.Add(Me.imgLogo)
        Me.pnConfig.Controls.Add(Me.panNav)
        Me.pnConfig.Controls.Add(Me.lblDateTime)
        Me.pnConfig.Controls.Add(Me.lblLocation)
        Me.pnConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnConfig.Name = "pnConfig"
        Me.pnConfig.Size = New System.Drawing.Size(240, 320)
        '
        'lblUniqueID
        '
        Me.lblUniqueID.Location = New System.Drawing.Point(3, 238)
        Me.lblUniqueID.Name = "lblUniqueID"
        Me.lblUniqueID.Size = New System.Drawing.Size(234, 35)
        Me.lblUniqueID.Text = "Version:"
        '
        'lblDevNo
        '
        Me.lblDevNo.Location = New System.Drawing.Point(119, 220)
        Me.lblDevNo.Name = "lblDevNo"
        Me.lblDevNo.Size = New System.Drawing.Size(118, 18)
        Me.lblDevNo.Text = "Version:"
        '
        'lblDBSize
        '
        Me.lblDBSize.Location = New System.Drawing.Point(3, 220)
        Me.lblDBSize.Name = "lblDBSize"
        Me.lblDBSize.Size = New System.Drawing.Size(115, 18)
        Me.lblDBSize.Text = "Version:"
        '
        'lblFPReader
        '
        Me.lblFPReader.Location = New System.Drawing.Point(119, 202)
        Me.lblFPReader.Name = "lblFPReader"
        Me.lblFPReader.Size = New System.Drawing.Size(118, 18)
        Me.lblFPReader.Text = "Version:"
        '
        'lblInternet
        '
        Me.lblInternet.Location = New System.Drawing.Point(3, 202)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(115, 18)
        Me.lblInternet.Text = "Internet:"
        '
        'lblTelNo
        '
        Me.lblTelNo.Location = New System.Drawing.Point(119, 184)
        Me.lblTelNo.Name = "lblTelNo"
        Me.lblTelNo.Size = New System.Drawing.Size(118, 18)
        Me.lblTelNo.Text = "Version:"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(3, 184)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(115, 18)
        Me.lblVersion.Text = "Version:"
        '
        'btnResetSensor
        '
        Me.btnResetSensor.BackColor = System.Drawing.Color.White
        Me.btnResetSensor.BorderColor = System.Drawing.Color.LightGray
        Me.btnResetSensor.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rectangle1
        Me.btnResetSensor.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnResetSensor.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnResetSensor.ForeColor = System.Drawing.Color.White
        Me.btnResetSensor.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnResetSensor.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnResetSensor.Location = New System.Drawing.Point(82, 5)
        Me.btnResetSensor.Name = "btnResetSensor"
        Me.btnResetSensor.Size = New System.Drawing.Size(75, 20)
        Me.btnResetSensor.TabIndex = 124
        Me.btnResetSensor.Text = "Reset Sensor"
        Me.btnResetSensor.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnResetSensor.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'frmDiagnostic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.pnConfig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmDiagnostic"
        Me.Text = "Diagnostics"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUpdateCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRebuildDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panNav.ResumeLayout(False)
        CType(Me.btnServerTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnConfig.ResumeLayout(False)
        CType(Me.btnResetSensor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents lblSendMsg As System.Windows.Forms.Label
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpdateCheck As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnRebuildDB As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents pnConfig As System.Windows.Forms.Panel
    Friend WithEvents lblUniqueID As System.Windows.Forms.Label
    Friend WithEvents lblDevNo As System.Windows.Forms.Label
    Friend WithEvents lblDBSize As System.Windows.Forms.Label
    Friend WithEvents lblFPReader As System.Windows.Forms.Label
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents lblTelNo As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnServerTime As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnResetSensor As Resco.Controls.OutlookControls.ImageButton
End Class
