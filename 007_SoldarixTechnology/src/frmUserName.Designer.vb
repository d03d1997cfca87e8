<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserName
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserName))
        Dim Layout1 As Resco.Controls.Keyboard.Layout = New Resco.Controls.Keyboard.Layout()
        Me.KeyDescriptor1 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor2 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor3 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor4 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor5 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor6 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor7 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor8 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor9 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor10 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor11 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor12 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor13 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor14 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor15 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor16 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor17 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor18 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor19 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor20 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor21 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor22 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor23 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor24 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor25 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor26 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor27 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor28 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor29 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.KeyDescriptor30 = New Resco.Controls.Keyboard.KeyDescriptor()
        Me.Normal = New Resco.Controls.AdvancedList.RowTemplate()
        Me.TextCell1 = New Resco.Controls.AdvancedList.TextCell()
        Me.Selected = New Resco.Controls.AdvancedList.RowTemplate()
        Me.TextCell2 = New Resco.Controls.AdvancedList.TextCell()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.panNav = New System.Windows.Forms.Panel()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.imgNext = New System.Windows.Forms.PictureBox()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.imgLogo = New System.Windows.Forms.PictureBox()
        Me.imgSteps = New System.Windows.Forms.PictureBox()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.tabPage1 = New Resco.Controls.CommonControls.TabPage()
        Me.ddlSuppliers = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.tabPage2 = New Resco.Controls.CommonControls.TabPage()
        Me.ddlUserType = New System.Windows.Forms.ComboBox()
        Me.tabName = New Resco.Controls.CommonControls.TabControl()
        Me.TabPage3 = New Resco.Controls.CommonControls.TabPage()
        Me.lstUsers = New Resco.Controls.AdvancedList.AdvancedList()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage4 = New Resco.Controls.CommonControls.TabPage()
        Me.customKeyboard1 = New Resco.Controls.Keyboard.CustomKeyboard()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.tabName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabName.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'KeyDescriptor1
        '
        Me.KeyDescriptor1.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor1.BorderWidth = 4
        Me.KeyDescriptor1.Bounds = New System.Drawing.Rectangle(0, 0, 22, 29)
        Me.KeyDescriptor1.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor1.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor1.KeyText = "q"
        Me.KeyDescriptor1.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor1.Name = "KDq"
        Me.KeyDescriptor1.Text = "q"
        Me.KeyDescriptor1.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor2
        '
        Me.KeyDescriptor2.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor2.BorderWidth = 4
        Me.KeyDescriptor2.Bounds = New System.Drawing.Rectangle(22, 0, 24, 29)
        Me.KeyDescriptor2.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor2.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor2.KeyText = "w"
        Me.KeyDescriptor2.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor2.Name = "KDw"
        Me.KeyDescriptor2.Text = "w"
        Me.KeyDescriptor2.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor3
        '
        Me.KeyDescriptor3.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor3.BorderWidth = 4
        Me.KeyDescriptor3.Bounds = New System.Drawing.Rectangle(46, 0, 25, 29)
        Me.KeyDescriptor3.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor3.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor3.KeyText = "e"
        Me.KeyDescriptor3.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor3.Name = "KDe"
        Me.KeyDescriptor3.Text = "e"
        Me.KeyDescriptor3.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor4
        '
        Me.KeyDescriptor4.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor4.BorderWidth = 4
        Me.KeyDescriptor4.Bounds = New System.Drawing.Rectangle(71, 0, 24, 29)
        Me.KeyDescriptor4.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor4.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor4.KeyText = "r"
        Me.KeyDescriptor4.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor4.Name = "KDr"
        Me.KeyDescriptor4.Text = "r"
        Me.KeyDescriptor4.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor5
        '
        Me.KeyDescriptor5.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor5.BorderWidth = 4
        Me.KeyDescriptor5.Bounds = New System.Drawing.Rectangle(95, 0, 24, 29)
        Me.KeyDescriptor5.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor5.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor5.KeyText = "t"
        Me.KeyDescriptor5.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor5.Name = "KDt"
        Me.KeyDescriptor5.Text = "t"
        Me.KeyDescriptor5.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor6
        '
        Me.KeyDescriptor6.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor6.BorderWidth = 4
        Me.KeyDescriptor6.Bounds = New System.Drawing.Rectangle(119, 0, 25, 29)
        Me.KeyDescriptor6.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor6.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor6.KeyText = "y"
        Me.KeyDescriptor6.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor6.Name = "KDy"
        Me.KeyDescriptor6.Text = "y"
        Me.KeyDescriptor6.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor7
        '
        Me.KeyDescriptor7.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor7.BorderWidth = 4
        Me.KeyDescriptor7.Bounds = New System.Drawing.Rectangle(144, 0, 24, 29)
        Me.KeyDescriptor7.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor7.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor7.KeyText = "u"
        Me.KeyDescriptor7.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor7.Name = "KDu"
        Me.KeyDescriptor7.Text = "u"
        Me.KeyDescriptor7.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor8
        '
        Me.KeyDescriptor8.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor8.BorderWidth = 4
        Me.KeyDescriptor8.Bounds = New System.Drawing.Rectangle(168, 0, 24, 29)
        Me.KeyDescriptor8.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor8.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor8.KeyText = "i"
        Me.KeyDescriptor8.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor8.Name = "KDi"
        Me.KeyDescriptor8.Text = "i"
        Me.KeyDescriptor8.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor9
        '
        Me.KeyDescriptor9.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor9.BorderWidth = 4
        Me.KeyDescriptor9.Bounds = New System.Drawing.Rectangle(192, 0, 24, 29)
        Me.KeyDescriptor9.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor9.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor9.KeyText = "o"
        Me.KeyDescriptor9.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor9.Name = "KDo"
        Me.KeyDescriptor9.Text = "o"
        Me.KeyDescriptor9.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor10
        '
        Me.KeyDescriptor10.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor10.BorderWidth = 4
        Me.KeyDescriptor10.Bounds = New System.Drawing.Rectangle(216, 0, 24, 29)
        Me.KeyDescriptor10.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor10.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor10.KeyText = "p"
        Me.KeyDescriptor10.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor10.Name = "KDp"
        Me.KeyDescriptor10.Text = "p"
        Me.KeyDescriptor10.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor11
        '
        Me.KeyDescriptor11.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor11.BorderWidth = 4
        Me.KeyDescriptor11.Bounds = New System.Drawing.Rectangle(0, 29, 22, 29)
        Me.KeyDescriptor11.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor11.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor11.KeyText = "a"
        Me.KeyDescriptor11.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor11.Name = "KDa"
        Me.KeyDescriptor11.Text = "a"
        Me.KeyDescriptor11.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor12
        '
        Me.KeyDescriptor12.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor12.BorderWidth = 4
        Me.KeyDescriptor12.Bounds = New System.Drawing.Rectangle(22, 29, 24, 29)
        Me.KeyDescriptor12.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor12.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor12.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor12.KeyText = "s"
        Me.KeyDescriptor12.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor12.Name = "KDs"
        Me.KeyDescriptor12.Text = "s"
        Me.KeyDescriptor12.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor13
        '
        Me.KeyDescriptor13.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor13.BorderWidth = 4
        Me.KeyDescriptor13.Bounds = New System.Drawing.Rectangle(46, 29, 25, 29)
        Me.KeyDescriptor13.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor13.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor13.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor13.KeyText = "d"
        Me.KeyDescriptor13.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor13.Name = "KDd"
        Me.KeyDescriptor13.Text = "d"
        Me.KeyDescriptor13.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor14
        '
        Me.KeyDescriptor14.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor14.BorderWidth = 4
        Me.KeyDescriptor14.Bounds = New System.Drawing.Rectangle(71, 29, 24, 29)
        Me.KeyDescriptor14.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor14.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor14.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor14.KeyText = "f"
        Me.KeyDescriptor14.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor14.Name = "KDf"
        Me.KeyDescriptor14.Text = "f"
        Me.KeyDescriptor14.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor15
        '
        Me.KeyDescriptor15.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor15.BorderWidth = 4
        Me.KeyDescriptor15.Bounds = New System.Drawing.Rectangle(95, 29, 24, 29)
        Me.KeyDescriptor15.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor15.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor15.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor15.KeyText = "g"
        Me.KeyDescriptor15.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor15.Name = "KDg"
        Me.KeyDescriptor15.Text = "g"
        Me.KeyDescriptor15.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor16
        '
        Me.KeyDescriptor16.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor16.BorderWidth = 4
        Me.KeyDescriptor16.Bounds = New System.Drawing.Rectangle(119, 29, 25, 29)
        Me.KeyDescriptor16.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor16.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor16.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor16.KeyText = "h"
        Me.KeyDescriptor16.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor16.Name = "KDh"
        Me.KeyDescriptor16.Text = "h"
        Me.KeyDescriptor16.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor17
        '
        Me.KeyDescriptor17.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor17.BorderWidth = 4
        Me.KeyDescriptor17.Bounds = New System.Drawing.Rectangle(144, 29, 24, 29)
        Me.KeyDescriptor17.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor17.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor17.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor17.KeyText = "j"
        Me.KeyDescriptor17.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor17.Name = "Kdj"
        Me.KeyDescriptor17.Text = "j"
        Me.KeyDescriptor17.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor18
        '
        Me.KeyDescriptor18.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor18.BorderWidth = 4
        Me.KeyDescriptor18.Bounds = New System.Drawing.Rectangle(168, 29, 24, 29)
        Me.KeyDescriptor18.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor18.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor18.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor18.KeyText = "k"
        Me.KeyDescriptor18.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor18.Name = "KDk"
        Me.KeyDescriptor18.Text = "k"
        Me.KeyDescriptor18.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor19
        '
        Me.KeyDescriptor19.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor19.BorderWidth = 4
        Me.KeyDescriptor19.Bounds = New System.Drawing.Rectangle(192, 29, 24, 29)
        Me.KeyDescriptor19.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor19.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor19.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor19.KeyText = "l"
        Me.KeyDescriptor19.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor19.Name = "KDl"
        Me.KeyDescriptor19.Text = "l"
        Me.KeyDescriptor19.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor20
        '
        Me.KeyDescriptor20.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor20.BorderWidth = 4
        Me.KeyDescriptor20.Bounds = New System.Drawing.Rectangle(22, 58, 24, 29)
        Me.KeyDescriptor20.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor20.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor20.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor20.KeyText = "z"
        Me.KeyDescriptor20.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor20.Name = "KDz"
        Me.KeyDescriptor20.Text = "z"
        Me.KeyDescriptor20.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor21
        '
        Me.KeyDescriptor21.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor21.BorderWidth = 4
        Me.KeyDescriptor21.Bounds = New System.Drawing.Rectangle(46, 58, 25, 29)
        Me.KeyDescriptor21.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor21.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor21.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor21.KeyText = "x"
        Me.KeyDescriptor21.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor21.Name = "KDx"
        Me.KeyDescriptor21.Text = "x"
        Me.KeyDescriptor21.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor22
        '
        Me.KeyDescriptor22.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor22.BorderWidth = 4
        Me.KeyDescriptor22.Bounds = New System.Drawing.Rectangle(71, 58, 24, 29)
        Me.KeyDescriptor22.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor22.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor22.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor22.KeyText = "c"
        Me.KeyDescriptor22.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor22.Name = "KDc"
        Me.KeyDescriptor22.Text = "c"
        Me.KeyDescriptor22.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor23
        '
        Me.KeyDescriptor23.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor23.BorderWidth = 4
        Me.KeyDescriptor23.Bounds = New System.Drawing.Rectangle(95, 58, 24, 29)
        Me.KeyDescriptor23.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor23.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor23.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor23.KeyText = "v"
        Me.KeyDescriptor23.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor23.Name = "KDv"
        Me.KeyDescriptor23.Text = "v"
        Me.KeyDescriptor23.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor24
        '
        Me.KeyDescriptor24.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor24.BorderWidth = 4
        Me.KeyDescriptor24.Bounds = New System.Drawing.Rectangle(119, 58, 25, 29)
        Me.KeyDescriptor24.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor24.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor24.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor24.KeyText = "b"
        Me.KeyDescriptor24.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor24.Name = "KDb"
        Me.KeyDescriptor24.Text = "b"
        Me.KeyDescriptor24.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor25
        '
        Me.KeyDescriptor25.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor25.BorderWidth = 4
        Me.KeyDescriptor25.Bounds = New System.Drawing.Rectangle(144, 58, 24, 29)
        Me.KeyDescriptor25.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor25.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor25.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor25.KeyText = "n"
        Me.KeyDescriptor25.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor25.Name = "KDn"
        Me.KeyDescriptor25.Text = "n"
        Me.KeyDescriptor25.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor26
        '
        Me.KeyDescriptor26.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor26.BorderWidth = 4
        Me.KeyDescriptor26.Bounds = New System.Drawing.Rectangle(168, 58, 24, 29)
        Me.KeyDescriptor26.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor26.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor26.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor26.KeyText = "m"
        Me.KeyDescriptor26.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor26.Name = "KDm"
        Me.KeyDescriptor26.Text = "m"
        Me.KeyDescriptor26.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor27
        '
        Me.KeyDescriptor27.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor27.BorderWidth = 4
        Me.KeyDescriptor27.Bounds = New System.Drawing.Rectangle(192, 58, 48, 29)
        Me.KeyDescriptor27.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor27.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor27.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor27.KeyText = "Backspace"
        Me.KeyDescriptor27.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor27.Name = "KDBackspace"
        Me.KeyDescriptor27.Text = "Backspace"
        Me.KeyDescriptor27.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor28
        '
        Me.KeyDescriptor28.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor28.BorderWidth = 4
        Me.KeyDescriptor28.Bounds = New System.Drawing.Rectangle(0, 87, 46, 23)
        Me.KeyDescriptor28.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor28.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor28.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor28.KeyText = "Shift"
        Me.KeyDescriptor28.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor28.Name = "KDShift"
        Me.KeyDescriptor28.Text = "Shift"
        Me.KeyDescriptor28.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor29
        '
        Me.KeyDescriptor29.BorderColor = System.Drawing.Color.Blue
        Me.KeyDescriptor29.BorderWidth = 4
        Me.KeyDescriptor29.Bounds = New System.Drawing.Rectangle(71, 87, 97, 23)
        Me.KeyDescriptor29.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor29.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor29.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor29.Keys = System.Windows.Forms.Keys.Space
        Me.KeyDescriptor29.KeyText = "Space"
        Me.KeyDescriptor29.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.Keys
        Me.KeyDescriptor29.Name = "KDSpace"
        Me.KeyDescriptor29.Text = "Space"
        Me.KeyDescriptor29.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
        '
        'KeyDescriptor30
        '
        Me.KeyDescriptor30.BorderColor = System.Drawing.Color.Red
        Me.KeyDescriptor30.BorderWidth = 4
        Me.KeyDescriptor30.Bounds = New System.Drawing.Rectangle(192, 87, 48, 23)
        Me.KeyDescriptor30.DisabledGradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor30.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.KeyDescriptor30.GradientBackColor = New Resco.Controls.Keyboard.GradientColor(System.Drawing.Color.LightGray, System.Drawing.Color.DarkGray, Resco.Controls.Keyboard.FillDirection.ToRight)
        Me.KeyDescriptor30.KeyText = "Enter"
        Me.KeyDescriptor30.KeyValueSource = Resco.Controls.Keyboard.KeyDescriptor.KeyDataSource.KeyText
        Me.KeyDescriptor30.Name = "KDEnter"
        Me.KeyDescriptor30.Text = "Enter"
        Me.KeyDescriptor30.TextAlignment = Resco.Controls.Keyboard.Alignment.MiddleCenter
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
        'txtFirstName
        '
        Me.txtFirstName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtFirstName.Location = New System.Drawing.Point(80, 10)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(136, 21)
        Me.txtFirstName.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(6, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 18)
        Me.Label8.Text = "First Name"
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
        Me.tabName.TabPages.Add(Me.TabPage3)
        Me.tabName.TabPages.Add(Me.TabPage4)
        Me.tabName.Text = "TabControl1"
        Me.tabName.ToolbarSize = New System.Drawing.Size(240, 31)
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.lstUsers)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Location = New System.Drawing.Point(0, 0)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(240, 183)
        Me.TabPage3.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.TabPage3.TabItem.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TabPage3.TabItem.ImageDefault = CType(resources.GetObject("resource.ImageDefault"), System.Drawing.Bitmap)
        Me.TabPage3.TabItem.ImagePressed = CType(resources.GetObject("resource.ImagePressed"), System.Drawing.Bitmap)
        Me.TabPage3.TabItem.Name = "tab1"
        Me.TabPage3.TabItem.Text = "Find Name"
        '
        'lstUsers
        '
        Me.lstUsers.BackColor = System.Drawing.Color.White
        Me.lstUsers.DataRows.Clear()
        Me.lstUsers.KeyNavigation = True
        Me.lstUsers.Location = New System.Drawing.Point(9, 27)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.SelectedTemplateIndex = 1
        Me.lstUsers.Size = New System.Drawing.Size(221, 148)
        Me.lstUsers.TabIndex = 35
        Me.lstUsers.Templates.Add(Me.Normal)
        Me.lstUsers.Templates.Add(Me.Selected)
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(23, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(195, 24)
        Me.Label1.Text = "Select your name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.customKeyboard1)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.txtLastName)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.txtFirstName)
        Me.TabPage4.Location = New System.Drawing.Point(0, 0)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(240, 183)
        Me.TabPage4.TabItem.CustomSize = New System.Drawing.Size(0, 0)
        Me.TabPage4.TabItem.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TabPage4.TabItem.ImageDefault = CType(resources.GetObject("resource.ImageDefault1"), System.Drawing.Bitmap)
        Me.TabPage4.TabItem.ImagePressed = CType(resources.GetObject("resource.ImagePressed1"), System.Drawing.Bitmap)
        Me.TabPage4.TabItem.Name = "tab2"
        Me.TabPage4.TabItem.Text = "Enter Name"
        '
        'customKeyboard1
        '
        Me.customKeyboard1.IsVgaDevice = True
        Layout1.Height = 110
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor1)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor2)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor3)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor4)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor5)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor6)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor7)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor8)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor9)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor10)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor11)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor12)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor13)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor14)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor15)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor16)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor17)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor18)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor19)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor20)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor21)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor22)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor23)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor24)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor25)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor26)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor27)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor28)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor29)
        Layout1.KeyDescriptors.Add(Me.KeyDescriptor30)
        Layout1.Name = "LayoutText"
        Layout1.Skin = CType(resources.GetObject("Layout1.Skin"), System.Drawing.Bitmap)
        Layout1.SkinSelected = CType(resources.GetObject("Layout1.SkinSelected"), System.Drawing.Bitmap)
        Layout1.UseSkin = Resco.Controls.Keyboard.SkinType.All
        Me.customKeyboard1.KeyboardLayouts.Add(Layout1)
        Me.customKeyboard1.Location = New System.Drawing.Point(0, 67)
        Me.customKeyboard1.Name = "customKeyboard1"
        Me.customKeyboard1.Size = New System.Drawing.Size(240, 110)
        Me.customKeyboard1.StretchImage = True
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(6, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 18)
        Me.Label6.Text = "Last Name"
        '
        'txtLastName
        '
        Me.txtLastName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLastName.Location = New System.Drawing.Point(80, 39)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(136, 21)
        Me.txtLastName.TabIndex = 37
        '
        'frmUserName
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
        Me.Name = "frmUserName"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.tabName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabName.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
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
    Friend WithEvents tabName As Resco.Controls.CommonControls.TabControl
    Friend WithEvents TabPage3 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents TabPage4 As Resco.Controls.CommonControls.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents customKeyboard1 As Resco.Controls.Keyboard.CustomKeyboard
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lstUsers As Resco.Controls.AdvancedList.AdvancedList
    Friend WithEvents Normal As Resco.Controls.AdvancedList.RowTemplate
    Friend WithEvents TextCell1 As Resco.Controls.AdvancedList.TextCell
    Friend WithEvents Selected As Resco.Controls.AdvancedList.RowTemplate
    Friend WithEvents TextCell2 As Resco.Controls.AdvancedList.TextCell
    Friend WithEvents KeyDescriptor1 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor2 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor3 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor4 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor5 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor6 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor7 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor8 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor9 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor10 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor11 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor12 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor13 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor14 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor15 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor16 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor17 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor18 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor19 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor20 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor21 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor22 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor23 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor24 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor25 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor26 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor27 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor28 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor29 As Resco.Controls.Keyboard.KeyDescriptor
    Friend WithEvents KeyDescriptor30 As Resco.Controls.Keyboard.KeyDescriptor
End Class
