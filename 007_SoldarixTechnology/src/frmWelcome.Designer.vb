<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcome
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelcome))
        Me.panNav = New System.Windows.Forms.Panel
        Me.btnClear = New Resco.Controls.OutlookControls.ImageButton
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.pnHeader = New System.Windows.Forms.Panel
        Me.lblLocation = New System.Windows.Forms.Label
        Me.TabControl1 = New Resco.Controls.CommonControls.TabControl
        Me.tabPage1 = New Resco.Controls.CommonControls.TabPage
        Me.imgSignature = New Resco.Controls.OutlookControls.InkBox
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.lblVisitPurpose = New System.Windows.Forms.Label
        Me.ddlVisitPurpose = New System.Windows.Forms.ComboBox
        Me.lblIntroMsg = New System.Windows.Forms.Label
        Me.panNav.SuspendLayout()
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnHeader.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.White
        Me.panNav.Controls.Add(Me.btnClear)
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.White
        Me.btnClear.BorderColor = System.Drawing.Color.LightGray
        Me.btnClear.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.CaptionOnly
        Me.btnClear.FocusedBorderColor = System.Drawing.Color.DimGray
        Me.btnClear.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.DiagonalLeft)
        Me.btnClear.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.Transparent, System.Drawing.Color.Transparent, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), 50, 50, Resco.Controls.OutlookControls.FillDirection.DiagonalLeft)
        Me.btnClear.Location = New System.Drawing.Point(85, 13)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(74, 22)
        Me.btnClear.TabIndex = 71
        Me.btnClear.Text = "Clear screen"
        Me.btnClear.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnClear.VistaButtonInflate = New System.Drawing.Size(-2, -2)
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
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.Color.Transparent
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
        Me.TabControl1.TabIndex = 6
        Me.TabControl1.TabPages.Add(Me.tabPage1)
        Me.TabControl1.Text = "TabControl1"
        Me.TabControl1.ToolbarSize = New System.Drawing.Size(232, 29)
        '
        'tabPage1
        '
        Me.tabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.tabPage1.Controls.Add(Me.imgSignature)
        Me.tabPage1.Controls.Add(Me.lblFirstName)
        Me.tabPage1.Controls.Add(Me.lblVisitPurpose)
        Me.tabPage1.Controls.Add(Me.ddlVisitPurpose)
        Me.tabPage1.Controls.Add(Me.lblIntroMsg)
        Me.tabPage1.Location = New System.Drawing.Point(0, 0)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Size = New System.Drawing.Size(232, 212)
        Me.tabPage1.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.tabPage1.TabItem.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.tabPage1.TabItem.ImageDefault = CType(resources.GetObject("resource.ImageDefault"), System.Drawing.Bitmap)
        Me.tabPage1.TabItem.ImagePressed = CType(resources.GetObject("resource.ImagePressed"), System.Drawing.Bitmap)
        Me.tabPage1.TabItem.Name = "tab1"
        Me.tabPage1.TabItem.Text = "Sign In"
        '
        'imgSignature
        '
        Me.imgSignature.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgSignature.Location = New System.Drawing.Point(3, 78)
        Me.imgSignature.Name = "imgSignature"
        Me.imgSignature.Size = New System.Drawing.Size(225, 130)
        Me.imgSignature.TabIndex = 43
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
        'lblVisitPurpose
        '
        Me.lblVisitPurpose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lblVisitPurpose.ForeColor = System.Drawing.Color.White
        Me.lblVisitPurpose.Location = New System.Drawing.Point(6, 55)
        Me.lblVisitPurpose.Name = "lblVisitPurpose"
        Me.lblVisitPurpose.Size = New System.Drawing.Size(82, 15)
        Me.lblVisitPurpose.Text = "Visit purpose:"
        '
        'ddlVisitPurpose
        '
        Me.ddlVisitPurpose.BackColor = System.Drawing.Color.White
        Me.ddlVisitPurpose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ddlVisitPurpose.Items.Add("Work")
        Me.ddlVisitPurpose.Items.Add("Meeting")
        Me.ddlVisitPurpose.Location = New System.Drawing.Point(90, 53)
        Me.ddlVisitPurpose.Name = "ddlVisitPurpose"
        Me.ddlVisitPurpose.Size = New System.Drawing.Size(138, 22)
        Me.ddlVisitPurpose.TabIndex = 37
        '
        'lblIntroMsg
        '
        Me.lblIntroMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.lblIntroMsg.ForeColor = System.Drawing.Color.White
        Me.lblIntroMsg.Location = New System.Drawing.Point(6, 32)
        Me.lblIntroMsg.Name = "lblIntroMsg"
        Me.lblIntroMsg.Size = New System.Drawing.Size(223, 15)
        Me.lblIntroMsg.Text = "Sign your signature below:"
        Me.lblIntroMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmWelcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnHeader)
        Me.Controls.Add(Me.panNav)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmWelcome"
        Me.Text = "Welcome"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnHeader.ResumeLayout(False)
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Private WithEvents pnHeader As System.Windows.Forms.Panel
    Friend WithEvents lblLocation As System.Windows.Forms.Label

    Friend WithEvents TabControl1 As Resco.Controls.CommonControls.TabControl
    Friend WithEvents tabPage1 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents lblVisitPurpose As System.Windows.Forms.Label
    Friend WithEvents ddlVisitPurpose As System.Windows.Forms.ComboBox
    Friend WithEvents lblIntroMsg As System.Windows.Forms.Label
    Friend WithEvents btnClear As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents imgSignature As Resco.Controls.OutlookControls.InkBox
End Class
