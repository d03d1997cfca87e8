<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvacuation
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvacuation))
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnConfig = New System.Windows.Forms.Panel
        Me.ddlEvacType = New OpenNETCF.Windows.Forms.ComboBox2(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lvEvac = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.panNav = New System.Windows.Forms.Panel
        Me.btnReset = New Resco.Controls.OutlookControls.ImageButton
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.pnConfig.SuspendLayout()
        Me.panNav.SuspendLayout()
        CType(Me.btnReset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(5, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(231, 36)
        Me.Label1.Text = "Select who has safely evacuated and press next"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnConfig
        '
        Me.pnConfig.BackColor = System.Drawing.Color.White
        Me.pnConfig.Controls.Add(Me.ddlEvacType)
        Me.pnConfig.Controls.Add(Me.Label2)
        Me.pnConfig.Controls.Add(Me.lblLocation)
        Me.pnConfig.Controls.Add(Me.imgLogo)
        Me.pnConfig.Controls.Add(Me.lblDateTime)
        Me.pnConfig.Controls.Add(Me.lvEvac)
        Me.pnConfig.Controls.Add(Me.panNav)
        Me.pnConfig.Controls.Add(Me.Label1)
        Me.pnConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnConfig.Name = "pnConfig"
        Me.pnConfig.Size = New System.Drawing.Size(240, 320)
        '
        'ddlEvacType
        '
        Me.ddlEvacType.BackColor = System.Drawing.SystemColors.Window
        Me.ddlEvacType.DisplayMember = "evac_type_name"
        Me.ddlEvacType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ddlEvacType.Location = New System.Drawing.Point(110, 116)
        Me.ddlEvacType.Name = "ddlEvacType"
        Me.ddlEvacType.Size = New System.Drawing.Size(126, 22)
        Me.ddlEvacType.TabIndex = 52
        Me.ddlEvacType.ValueMember = "evac_type_id"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Evacuation Type:"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(49, 1)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(188, 18)
        Me.lblLocation.Text = "Location X"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 1)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 18)
        Me.lblDateTime.Text = "09:45"
        '
        'lvEvac
        '
        Me.lvEvac.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvEvac.BackColor = System.Drawing.Color.White
        Me.lvEvac.CheckBoxes = True
        Me.lvEvac.Columns.Add(Me.colName)
        Me.lvEvac.Columns.Add(Me.colTime)
        Me.lvEvac.ForeColor = System.Drawing.Color.Black
        Me.lvEvac.FullRowSelect = True
        Me.lvEvac.Location = New System.Drawing.Point(3, 140)
        Me.lvEvac.Name = "lvEvac"
        Me.lvEvac.Size = New System.Drawing.Size(234, 128)
        Me.lvEvac.TabIndex = 30
        Me.lvEvac.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 150
        '
        'colTime
        '
        Me.colTime.Text = "Login Time"
        Me.colTime.Width = 80
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.btnReset)
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.White
        Me.btnReset.BorderColor = System.Drawing.Color.LightGray
        Me.btnReset.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.BarButton
        Me.btnReset.Checked = False
        Me.btnReset.FocusedColor = System.Drawing.Color.DimGray
        Me.btnReset.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnReset.ForeColor = System.Drawing.Color.White
        Me.btnReset.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.ToRight)
        Me.btnReset.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.ToRight)
        Me.btnReset.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnReset.Location = New System.Drawing.Point(96, 14)
        Me.btnReset.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.PressedBackColor = System.Drawing.Color.PowderBlue
        Me.btnReset.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnReset.Size = New System.Drawing.Size(49, 20)
        Me.btnReset.TabIndex = 58
        Me.btnReset.TextDefault = "Reset"
        Me.btnReset.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnReset.VistaButtonInflate = New System.Drawing.Size(-2, -2)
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
        'frmEvacuation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.pnConfig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmEvacuation"
        Me.Text = "Configuration Settings"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnConfig.ResumeLayout(False)
        Me.panNav.ResumeLayout(False)
        CType(Me.btnReset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnConfig As System.Windows.Forms.Panel
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents lvEvac As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ddlEvacType As OpenNETCF.Windows.Forms.ComboBox2
    Friend WithEvents btnReset As Resco.Controls.OutlookControls.ImageButton
End Class
