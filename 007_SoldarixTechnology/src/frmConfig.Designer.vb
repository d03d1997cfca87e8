<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Me.ddlLocation = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnConfig = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblDeviceID = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.btnEdit = New System.Windows.Forms.Button
        Me.pnConfig.SuspendLayout()
        Me.panNav.SuspendLayout()
        Me.SuspendLayout()
        '
        'ddlLocation
        '
        Me.ddlLocation.DisplayMember = "location_name"
        Me.ddlLocation.Location = New System.Drawing.Point(22, 156)
        Me.ddlLocation.Name = "ddlLocation"
        Me.ddlLocation.Size = New System.Drawing.Size(199, 22)
        Me.ddlLocation.TabIndex = 0
        Me.ddlLocation.ValueMember = "location_guid"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(13, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(215, 37)
        Me.Label1.Text = "Set this device to a project location and click finish"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(22, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 18)
        Me.Label2.Text = "Current Project:"
        '
        'pnConfig
        '
        Me.pnConfig.BackColor = System.Drawing.Color.White
        Me.pnConfig.Controls.Add(Me.imgLogo)
        Me.pnConfig.Controls.Add(Me.Label4)
        Me.pnConfig.Controls.Add(Me.lblDeviceID)
        Me.pnConfig.Controls.Add(Me.panNav)
        Me.pnConfig.Controls.Add(Me.lblDateTime)
        Me.pnConfig.Controls.Add(Me.lblLocation)
        Me.pnConfig.Controls.Add(Me.btnEdit)
        Me.pnConfig.Controls.Add(Me.Label1)
        Me.pnConfig.Controls.Add(Me.Label2)
        Me.pnConfig.Controls.Add(Me.ddlLocation)
        Me.pnConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnConfig.Name = "pnConfig"
        Me.pnConfig.Size = New System.Drawing.Size(240, 320)
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(3, 233)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 17)
        Me.Label4.Text = "Device ID:"
        '
        'lblDeviceID
        '
        Me.lblDeviceID.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDeviceID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDeviceID.Location = New System.Drawing.Point(3, 250)
        Me.lblDeviceID.Name = "lblDeviceID"
        Me.lblDeviceID.Size = New System.Drawing.Size(234, 17)
        Me.lblDeviceID.Text = "N/A"
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'imgBack
        '
        Me.imgBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgBack.Location = New System.Drawing.Point(0, 0)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(80, 49)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgNext
        '
        Me.imgNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.imgNext.Location = New System.Drawing.Point(167, 0)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(73, 49)
        Me.imgNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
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
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(49, 1)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(188, 18)
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnEdit.ForeColor = System.Drawing.Color.White
        Me.btnEdit.Location = New System.Drawing.Point(121, 184)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(100, 22)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Edit location"
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.pnConfig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmConfig"
        Me.Text = "Configuration Settings"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnConfig.ResumeLayout(False)
        Me.panNav.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ddlLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnConfig As System.Windows.Forms.Panel
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents lblDeviceID As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
End Class
