<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBREEAMToday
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBREEAMToday))
        Me.tabPage1 = New Resco.Controls.CommonControls.TabPage
        Me.ctrlBreaam = New Soldarix.Technology.ctlBREAAM
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.lblIntroMsg = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.TabControl1 = New Resco.Controls.CommonControls.TabControl
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.pnHeader = New System.Windows.Forms.Panel
        Me.tabPage1.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.panNav.SuspendLayout()
        Me.pnHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabPage1
        '
        Me.tabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.tabPage1.Controls.Add(Me.ctrlBreaam)
        Me.tabPage1.Controls.Add(Me.lblFirstName)
        Me.tabPage1.Controls.Add(Me.lblIntroMsg)
        Me.tabPage1.Location = New System.Drawing.Point(0, 0)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Size = New System.Drawing.Size(232, 212)
        Me.tabPage1.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.tabPage1.TabItem.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.tabPage1.TabItem.ImageDefault = CType(resources.GetObject("resource.ImageDefault"), System.Drawing.Bitmap)
        Me.tabPage1.TabItem.ImagePressed = CType(resources.GetObject("resource.ImagePressed"), System.Drawing.Bitmap)
        Me.tabPage1.TabItem.Name = "tab1"
        Me.tabPage1.TabItem.Text = "Carbon"
        '
        'ctrlBreaam
        '
        Me.ctrlBreaam.BackColor = System.Drawing.Color.Transparent
        Me.ctrlBreaam.Location = New System.Drawing.Point(3, 51)
        Me.ctrlBreaam.Name = "ctrlBreaam"
        Me.ctrlBreaam.Size = New System.Drawing.Size(226, 158)
        Me.ctrlBreaam.TabIndex = 39
        '
        'lblFirstName
        '
        Me.lblFirstName.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lblFirstName.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblFirstName.ForeColor = System.Drawing.Color.White
        Me.lblFirstName.Location = New System.Drawing.Point(3, 8)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(226, 24)
        Me.lblFirstName.Text = "Welcome"
        Me.lblFirstName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblIntroMsg
        '
        Me.lblIntroMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lblIntroMsg.ForeColor = System.Drawing.Color.White
        Me.lblIntroMsg.Location = New System.Drawing.Point(6, 32)
        Me.lblIntroMsg.Name = "lblIntroMsg"
        Me.lblIntroMsg.Size = New System.Drawing.Size(223, 15)
        Me.lblIntroMsg.Text = "Please enter your journey details:"
        Me.lblIntroMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblLocation
        '
        Me.lblLocation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblLocation.Location = New System.Drawing.Point(49, 2)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(187, 18)
        Me.lblLocation.Text = "Location X"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.White
        Me.TabControl1.BackgroundImage = CType(resources.GetObject("TabControl1.BackgroundImage"), System.Drawing.Bitmap)
        Me.TabControl1.BmpArrowNext = CType(resources.GetObject("TabControl1.BmpArrowNext"), System.Drawing.Bitmap)
        Me.TabControl1.BmpArrowPrevious = CType(resources.GetObject("TabControl1.BmpArrowPrevious"), System.Drawing.Bitmap)
        Me.TabControl1.ForeColor = System.Drawing.Color.White
        Me.TabControl1.Location = New System.Drawing.Point(4, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 241)
        Me.TabControl1.TabIndex = 9
        Me.TabControl1.TabPages.Add(Me.tabPage1)
        Me.TabControl1.Text = "TabControl1"
        Me.TabControl1.ToolbarSize = New System.Drawing.Size(232, 29)
        '
        'lblDateTime
        '
        Me.lblDateTime.BackColor = System.Drawing.Color.White
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(2, 2)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 18)
        Me.lblDateTime.Text = "09:45"
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.White
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'imgNext
        '
        Me.imgNext.BackColor = System.Drawing.Color.White
        Me.imgNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.imgNext.Location = New System.Drawing.Point(167, 0)
        Me.imgNext.Name = "imgNext"
        Me.imgNext.Size = New System.Drawing.Size(73, 49)
        Me.imgNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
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
        'pnHeader
        '
        Me.pnHeader.BackColor = System.Drawing.Color.White
        Me.pnHeader.Controls.Add(Me.lblLocation)
        Me.pnHeader.Controls.Add(Me.lblDateTime)
        Me.pnHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnHeader.Name = "pnHeader"
        Me.pnHeader.Size = New System.Drawing.Size(240, 23)
        '
        'frmBREEAMToday
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.pnHeader)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmBREEAMToday"
        Me.Text = "BREEAM Today"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabPage1.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.panNav.ResumeLayout(False)
        Me.pnHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabPage1 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents lblIntroMsg As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As Resco.Controls.CommonControls.TabControl
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Private WithEvents pnHeader As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Public WithEvents ctrlBreaam As Soldarix.Technology.ctlBREAAM
End Class
