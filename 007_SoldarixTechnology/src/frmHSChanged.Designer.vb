<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHSChanged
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHSChanged))
        Me.lblName = New System.Windows.Forms.Label()
        Me.panNav = New System.Windows.Forms.Panel()
        Me.imgNext = New System.Windows.Forms.PictureBox()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.imgSteps = New System.Windows.Forms.PictureBox()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.imgHSLogo = New System.Windows.Forms.PictureBox()
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblName.Location = New System.Drawing.Point(3, 62)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(234, 33)
        Me.lblName.Text = "Welcome"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Yellow
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(50, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 70)
        Me.Label1.Text = "Health and Safety requirements on this site have changed."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Yellow
        Me.Panel2.Controls.Add(Me.imgHSLogo)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(0, 98)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 156)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Yellow
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(9, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 70)
        Me.Label2.Text = "You must agree to the new requirements before being allowed to continue to work"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'imgHSLogo
        '
        Me.imgHSLogo.Image = CType(resources.GetObject("imgHSLogo.Image"), System.Drawing.Image)
        Me.imgHSLogo.Location = New System.Drawing.Point(8, 8)
        Me.imgHSLogo.Name = "imgHSLogo"
        Me.imgHSLogo.Size = New System.Drawing.Size(40, 40)
        '
        'frmHSChanged
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmHSChanged"
        Me.Text = "User Type"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents imgSteps As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents imgHSLogo As System.Windows.Forms.PictureBox
End Class
