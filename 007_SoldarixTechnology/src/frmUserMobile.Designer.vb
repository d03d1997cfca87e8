<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserMobile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserMobile))
        Dim Layout1 As Resco.Controls.Keyboard.Layout = New Resco.Controls.Keyboard.Layout
        Me.keyDescriptor1 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor2 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor3 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor4 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor5 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor6 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor7 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor8 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor28 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.keyDescriptor29 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.KeyDescriptor30 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.KeyDescriptor31 = New Resco.Controls.Keyboard.KeyDescriptor
        Me.Normal = New Resco.Controls.AdvancedList.RowTemplate
        Me.TextCell1 = New Resco.Controls.AdvancedList.TextCell
        Me.Selected = New Resco.Controls.AdvancedList.RowTemplate
        Me.TextCell2 = New Resco.Controls.AdvancedList.TextCell
        Me.panNav = New System.Windows.Forms.Panel
        Me.lblStep = New System.Windows.Forms.Label
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.imgSteps = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.tabPage1 = New Resco.Controls.CommonControls.TabPage
        Me.ddlSuppliers = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.tabPage2 = New Resco.Controls.CommonControls.TabPage
        Me.ddlUserType = New System.Windows.Forms.ComboBox
        Me.TabPage4 = New Resco.Controls.CommonControls.TabPage
        Me.CustomKeyboard1 = New Resco.Controls.Keyboard.CustomKeyboard
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMobileNumber = New System.Windows.Forms.TextBox
        Me.tabName = New Resco.Controls.CommonControls.TabControl
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.tabName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabName.SuspendLayout()
        Me.SuspendLayout()
        '
        'keyDescriptor1
        '
        Me.keyDescriptor1.Bounds = New System.Drawing.Rectangle(0, 0, 60, 48)
        Me.keyDescriptor1.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor1.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor1.KeyText = "1"
        Me.keyDescriptor1.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor1.Name = Nothing
        Me.keyDescriptor1.Text = "1"
        Me.keyDescriptor1.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor2
        '
        Me.keyDescriptor2.Bounds = New System.Drawing.Rectangle(60, 0, 60, 48)
        Me.keyDescriptor2.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor2.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor2.KeyText = "2"
        Me.keyDescriptor2.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor2.Name = Nothing
        Me.keyDescriptor2.Text = "2"
        Me.keyDescriptor2.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor3
        '
        Me.keyDescriptor3.Bounds = New System.Drawing.Rectangle(120, 0, 60, 48)
        Me.keyDescriptor3.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor3.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor3.KeyText = "3"
        Me.keyDescriptor3.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor3.Name = Nothing
        Me.keyDescriptor3.Text = "3"
        Me.keyDescriptor3.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor4
        '
        Me.keyDescriptor4.Bounds = New System.Drawing.Rectangle(180, 0, 60, 48)
        Me.keyDescriptor4.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor4.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor4.KeyText = "#"
        Me.keyDescriptor4.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor4.Name = Nothing
        Me.keyDescriptor4.Text = "#"
        Me.keyDescriptor4.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor5
        '
        Me.keyDescriptor5.Bounds = New System.Drawing.Rectangle(0, 48, 60, 48)
        Me.keyDescriptor5.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor5.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor5.KeyText = "4"
        Me.keyDescriptor5.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor5.Name = Nothing
        Me.keyDescriptor5.Text = "4"
        Me.keyDescriptor5.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor6
        '
        Me.keyDescriptor6.Bounds = New System.Drawing.Rectangle(60, 48, 60, 48)
        Me.keyDescriptor6.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor6.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor6.KeyText = "5"
        Me.keyDescriptor6.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor6.Name = Nothing
        Me.keyDescriptor6.Text = "5"
        Me.keyDescriptor6.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor7
        '
        Me.keyDescriptor7.Bounds = New System.Drawing.Rectangle(120, 48, 60, 48)
        Me.keyDescriptor7.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor7.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor7.KeyText = "6"
        Me.keyDescriptor7.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor7.Name = Nothing
        Me.keyDescriptor7.Text = "6"
        Me.keyDescriptor7.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor8
        '
        Me.keyDescriptor8.Bounds = New System.Drawing.Rectangle(180, 48, 60, 48)
        Me.keyDescriptor8.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor8.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor8.KeyText = "0"
        Me.keyDescriptor8.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor8.Name = Nothing
        Me.keyDescriptor8.Text = "0"
        Me.keyDescriptor8.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor28
        '
        Me.keyDescriptor28.Bounds = New System.Drawing.Rectangle(0, 98, 60, 48)
        Me.keyDescriptor28.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor28.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor28.KeyText = "7"
        Me.keyDescriptor28.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor28.Name = Nothing
        Me.keyDescriptor28.Text = "7"
        Me.keyDescriptor28.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'keyDescriptor29
        '
        Me.keyDescriptor29.Bounds = New System.Drawing.Rectangle(60, 98, 60, 48)
        Me.keyDescriptor29.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor29.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.keyDescriptor29.KeyText = "8"
        Me.keyDescriptor29.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.keyDescriptor29.Name = Nothing
        Me.keyDescriptor29.Text = "8"
        Me.keyDescriptor29.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor30
        '
        Me.KeyDescriptor30.Bounds = New System.Drawing.Rectangle(120, 98, 60, 48)
        Me.KeyDescriptor30.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.KeyDescriptor30.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.KeyDescriptor30.KeyText = "9"
        Me.KeyDescriptor30.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor30.Name = Nothing
        Me.KeyDescriptor30.Text = "9"
        Me.KeyDescriptor30.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor31
        '
        Me.KeyDescriptor31.Bounds = New System.Drawing.Rectangle(180, 98, 60, 48)
        Me.KeyDescriptor31.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.KeyDescriptor31.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.VerticalDown)
        Me.KeyDescriptor31.KeyText = "Backspace"
        Me.KeyDescriptor31.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor31.Name = Nothing
        Me.KeyDescriptor31.Text = "Backspace"
        Me.KeyDescriptor31.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'Normal
        '
        Me.Normal.BackColor = System.Drawing.Color.White
        Me.Normal.CellTemplates.Add(Me.TextCell1)
        Me.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Normal.Name = "Normal"
        '
        'TextCell1
        '
        Me.TextCell1.CellSource.ColumnName = "full_name"
        Me.TextCell1.DesignName = "TextCell1"
        Me.TextCell1.Location = New System.Drawing.Point(0, 0)
        Me.TextCell1.Name = "full_name"
        Me.TextCell1.Size = New System.Drawing.Size(-1, 16)
        Me.TextCell1.TextFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        '
        'Selected
        '
        Me.Selected.BackColor = System.Drawing.Color.White
        Me.Selected.CellTemplates.Add(Me.TextCell2)
        Me.Selected.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.Selected.Name = "Selected"
        '
        'TextCell2
        '
        Me.TextCell2.CellSource.ColumnName = "full_name"
        Me.TextCell2.DesignName = "TextCell2"
        Me.TextCell2.Location = New System.Drawing.Point(0, 0)
        Me.TextCell2.Name = "full_name"
        Me.TextCell2.SelectedBackColor = System.Drawing.SystemColors.HighlightText
        Me.TextCell2.SelectedForeColor = System.Drawing.SystemColors.Highlight
        Me.TextCell2.Size = New System.Drawing.Size(-1, 16)
        Me.TextCell2.TextFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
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
        Me.lblStep.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblStep.Location = New System.Drawing.Point(85, 17)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(69, 16)
        Me.lblStep.Text = "Step 3 of 8"
        Me.lblStep.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'tabPage1
        '
        Me.tabPage1.Location = New System.Drawing.Point(0, 0)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Size = New System.Drawing.Size(100, 100)
        Me.tabPage1.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.tabPage1.TabItem.Name = ""
        '
        'ddlSuppliers
        '
        Me.ddlSuppliers.BackColor = System.Drawing.Color.White
        Me.ddlSuppliers.DisplayMember = "supplier_name"
        Me.ddlSuppliers.ForeColor = System.Drawing.Color.Black
        Me.ddlSuppliers.Location = New System.Drawing.Point(11, 132)
        Me.ddlSuppliers.Name = "ddlSuppliers"
        Me.ddlSuppliers.Size = New System.Drawing.Size(208, 22)
        Me.ddlSuppliers.TabIndex = 34
        Me.ddlSuppliers.ValueMember = "supplier_guid"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.DarkGray
        Me.Label3.Location = New System.Drawing.Point(15, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 18)
        Me.Label3.Text = "User Type"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.DarkGray
        Me.Label2.Location = New System.Drawing.Point(12, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 18)
        Me.Label2.Text = "Contractor"
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnUpdate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnUpdate.ForeColor = System.Drawing.Color.Black
        Me.btnUpdate.Location = New System.Drawing.Point(145, 169)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(74, 22)
        Me.btnUpdate.TabIndex = 41
        Me.btnUpdate.Text = "update"
        '
        'tabPage2
        '
        Me.tabPage2.Location = New System.Drawing.Point(0, 0)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Size = New System.Drawing.Size(100, 100)
        Me.tabPage2.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.tabPage2.TabItem.Name = ""
        '
        'ddlUserType
        '
        Me.ddlUserType.BackColor = System.Drawing.Color.White
        Me.ddlUserType.DisplayMember = "user_type_name"
        Me.ddlUserType.ForeColor = System.Drawing.Color.Black
        Me.ddlUserType.Items.Add("Work")
        Me.ddlUserType.Items.Add("Meeting")
        Me.ddlUserType.Location = New System.Drawing.Point(81, 79)
        Me.ddlUserType.Name = "ddlUserType"
        Me.ddlUserType.Size = New System.Drawing.Size(138, 22)
        Me.ddlUserType.TabIndex = 38
        Me.ddlUserType.ValueMember = "user_type_id"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.CustomKeyboard1)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.txtMobileNumber)
        Me.TabPage4.Location = New System.Drawing.Point(0, 0)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(240, 183)
        Me.TabPage4.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.TabPage4.TabItem.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TabPage4.TabItem.ImageDefault = CType(resources.GetObject("resource.ImageDefault"), System.Drawing.Bitmap)
        Me.TabPage4.TabItem.ImagePressed = CType(resources.GetObject("resource.ImagePressed"), System.Drawing.Bitmap)
        Me.TabPage4.TabItem.Name = "tab2"
        Me.TabPage4.TabItem.Text = "Enter Mobile"
        '
        'CustomKeyboard1
        '
        Me.CustomKeyboard1.IsVgaDevice = True
        Layout1.Height = 146
        Layout1.KeyDescriptors.Add(Me.keyDescriptor1)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor2)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor3)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor4)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor5)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor6)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor7)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor8)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor28)
        Layout1.KeyDescriptors.Add(Me.keyDescriptor29)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor30)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor31)
        Layout1.Name = "Layout1"
        Layout1.Skin = CType(resources.GetObject("Layout1.Skin"), System.Drawing.Bitmap)
        Layout1.SkinSelected = CType(resources.GetObject("Layout1.SkinSelected"), System.Drawing.Bitmap)
        Layout1.UseSkin = Resco.Controls.Keyboard.SkinType.Buffer
        Me.CustomKeyboard1.KeyboardLayouts.Add(Layout1)
        Me.CustomKeyboard1.Location = New System.Drawing.Point(0, 37)
        Me.CustomKeyboard1.Name = "CustomKeyboard1"
        Me.CustomKeyboard1.Size = New System.Drawing.Size(240, 146)
        Me.CustomKeyboard1.StretchImage = True
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(6, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 18)
        Me.Label8.Text = "Mobile Number"
        '
        'txtMobileNumber
        '
        Me.txtMobileNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtMobileNumber.Location = New System.Drawing.Point(104, 9)
        Me.txtMobileNumber.Name = "txtMobileNumber"
        Me.txtMobileNumber.Size = New System.Drawing.Size(126, 21)
        Me.txtMobileNumber.TabIndex = 28
        '
        'tabName
        '
        Me.tabName.BackColor = System.Drawing.Color.White
        Me.tabName.BackgroundImage = CType(resources.GetObject("tabName.BackgroundImage"), System.Drawing.Bitmap)
        Me.tabName.BmpArrowNext = CType(resources.GetObject("tabName.BmpArrowNext"), System.Drawing.Bitmap)
        Me.tabName.BmpArrowPrevious = CType(resources.GetObject("tabName.BmpArrowPrevious"), System.Drawing.Bitmap)
        Me.tabName.ForeColor = System.Drawing.Color.White
        Me.tabName.Location = New System.Drawing.Point(0, 55)
        Me.tabName.Name = "tabName"
        Me.tabName.SelectedIndex = 0
        Me.tabName.Size = New System.Drawing.Size(240, 214)
        Me.tabName.TabIndex = 40
        Me.tabName.TabPages.Add(Me.TabPage4)
        Me.tabName.Text = "TabControl1"
        Me.tabName.ToolbarSize = New System.Drawing.Size(240, 31)
        '
        'frmUserMobile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.tabName)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "frmUserMobile"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.tabName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents imgSteps As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents tabPage1 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents ddlSuppliers As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents tabPage2 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents ddlUserType As System.Windows.Forms.ComboBox
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Normal As Resco.Controls.AdvancedList.RowTemplate
    Friend WithEvents TextCell1 As Resco.Controls.AdvancedList.TextCell
    Friend WithEvents Selected As Resco.Controls.AdvancedList.RowTemplate
    Friend WithEvents TextCell2 As Resco.Controls.AdvancedList.TextCell
    Friend WithEvents TabPage4 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMobileNumber As System.Windows.Forms.TextBox
    Friend WithEvents tabName As Resco.Controls.CommonControls.TabControl
    Friend WithEvents CustomKeyboard1 As Resco.Controls.Keyboard.CustomKeyboard
    Friend WithEvents keyDescriptor1 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor2 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor3 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor4 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor5 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor6 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor7 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor8 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor28 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents keyDescriptor29 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor30 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor31 As Resco.Controls.Keyboard.KeyDescriptor
End Class
