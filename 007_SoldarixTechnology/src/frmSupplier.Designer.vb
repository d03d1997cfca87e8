<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupplier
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupplier))
        Dim Layout1 As Resco.Controls.Keyboard.Layout = New Resco.Controls.Keyboard.Layout
        Dim keyDescriptor1 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor20 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor3 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor21 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor22 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor23 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor24 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor25 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor26 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor27 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor4 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor5 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor6 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor7 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor8 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor9 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor10 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor11 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor12 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor13 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor14 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor15 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor16 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor17 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor18 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor19 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor2 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor32 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor31 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Dim keyDescriptor28 As Resco.Controls.Keyboard.KeyDescriptor = New Resco.Controls.Keyboard.KeyDescriptor
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtSupplierName = New System.Windows.Forms.TextBox
        Me.lblSupplierText = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.lblStep = New System.Windows.Forms.Label
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.imgSteps = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.customKeyboard1 = New Resco.Controls.Keyboard.CustomKeyboard
        Me.ddlSuppliers = New OpenNETCF.Windows.Forms.ComboBox2(Me.components)
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.White
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(8, 62)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(231, 28)
        Me.lblMessage.Text = "Who do you work for?"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSupplierName
        '
        Me.txtSupplierName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSupplierName.Location = New System.Drawing.Point(62, 123)
        Me.txtSupplierName.Name = "txtSupplierName"
        Me.txtSupplierName.Size = New System.Drawing.Size(162, 21)
        Me.txtSupplierName.TabIndex = 11
        Me.txtSupplierName.Visible = False
        '
        'lblSupplierText
        '
        Me.lblSupplierText.BackColor = System.Drawing.Color.White
        Me.lblSupplierText.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSupplierText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSupplierText.Location = New System.Drawing.Point(8, 125)
        Me.lblSupplierText.Name = "lblSupplierText"
        Me.lblSupplierText.Size = New System.Drawing.Size(51, 20)
        Me.lblSupplierText.Text = "Name"
        Me.lblSupplierText.Visible = False
        '
        'panNav
        '
        Me.panNav.BackColor = System.Drawing.Color.Transparent
        Me.panNav.Controls.Add(Me.lblStep)
        Me.panNav.Controls.Add(Me.imgNext)
        Me.panNav.Controls.Add(Me.imgBack)
        Me.panNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panNav.Location = New System.Drawing.Point(0, 271)
        Me.panNav.Name = "panNav"
        Me.panNav.Size = New System.Drawing.Size(240, 49)
        '
        'lblStep
        '
        Me.lblStep.BackColor = System.Drawing.Color.White
        Me.lblStep.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblStep.Location = New System.Drawing.Point(85, 17)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(69, 16)
        Me.lblStep.Text = "Step 2 of 8"
        Me.lblStep.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.lblDateTime.BackColor = System.Drawing.Color.White
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(3, 4)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 14)
        Me.lblDateTime.Text = "09:45"
        '
        'customKeyboard1
        '
        Me.customKeyboard1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.customKeyboard1.IsVgaDevice = True
        Layout1.Height = 110
        keyDescriptor1.BorderColor = System.Drawing.Color.Red
        keyDescriptor1.BorderWidth = 4.0!
        keyDescriptor1.Bounds = New System.Drawing.Rectangle(0, 0, 22, 29)
        keyDescriptor1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor1.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor1.KeyText = "q"
        keyDescriptor1.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor1.Name = "KDq"
        keyDescriptor1.Text = "q"
        keyDescriptor1.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor20.BorderColor = System.Drawing.Color.Blue
        keyDescriptor20.BorderWidth = 4.0!
        keyDescriptor20.Bounds = New System.Drawing.Rectangle(22, 0, 24, 29)
        keyDescriptor20.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor20.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor20.KeyText = "w"
        keyDescriptor20.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor20.Name = "KDw"
        keyDescriptor20.Text = "w"
        keyDescriptor20.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor3.BorderColor = System.Drawing.Color.Red
        keyDescriptor3.BorderWidth = 4.0!
        keyDescriptor3.Bounds = New System.Drawing.Rectangle(46, 0, 25, 29)
        keyDescriptor3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor3.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor3.KeyText = "e"
        keyDescriptor3.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor3.Name = "KDe"
        keyDescriptor3.Text = "e"
        keyDescriptor3.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor21.BorderColor = System.Drawing.Color.Blue
        keyDescriptor21.BorderWidth = 4.0!
        keyDescriptor21.Bounds = New System.Drawing.Rectangle(71, 0, 24, 29)
        keyDescriptor21.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor21.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor21.KeyText = "r"
        keyDescriptor21.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor21.Name = "KDr"
        keyDescriptor21.Text = "r"
        keyDescriptor21.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor22.BorderColor = System.Drawing.Color.Red
        keyDescriptor22.BorderWidth = 4.0!
        keyDescriptor22.Bounds = New System.Drawing.Rectangle(95, 0, 24, 29)
        keyDescriptor22.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor22.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor22.KeyText = "t"
        keyDescriptor22.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor22.Name = "KDt"
        keyDescriptor22.Text = "t"
        keyDescriptor22.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor23.BorderColor = System.Drawing.Color.Blue
        keyDescriptor23.BorderWidth = 4.0!
        keyDescriptor23.Bounds = New System.Drawing.Rectangle(119, 0, 25, 29)
        keyDescriptor23.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor23.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor23.KeyText = "y"
        keyDescriptor23.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor23.Name = "KDy"
        keyDescriptor23.Text = "y"
        keyDescriptor23.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor24.BorderColor = System.Drawing.Color.Red
        keyDescriptor24.BorderWidth = 4.0!
        keyDescriptor24.Bounds = New System.Drawing.Rectangle(144, 0, 24, 29)
        keyDescriptor24.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor24.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor24.KeyText = "u"
        keyDescriptor24.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor24.Name = "KDu"
        keyDescriptor24.Text = "u"
        keyDescriptor24.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor25.BorderColor = System.Drawing.Color.Blue
        keyDescriptor25.BorderWidth = 4.0!
        keyDescriptor25.Bounds = New System.Drawing.Rectangle(168, 0, 24, 29)
        keyDescriptor25.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor25.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor25.KeyText = "i"
        keyDescriptor25.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor25.Name = "KDi"
        keyDescriptor25.Text = "i"
        keyDescriptor25.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor26.BorderColor = System.Drawing.Color.Red
        keyDescriptor26.BorderWidth = 4.0!
        keyDescriptor26.Bounds = New System.Drawing.Rectangle(192, 0, 24, 29)
        keyDescriptor26.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor26.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor26.KeyText = "o"
        keyDescriptor26.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor26.Name = "KDo"
        keyDescriptor26.Text = "o"
        keyDescriptor26.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor27.BorderColor = System.Drawing.Color.Blue
        keyDescriptor27.BorderWidth = 4.0!
        keyDescriptor27.Bounds = New System.Drawing.Rectangle(216, 0, 24, 29)
        keyDescriptor27.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor27.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor27.KeyText = "p"
        keyDescriptor27.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor27.Name = "KDp"
        keyDescriptor27.Text = "p"
        keyDescriptor27.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor4.BorderColor = System.Drawing.Color.Blue
        keyDescriptor4.BorderWidth = 4.0!
        keyDescriptor4.Bounds = New System.Drawing.Rectangle(0, 29, 22, 29)
        keyDescriptor4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor4.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor4.KeyText = "a"
        keyDescriptor4.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor4.Name = "KDa"
        keyDescriptor4.Text = "a"
        keyDescriptor4.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor5.BorderColor = System.Drawing.Color.Red
        keyDescriptor5.BorderWidth = 4.0!
        keyDescriptor5.Bounds = New System.Drawing.Rectangle(22, 29, 24, 29)
        keyDescriptor5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor5.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor5.KeyText = "s"
        keyDescriptor5.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor5.Name = "KDs"
        keyDescriptor5.Text = "s"
        keyDescriptor5.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor6.BorderColor = System.Drawing.Color.Blue
        keyDescriptor6.BorderWidth = 4.0!
        keyDescriptor6.Bounds = New System.Drawing.Rectangle(46, 29, 25, 29)
        keyDescriptor6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor6.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor6.KeyText = "d"
        keyDescriptor6.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor6.Name = "KDd"
        keyDescriptor6.Text = "d"
        keyDescriptor6.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor7.BorderColor = System.Drawing.Color.Red
        keyDescriptor7.BorderWidth = 4.0!
        keyDescriptor7.Bounds = New System.Drawing.Rectangle(71, 29, 24, 29)
        keyDescriptor7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor7.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor7.KeyText = "f"
        keyDescriptor7.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor7.Name = "KDf"
        keyDescriptor7.Text = "f"
        keyDescriptor7.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor8.BorderColor = System.Drawing.Color.Blue
        keyDescriptor8.BorderWidth = 4.0!
        keyDescriptor8.Bounds = New System.Drawing.Rectangle(95, 29, 24, 29)
        keyDescriptor8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor8.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor8.KeyText = "g"
        keyDescriptor8.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor8.Name = "KDg"
        keyDescriptor8.Text = "g"
        keyDescriptor8.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor9.BorderColor = System.Drawing.Color.Red
        keyDescriptor9.BorderWidth = 4.0!
        keyDescriptor9.Bounds = New System.Drawing.Rectangle(119, 29, 25, 29)
        keyDescriptor9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor9.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor9.KeyText = "h"
        keyDescriptor9.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor9.Name = "KDh"
        keyDescriptor9.Text = "h"
        keyDescriptor9.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor10.BorderColor = System.Drawing.Color.Blue
        keyDescriptor10.BorderWidth = 4.0!
        keyDescriptor10.Bounds = New System.Drawing.Rectangle(144, 29, 24, 29)
        keyDescriptor10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor10.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor10.KeyText = "j"
        keyDescriptor10.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor10.Name = "Kdj"
        keyDescriptor10.Text = "j"
        keyDescriptor10.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor11.BorderColor = System.Drawing.Color.Red
        keyDescriptor11.BorderWidth = 4.0!
        keyDescriptor11.Bounds = New System.Drawing.Rectangle(168, 29, 24, 29)
        keyDescriptor11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor11.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor11.KeyText = "k"
        keyDescriptor11.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor11.Name = "KDk"
        keyDescriptor11.Text = "k"
        keyDescriptor11.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor12.BorderColor = System.Drawing.Color.Blue
        keyDescriptor12.BorderWidth = 4.0!
        keyDescriptor12.Bounds = New System.Drawing.Rectangle(192, 29, 24, 29)
        keyDescriptor12.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor12.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor12.KeyText = "l"
        keyDescriptor12.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor12.Name = "KDl"
        keyDescriptor12.Text = "l"
        keyDescriptor12.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor13.BorderColor = System.Drawing.Color.Blue
        keyDescriptor13.BorderWidth = 4.0!
        keyDescriptor13.Bounds = New System.Drawing.Rectangle(22, 58, 24, 29)
        keyDescriptor13.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor13.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor13.KeyText = "z"
        keyDescriptor13.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor13.Name = "KDz"
        keyDescriptor13.Text = "z"
        keyDescriptor13.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor14.BorderColor = System.Drawing.Color.Red
        keyDescriptor14.BorderWidth = 4.0!
        keyDescriptor14.Bounds = New System.Drawing.Rectangle(46, 58, 25, 29)
        keyDescriptor14.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor14.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor14.KeyText = "x"
        keyDescriptor14.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor14.Name = "KDx"
        keyDescriptor14.Text = "x"
        keyDescriptor14.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor15.BorderColor = System.Drawing.Color.Blue
        keyDescriptor15.BorderWidth = 4.0!
        keyDescriptor15.Bounds = New System.Drawing.Rectangle(71, 58, 24, 29)
        keyDescriptor15.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor15.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor15.KeyText = "c"
        keyDescriptor15.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor15.Name = "KDc"
        keyDescriptor15.Text = "c"
        keyDescriptor15.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor16.BorderColor = System.Drawing.Color.Red
        keyDescriptor16.BorderWidth = 4.0!
        keyDescriptor16.Bounds = New System.Drawing.Rectangle(95, 58, 24, 29)
        keyDescriptor16.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor16.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor16.KeyText = "v"
        keyDescriptor16.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor16.Name = "KDv"
        keyDescriptor16.Text = "v"
        keyDescriptor16.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor17.BorderColor = System.Drawing.Color.Blue
        keyDescriptor17.BorderWidth = 4.0!
        keyDescriptor17.Bounds = New System.Drawing.Rectangle(119, 58, 25, 29)
        keyDescriptor17.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor17.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor17.KeyText = "b"
        keyDescriptor17.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor17.Name = "KDb"
        keyDescriptor17.Text = "b"
        keyDescriptor17.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor18.BorderColor = System.Drawing.Color.Red
        keyDescriptor18.BorderWidth = 4.0!
        keyDescriptor18.Bounds = New System.Drawing.Rectangle(144, 58, 24, 29)
        keyDescriptor18.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor18.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor18.KeyText = "n"
        keyDescriptor18.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor18.Name = "KDn"
        keyDescriptor18.Text = "n"
        keyDescriptor18.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor19.BorderColor = System.Drawing.Color.Blue
        keyDescriptor19.BorderWidth = 4.0!
        keyDescriptor19.Bounds = New System.Drawing.Rectangle(168, 58, 24, 29)
        keyDescriptor19.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor19.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor19.KeyText = "m"
        keyDescriptor19.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor19.Name = "KDm"
        keyDescriptor19.Text = "m"
        keyDescriptor19.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor2.BorderColor = System.Drawing.Color.Red
        keyDescriptor2.BorderWidth = 4.0!
        keyDescriptor2.Bounds = New System.Drawing.Rectangle(192, 58, 48, 29)
        keyDescriptor2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor2.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor2.KeyText = "Backspace"
        keyDescriptor2.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor2.Name = "KDBackspace"
        keyDescriptor2.Text = "Backspace"
        keyDescriptor2.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor32.BorderColor = System.Drawing.Color.Red
        keyDescriptor32.BorderWidth = 4.0!
        keyDescriptor32.Bounds = New System.Drawing.Rectangle(0, 87, 46, 23)
        keyDescriptor32.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor32.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor32.KeyText = "Shift"
        keyDescriptor32.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor32.Name = "KDShift"
        keyDescriptor32.Text = "Shift"
        keyDescriptor32.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor31.BorderColor = System.Drawing.Color.Blue
        keyDescriptor31.BorderWidth = 4.0!
        keyDescriptor31.Bounds = New System.Drawing.Rectangle(71, 87, 97, 23)
        keyDescriptor31.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor31.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor31.Keys = System.Windows.Forms.Keys.Space
        keyDescriptor31.KeyText = "Space"
        keyDescriptor31.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.Keycodes
        keyDescriptor31.Name = "KDSpace"
        keyDescriptor31.Text = "Space"
        keyDescriptor31.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        keyDescriptor28.BorderColor = System.Drawing.Color.Red
        keyDescriptor28.BorderWidth = 4.0!
        keyDescriptor28.Bounds = New System.Drawing.Rectangle(192, 87, 48, 23)
        keyDescriptor28.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        keyDescriptor28.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.Vertical)
        keyDescriptor28.KeyText = "Enter"
        keyDescriptor28.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        keyDescriptor28.Name = "KDEnter"
        keyDescriptor28.Text = "Enter"
        keyDescriptor28.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        Layout1.KeyDescriptors.Add(keyDescriptor1)
        Layout1.KeyDescriptors.Add(keyDescriptor20)
        Layout1.KeyDescriptors.Add(keyDescriptor3)
        Layout1.KeyDescriptors.Add(keyDescriptor21)
        Layout1.KeyDescriptors.Add(keyDescriptor22)
        Layout1.KeyDescriptors.Add(keyDescriptor23)
        Layout1.KeyDescriptors.Add(keyDescriptor24)
        Layout1.KeyDescriptors.Add(keyDescriptor25)
        Layout1.KeyDescriptors.Add(keyDescriptor26)
        Layout1.KeyDescriptors.Add(keyDescriptor27)
        Layout1.KeyDescriptors.Add(keyDescriptor4)
        Layout1.KeyDescriptors.Add(keyDescriptor5)
        Layout1.KeyDescriptors.Add(keyDescriptor6)
        Layout1.KeyDescriptors.Add(keyDescriptor7)
        Layout1.KeyDescriptors.Add(keyDescriptor8)
        Layout1.KeyDescriptors.Add(keyDescriptor9)
        Layout1.KeyDescriptors.Add(keyDescriptor10)
        Layout1.KeyDescriptors.Add(keyDescriptor11)
        Layout1.KeyDescriptors.Add(keyDescriptor12)
        Layout1.KeyDescriptors.Add(keyDescriptor13)
        Layout1.KeyDescriptors.Add(keyDescriptor14)
        Layout1.KeyDescriptors.Add(keyDescriptor15)
        Layout1.KeyDescriptors.Add(keyDescriptor16)
        Layout1.KeyDescriptors.Add(keyDescriptor17)
        Layout1.KeyDescriptors.Add(keyDescriptor18)
        Layout1.KeyDescriptors.Add(keyDescriptor19)
        Layout1.KeyDescriptors.Add(keyDescriptor2)
        Layout1.KeyDescriptors.Add(keyDescriptor32)
        Layout1.KeyDescriptors.Add(keyDescriptor31)
        Layout1.KeyDescriptors.Add(keyDescriptor28)
        Layout1.Name = "LayoutText"
        Layout1.Skin = CType(resources.GetObject("Layout1.Skin"), System.Drawing.Bitmap)
        Layout1.SkinSelected = CType(resources.GetObject("Layout1.SkinSelected"), System.Drawing.Bitmap)
        Layout1.UseSkin = Resco.Controls.Keyboard.SkinType.Simple
        Me.customKeyboard1.KeyboardLayouts.Add(Layout1)
        Me.customKeyboard1.Location = New System.Drawing.Point(0, 158)
        Me.customKeyboard1.Name = "customKeyboard1"
        Me.customKeyboard1.Size = New System.Drawing.Size(240, 110)
        Me.customKeyboard1.StretchImage = True
        Me.customKeyboard1.TabIndex = 31
        Me.customKeyboard1.TabStop = False
        '
        'ddlSuppliers
        '
        Me.ddlSuppliers.BackColor = System.Drawing.SystemColors.Window
        Me.ddlSuppliers.DisplayMember = "supplier_name"
        Me.ddlSuppliers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.ddlSuppliers.Location = New System.Drawing.Point(20, 91)
        Me.ddlSuppliers.Name = "ddlSuppliers"
        Me.ddlSuppliers.Size = New System.Drawing.Size(204, 22)
        Me.ddlSuppliers.TabIndex = 51
        Me.ddlSuppliers.ValueMember = "supplier_guid"
        '
        'frmSupplier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.ddlSuppliers)
        Me.Controls.Add(Me.customKeyboard1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.lblSupplierText)
        Me.Controls.Add(Me.txtSupplierName)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmSupplier"
        Me.Text = "Supplier Name"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtSupplierName As System.Windows.Forms.TextBox
    Friend WithEvents lblSupplierText As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents imgSteps As System.Windows.Forms.PictureBox
    Private WithEvents customKeyboard1 As Resco.Controls.Keyboard.CustomKeyboard
    Friend WithEvents ddlSuppliers As OpenNETCF.Windows.Forms.ComboBox2
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox

End Class
