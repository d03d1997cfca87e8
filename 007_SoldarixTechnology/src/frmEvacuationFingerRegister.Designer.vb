<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvacuationFingerRegister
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
        Me.lblMsg = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.pbFingerPrint = New System.Windows.Forms.PictureBox
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(13, 66)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(213, 22)
        Me.lblMsg.Text = "Confirm the evacuation"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.White
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(13, 88)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(213, 30)
        Me.lblMessage.Text = "Touch your finger on the sensor"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pbFingerPrint
        '
        Me.pbFingerPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pbFingerPrint.Location = New System.Drawing.Point(66, 120)
        Me.pbFingerPrint.Name = "pbFingerPrint"
        Me.pbFingerPrint.Size = New System.Drawing.Size(107, 147)
        Me.pbFingerPrint.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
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
        Me.Panel1.Controls.Add(Me.lblLocation)
        Me.Panel1.Controls.Add(Me.lblDateTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 64)
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 20)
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
        Me.lblLocation.Location = New System.Drawing.Point(55, 1)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(182, 18)
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEvacuationFingerRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbFingerPrint)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmEvacuationFingerRegister"
        Me.Text = "Evacuation Fingerprint"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents pbFingerPrint As System.Windows.Forms.PictureBox
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
End Class
