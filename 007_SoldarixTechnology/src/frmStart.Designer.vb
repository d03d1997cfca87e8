<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.resetTimer = New System.Windows.Forms.Timer()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.batteryMon = New OpenNETCF.Windows.Forms.BatteryMonitor(Me.components)
        Me.panNav = New System.Windows.Forms.Panel()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.imgFingerPrint = New System.Windows.Forms.PictureBox()
        Me.pbFingerPrint = New System.Windows.Forms.PictureBox()
        Me.panNav.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.White
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(36, 76)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(166, 36)
        Me.lblMessage.Text = "Touch your finger on the sensor"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(81, 2)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(155, 18)
        Me.lblLocation.Text = "Location X"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'resetTimer
        '
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.White
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 2)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(92, 18)
        Me.lblDateTime.Text = "Jan 17, 09:45"
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.White
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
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
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgFingerPrint
        '
        Me.imgFingerPrint.Image = CType(resources.GetObject("imgFingerPrint.Image"), System.Drawing.Image)
        Me.imgFingerPrint.Location = New System.Drawing.Point(32, 115)
        Me.imgFingerPrint.Name = "imgFingerPrint"
        Me.imgFingerPrint.Size = New System.Drawing.Size(62, 147)
        Me.imgFingerPrint.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pbFingerPrint
        '
        Me.pbFingerPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pbFingerPrint.Location = New System.Drawing.Point(109, 115)
        Me.pbFingerPrint.Name = "pbFingerPrint"
        Me.pbFingerPrint.Size = New System.Drawing.Size(107, 147)
        Me.pbFingerPrint.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.pbFingerPrint)
        Me.Controls.Add(Me.imgFingerPrint)
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblDateTime)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmStart"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents resetTimer As System.Windows.Forms.Timer
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents batteryMon As OpenNETCF.Windows.Forms.BatteryMonitor
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents imgFingerPrint As System.Windows.Forms.PictureBox
    Friend WithEvents pbFingerPrint As System.Windows.Forms.PictureBox
End Class
