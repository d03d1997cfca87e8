<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFingerRetry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFingerRetry))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.lblMsg = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.btnNewUser = New Resco.Controls.OutlookControls.ImageButton
        Me.btnReturnUser = New Resco.Controls.OutlookControls.ImageButton
        Me.panNav.SuspendLayout()
        CType(Me.btnNewUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnReturnUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(5, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(231, 33)
        Me.Label1.Text = "Fingerprint not recognised"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 2)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 18)
        Me.lblDateTime.Text = "09:45"
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(61, 2)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(175, 18)
        Me.lblLocation.Text = "Location X"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(19, 162)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(204, 20)
        Me.lblMsg.Text = "(Register your fingerprints)"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(19, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(204, 20)
        Me.Label2.Text = "(Clean finger, try again)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btnNewUser
        '
        Me.btnNewUser.BackColor = System.Drawing.Color.White
        Me.btnNewUser.BorderColor = System.Drawing.Color.LightGray
        Me.btnNewUser.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Vista
        Me.btnNewUser.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnNewUser.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnNewUser.ForeColor = System.Drawing.Color.White
        Me.btnNewUser.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.TopToBottom)
        Me.btnNewUser.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.TopToBottom)
        Me.btnNewUser.Location = New System.Drawing.Point(19, 123)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(204, 36)
        Me.btnNewUser.TabIndex = 50
        Me.btnNewUser.Text = "New User/Re-Register"
        Me.btnNewUser.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnNewUser.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnReturnUser
        '
        Me.btnReturnUser.BackColor = System.Drawing.Color.White
        Me.btnReturnUser.BorderColor = System.Drawing.Color.LightGray
        Me.btnReturnUser.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Vista
        Me.btnReturnUser.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnReturnUser.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnReturnUser.ForeColor = System.Drawing.Color.White
        Me.btnReturnUser.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.TopToBottom)
        Me.btnReturnUser.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.TopToBottom)
        Me.btnReturnUser.Location = New System.Drawing.Point(19, 188)
        Me.btnReturnUser.Name = "btnReturnUser"
        Me.btnReturnUser.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnReturnUser.Size = New System.Drawing.Size(204, 36)
        Me.btnReturnUser.TabIndex = 51
        Me.btnReturnUser.Text = "Return User?"
        Me.btnReturnUser.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnReturnUser.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'frmFingerRetry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnReturnUser)
        Me.Controls.Add(Me.btnNewUser)
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.lblDateTime)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmFingerRetry"
        Me.Text = "Fingerprint not recognised"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        CType(Me.btnNewUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnReturnUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnNewUser As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnReturnUser As Resco.Controls.OutlookControls.ImageButton
End Class
