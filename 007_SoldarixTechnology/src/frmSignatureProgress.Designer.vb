<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSignatureProgress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSignatureProgress))
        Me.lblMsg = New System.Windows.Forms.Label
        Me.imgScan = New System.Windows.Forms.PictureBox
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.pBar = New OpenNETCF.Windows.Forms.ProgressBar2
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(53, 77)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(140, 37)
        Me.lblMsg.Text = "Registering user please wait..."
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'imgScan
        '
        Me.imgScan.BackColor = System.Drawing.Color.White
        Me.imgScan.Image = CType(resources.GetObject("imgScan.Image"), System.Drawing.Image)
        Me.imgScan.Location = New System.Drawing.Point(68, 166)
        Me.imgScan.Name = "imgScan"
        Me.imgScan.Size = New System.Drawing.Size(103, 132)
        Me.imgScan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgLogo
        '
        Me.imgLogo.Location = New System.Drawing.Point(28, 23)
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Size = New System.Drawing.Size(183, 42)
        Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'pBar
        '
        Me.pBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.pBar.BarColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pBar.BarGradientColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.pBar.BorderPadding = New System.Drawing.Point(0, 0)
        Me.pBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pBar.DrawStyle = OpenNETCF.Windows.Forms.DrawStyle.LeftToRight
        Me.pBar.ForeColor = System.Drawing.Color.White
        Me.pBar.Location = New System.Drawing.Point(19, 117)
        Me.pBar.Maximum = 100
        Me.pBar.Name = "pBar"
        Me.pBar.ShowPercentValueText = True
        Me.pBar.Size = New System.Drawing.Size(199, 21)
        Me.pBar.TabIndex = 9
        Me.pBar.Value = 1
        '
        'frmSignatureProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.imgLogo)
        Me.Controls.Add(Me.imgScan)
        Me.Controls.Add(Me.lblMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmSignatureProgress"
        Me.Text = "Register Fingerprint Progress"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgScan As System.Windows.Forms.PictureBox
    Private WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pBar As OpenNETCF.Windows.Forms.ProgressBar2
End Class
