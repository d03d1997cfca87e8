<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvacuationSignature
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEvacuationSignature))
        Me.panNav = New System.Windows.Forms.Panel()
        Me.imgNext = New System.Windows.Forms.PictureBox()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.imgSignature = New OpenNETCF.Windows.Forms.Signature()
        Me.btnClear = New Resco.Controls.OutlookControls.ImageButton()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.panNav.SuspendLayout()
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Controls.Add(Me.btnClear)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'imgNext
        '
        Me.imgNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.imgNext.Location = New System.Drawing.Point(167, 0)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(73, 49)
        Me.imgNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgNext.Visible = False
        '
        'imgBack
        '
        Me.imgBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgBack.Location = New System.Drawing.Point(0, 0)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(80, 49)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgSignature
        '
        Me.imgSignature.BackColor = System.Drawing.Color.White
        Me.imgSignature.BackgroundImage = CType(resources.GetObject("imgSignature.BackgroundImage"), System.Drawing.Image)
        Me.imgSignature.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.imgSignature.ForeColor = System.Drawing.Color.Black
        Me.imgSignature.Location = New System.Drawing.Point(3, 134)
        Me.imgSignature.Name = "imgSignature"
        Me.imgSignature.PenWidth = 2.0!
        Me.imgSignature.Size = New System.Drawing.Size(234, 130)
        Me.imgSignature.TabIndex = 36
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.BorderColor = System.Drawing.Color.LightGray
        Me.btnClear.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.std
        Me.btnClear.Checked = False
        Me.btnClear.FocusedColor = System.Drawing.Color.DimGray
        Me.btnClear.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnClear.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.Vertical)
        Me.btnClear.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnClear.Location = New System.Drawing.Point(86, 13)
        Me.btnClear.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.PressedBackColor = System.Drawing.Color.PowderBlue
        Me.btnClear.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnClear.Size = New System.Drawing.Size(74, 22)
        Me.btnClear.TabIndex = 72
        Me.btnClear.TextDefault = "Clear screen"
        Me.btnClear.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnClear.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(5, 73)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(231, 57)
        Me.lblMessage.Text = "Sam, please sign below to confirm successful evacuation"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        'frmEvacuationSignature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.lblDateTime)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.imgSignature)
        Me.Controls.Add(Me.panNav)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmEvacuationSignature"
        Me.Text = "Signature Sign"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgSignature As OpenNETCF.Windows.Forms.Signature
    Friend WithEvents btnClear As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
End Class
