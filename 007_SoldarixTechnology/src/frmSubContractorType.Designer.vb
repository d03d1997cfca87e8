<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSubContractorType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubContractorType))
        Me.Label1 = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.imgSteps = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.btnLabour = New Resco.Controls.OutlookControls.ImageButton
        Me.btnBonafide = New Resco.Controls.OutlookControls.ImageButton
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.btnLabour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBonafide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 54)
        Me.Label1.Text = "What type of sub contractor are you?"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.imgBack.Location = New System.Drawing.Point(0, 0)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(80, 49)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.imgLogo)
        Me.Panel1.Controls.Add(Me.imgSteps)
        Me.Panel1.Controls.Add(Me.lblDateTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 53)
        '
        'imgLogo
        '
        Me.imgLogo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
        Me.imgLogo.Location = New System.Drawing.Point(154, 4)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(80, 18)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgSteps
        '
        Me.imgSteps.Image = CType(resources.GetObject("imgSteps.Image"), System.Drawing.Image)
        Me.imgSteps.Location = New System.Drawing.Point(23, 28)
        Me.imgSteps.Name = "imgSteps"
        Me.imgSteps.Size = New System.Drawing.Size(195, 20)
        Me.imgSteps.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(3, 4)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 14)
        Me.lblDateTime.Text = "09:45"
        '
        'btnLabour
        '
        Me.btnLabour.BackColor = System.Drawing.Color.White
        Me.btnLabour.BorderColor = System.Drawing.Color.LightGray
        Me.btnLabour.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rounded
        Me.btnLabour.Checked = False
        Me.btnLabour.FocusedColor = System.Drawing.Color.DimGray
        Me.btnLabour.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnLabour.ForeColor = System.Drawing.Color.White
        Me.btnLabour.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.vertical)
        Me.btnLabour.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.vertical)
        Me.btnLabour.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnLabour.Location = New System.Drawing.Point(17, 121)
        Me.btnLabour.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnLabour.Name = "btnLabour"
        Me.btnLabour.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnLabour.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnLabour.Size = New System.Drawing.Size(204, 36)
        Me.btnLabour.TabIndex = 53
        Me.btnLabour.TextDefault = "Labour Only"
        Me.btnLabour.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnLabour.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnBonafide
        '
        Me.btnBonafide.BackColor = System.Drawing.Color.White
        Me.btnBonafide.BorderColor = System.Drawing.Color.LightGray
        Me.btnBonafide.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.Rounded
        Me.btnBonafide.Checked = False
        Me.btnBonafide.FocusedColor = System.Drawing.Color.DimGray
        Me.btnBonafide.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnBonafide.ForeColor = System.Drawing.Color.White
        Me.btnBonafide.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.vertical)
        Me.btnBonafide.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.vertical)
        Me.btnBonafide.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnBonafide.Location = New System.Drawing.Point(17, 164)
        Me.btnBonafide.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnBonafide.Name = "btnBonafide"
        Me.btnBonafide.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnBonafide.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnBonafide.Size = New System.Drawing.Size(204, 36)
        Me.btnBonafide.TabIndex = 54
        Me.btnBonafide.TextDefault = "Bonafide SC"
        Me.btnBonafide.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnBonafide.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'frmSubContractorType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnBonafide)
        Me.Controls.Add(Me.btnLabour)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmSubContractorType"
        Me.Text = "Sub contractor type"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.btnLabour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBonafide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents imgSteps As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnLabour As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnBonafide As Resco.Controls.OutlookControls.ImageButton
End Class
