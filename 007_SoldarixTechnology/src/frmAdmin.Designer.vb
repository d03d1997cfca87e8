<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdmin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin))
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnConfig = New System.Windows.Forms.Panel
        Me.btnDiagnostic = New Resco.Controls.OutlookControls.ImageButton
        Me.lblSendMsg = New System.Windows.Forms.Label
        Me.btnSendDB = New System.Windows.Forms.Button
        Me.btnCompact = New System.Windows.Forms.Button
        Me.btnRepair = New System.Windows.Forms.Button
        Me.btnEvacuation = New Resco.Controls.OutlookControls.ImageButton
        Me.btnLocation = New Resco.Controls.OutlookControls.ImageButton
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.btnShrink = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.btnRotate = New Resco.Controls.OutlookControls.ImageButton
        Me.pnConfig.SuspendLayout()
        CType(Me.btnDiagnostic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnEvacuation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panNav.SuspendLayout()
        CType(Me.btnRotate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(22, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(199, 22)
        Me.Label1.Text = "Please choose an option"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnConfig
        '
        Me.pnConfig.BackColor = System.Drawing.Color.White
        Me.pnConfig.Controls.Add(Me.btnRotate)
        Me.pnConfig.Controls.Add(Me.btnDiagnostic)
        Me.pnConfig.Controls.Add(Me.lblSendMsg)
        Me.pnConfig.Controls.Add(Me.btnSendDB)
        Me.pnConfig.Controls.Add(Me.btnCompact)
        Me.pnConfig.Controls.Add(Me.btnRepair)
        Me.pnConfig.Controls.Add(Me.btnEvacuation)
        Me.pnConfig.Controls.Add(Me.btnLocation)
        Me.pnConfig.Controls.Add(Me.imgLogo)
        Me.pnConfig.Controls.Add(Me.btnShrink)
        Me.pnConfig.Controls.Add(Me.btnExit)
        Me.pnConfig.Controls.Add(Me.panNav)
        Me.pnConfig.Controls.Add(Me.lblDateTime)
        Me.pnConfig.Controls.Add(Me.lblLocation)
        Me.pnConfig.Controls.Add(Me.Label1)
        Me.pnConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnConfig.Name = "pnConfig"
        Me.pnConfig.Size = New System.Drawing.Size(240, 320)
        '
        'btnDiagnostic
        '
        Me.btnDiagnostic.BackColor = System.Drawing.Color.White
        Me.btnDiagnostic.BorderColor = System.Drawing.Color.LightGray
        Me.btnDiagnostic.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Bar
        Me.btnDiagnostic.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnDiagnostic.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnDiagnostic.ForeColor = System.Drawing.Color.White
        Me.btnDiagnostic.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnDiagnostic.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnDiagnostic.Location = New System.Drawing.Point(18, 173)
        Me.btnDiagnostic.Name = "btnDiagnostic"
        Me.btnDiagnostic.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnDiagnostic.Size = New System.Drawing.Size(204, 36)
        Me.btnDiagnostic.TabIndex = 73
        Me.btnDiagnostic.Text = "Diagnostics"
        Me.btnDiagnostic.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnDiagnostic.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'lblSendMsg
        '
        Me.lblSendMsg.Location = New System.Drawing.Point(87, 249)
        Me.lblSendMsg.Name = "lblSendMsg"
        Me.lblSendMsg.Size = New System.Drawing.Size(60, 20)
        '
        'btnSendDB
        '
        Me.btnSendDB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnSendDB.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSendDB.ForeColor = System.Drawing.Color.White
        Me.btnSendDB.Location = New System.Drawing.Point(86, 225)
        Me.btnSendDB.Name = "btnSendDB"
        Me.btnSendDB.Size = New System.Drawing.Size(61, 20)
        Me.btnSendDB.TabIndex = 67
        Me.btnSendDB.Text = "send db"
        Me.btnSendDB.Visible = False
        '
        'btnCompact
        '
        Me.btnCompact.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnCompact.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCompact.ForeColor = System.Drawing.Color.White
        Me.btnCompact.Location = New System.Drawing.Point(153, 225)
        Me.btnCompact.Name = "btnCompact"
        Me.btnCompact.Size = New System.Drawing.Size(68, 20)
        Me.btnCompact.TabIndex = 66
        Me.btnCompact.Text = "compact db"
        Me.btnCompact.Visible = False
        '
        'btnRepair
        '
        Me.btnRepair.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnRepair.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRepair.ForeColor = System.Drawing.Color.White
        Me.btnRepair.Location = New System.Drawing.Point(18, 225)
        Me.btnRepair.Name = "btnRepair"
        Me.btnRepair.Size = New System.Drawing.Size(62, 20)
        Me.btnRepair.TabIndex = 60
        Me.btnRepair.Text = "repair db"
        Me.btnRepair.Visible = False
        '
        'btnEvacuation
        '
        Me.btnEvacuation.BackColor = System.Drawing.Color.White
        Me.btnEvacuation.BorderColor = System.Drawing.Color.LightGray
        Me.btnEvacuation.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Bar
        Me.btnEvacuation.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnEvacuation.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnEvacuation.ForeColor = System.Drawing.Color.White
        Me.btnEvacuation.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnEvacuation.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnEvacuation.Location = New System.Drawing.Point(17, 134)
        Me.btnEvacuation.Name = "btnEvacuation"
        Me.btnEvacuation.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnEvacuation.Size = New System.Drawing.Size(204, 36)
        Me.btnEvacuation.TabIndex = 54
        Me.btnEvacuation.Text = "Evacuation List"
        Me.btnEvacuation.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnEvacuation.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnLocation
        '
        Me.btnLocation.BackColor = System.Drawing.Color.White
        Me.btnLocation.BorderColor = System.Drawing.Color.LightGray
        Me.btnLocation.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Bar
        Me.btnLocation.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnLocation.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnLocation.ForeColor = System.Drawing.Color.White
        Me.btnLocation.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnLocation.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnLocation.Location = New System.Drawing.Point(17, 95)
        Me.btnLocation.Name = "btnLocation"
        Me.btnLocation.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnLocation.Size = New System.Drawing.Size(204, 36)
        Me.btnLocation.TabIndex = 53
        Me.btnLocation.Text = "Set Location"
        Me.btnLocation.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnLocation.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btnShrink
        '
        Me.btnShrink.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnShrink.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnShrink.ForeColor = System.Drawing.Color.White
        Me.btnShrink.Location = New System.Drawing.Point(18, 249)
        Me.btnShrink.Name = "btnShrink"
        Me.btnShrink.Size = New System.Drawing.Size(62, 20)
        Me.btnShrink.TabIndex = 43
        Me.btnShrink.Text = "shrink db"
        Me.btnShrink.Visible = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.Location = New System.Drawing.Point(153, 249)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(68, 20)
        Me.btnExit.TabIndex = 37
        Me.btnExit.Text = "exit"
        Me.btnExit.Visible = False
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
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
        'imgBack
        '
        Me.imgBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgBack.Image = CType(resources.GetObject("imgBack.Image"), System.Drawing.Image)
        Me.imgBack.Location = New System.Drawing.Point(0, 0)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(80, 49)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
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
        'btnRotate
        '
        Me.btnRotate.BackColor = System.Drawing.Color.White
        Me.btnRotate.BorderColor = System.Drawing.Color.LightGray
        Me.btnRotate.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Bar
        Me.btnRotate.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnRotate.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnRotate.ForeColor = System.Drawing.Color.White
        Me.btnRotate.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnRotate.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnRotate.Location = New System.Drawing.Point(18, 213)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnRotate.Size = New System.Drawing.Size(204, 36)
        Me.btnRotate.TabIndex = 80
        Me.btnRotate.Text = "Rotate Screen"
        Me.btnRotate.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnRotate.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'frmAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.pnConfig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmAdmin"
        Me.Text = "Configuration Settings"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnConfig.ResumeLayout(False)
        CType(Me.btnDiagnostic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnEvacuation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLocation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panNav.ResumeLayout(False)
        CType(Me.btnRotate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnConfig As System.Windows.Forms.Panel
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Public WithEvents btnExit As System.Windows.Forms.Button
    Public WithEvents btnShrink As System.Windows.Forms.Button
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnEvacuation As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnLocation As Resco.Controls.OutlookControls.ImageButton
    Public WithEvents btnRepair As System.Windows.Forms.Button
    Public WithEvents btnCompact As System.Windows.Forms.Button
    Public WithEvents btnSendDB As System.Windows.Forms.Button
    Friend WithEvents lblSendMsg As System.Windows.Forms.Label
    Friend WithEvents btnDiagnostic As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnRotate As Resco.Controls.OutlookControls.ImageButton
End Class
