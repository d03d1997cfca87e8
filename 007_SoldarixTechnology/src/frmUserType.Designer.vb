<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserType))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.panNav = New System.Windows.Forms.Panel
        Me.lblStep = New System.Windows.Forms.Label
        Me.imgNext = New System.Windows.Forms.PictureBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.imgLogo = New System.Windows.Forms.PictureBox
        Me.imgSteps = New System.Windows.Forms.PictureBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnSubContractor = New Resco.Controls.OutlookControls.ImageButton
        Me.btnEmployee = New Resco.Controls.OutlookControls.ImageButton
        Me.btnVisitor = New Resco.Controls.OutlookControls.ImageButton
        Me.btnCollections = New Resco.Controls.OutlookControls.ImageButton
        Me.panNav.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.btnSubContractor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnVisitor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCollections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(3, 58)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(234, 34)
        Me.lblMessage.Text = "Identify who you are?"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        Me.lblStep.BackColor = System.Drawing.Color.Transparent
        Me.lblStep.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblStep.Location = New System.Drawing.Point(85, 17)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(69, 16)
        Me.lblStep.Text = "Step 1 of 8"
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
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDateTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblDateTime.Location = New System.Drawing.Point(3, 4)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(100, 14)
        Me.lblDateTime.Text = "09:45"
        '
        'btnSubContractor
        '
        Me.btnSubContractor.BackColor = System.Drawing.Color.White
        Me.btnSubContractor.BorderColor = System.Drawing.Color.LightGray
        Me.btnSubContractor.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.RoundImageButton
        Me.btnSubContractor.Checked = False
        Me.btnSubContractor.FocusedColor = System.Drawing.Color.DimGray
        Me.btnSubContractor.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnSubContractor.ForeColor = System.Drawing.Color.White
        Me.btnSubContractor.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnSubContractor.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnSubContractor.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnSubContractor.Location = New System.Drawing.Point(17, 98)
        Me.btnSubContractor.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnSubContractor.Name = "btnSubContractor"
        Me.btnSubContractor.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnSubContractor.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnSubContractor.Size = New System.Drawing.Size(204, 36)
        Me.btnSubContractor.TabIndex = 52
        Me.btnSubContractor.TextDefault = "Sub Contractor"
        Me.btnSubContractor.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnSubContractor.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnEmployee
        '
        Me.btnEmployee.BackColor = System.Drawing.Color.White
        Me.btnEmployee.BorderColor = System.Drawing.Color.LightGray
        Me.btnEmployee.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.RoundImageButton
        Me.btnEmployee.Checked = False
        Me.btnEmployee.FocusedColor = System.Drawing.Color.DimGray
        Me.btnEmployee.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnEmployee.ForeColor = System.Drawing.Color.White
        Me.btnEmployee.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnEmployee.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnEmployee.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnEmployee.Location = New System.Drawing.Point(17, 141)
        Me.btnEmployee.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnEmployee.Name = "btnEmployee"
        Me.btnEmployee.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnEmployee.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnEmployee.Size = New System.Drawing.Size(204, 36)
        Me.btnEmployee.TabIndex = 56
        Me.btnEmployee.TextDefault = "Employee"
        Me.btnEmployee.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnEmployee.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnVisitor
        '
        Me.btnVisitor.BackColor = System.Drawing.Color.White
        Me.btnVisitor.BorderColor = System.Drawing.Color.LightGray
        Me.btnVisitor.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.RoundImageButton
        Me.btnVisitor.Checked = False
        Me.btnVisitor.FocusedColor = System.Drawing.Color.DimGray
        Me.btnVisitor.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnVisitor.ForeColor = System.Drawing.Color.White
        Me.btnVisitor.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnVisitor.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnVisitor.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnVisitor.Location = New System.Drawing.Point(17, 184)
        Me.btnVisitor.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnVisitor.Name = "btnVisitor"
        Me.btnVisitor.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnVisitor.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnVisitor.Size = New System.Drawing.Size(204, 36)
        Me.btnVisitor.TabIndex = 57
        Me.btnVisitor.TextDefault = "Visitor"
        Me.btnVisitor.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnVisitor.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'btnCollections
        '
        Me.btnCollections.BackColor = System.Drawing.Color.White
        Me.btnCollections.BorderColor = System.Drawing.Color.LightGray
        Me.btnCollections.ButtonStyle = Resco.Controls.OutlookControls.ImageButton.ButtonType.RoundImageButton
        Me.btnCollections.Checked = False
        Me.btnCollections.FocusedColor = System.Drawing.Color.DimGray
        Me.btnCollections.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnCollections.ForeColor = System.Drawing.Color.White
        Me.btnCollections.GradientColors = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnCollections.GradientColorsPressed = New Resco.Controls.OutlookControls.GradientColor(System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer)), Resco.Controls.OutlookControls.FillDirection.BackwardDiagonal)
        Me.btnCollections.ImageLocation = New System.Drawing.Point(-1, -1)
        Me.btnCollections.Location = New System.Drawing.Point(17, 227)
        Me.btnCollections.MaxStretchImageSize = New System.Drawing.Size(-1, -1)
        Me.btnCollections.Name = "btnCollections"
        Me.btnCollections.PressedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.btnCollections.PressedBorderColor = System.Drawing.Color.SteelBlue
        Me.btnCollections.Size = New System.Drawing.Size(204, 36)
        Me.btnCollections.TabIndex = 58
        Me.btnCollections.TextDefault = "Collections/Deliveries"
        Me.btnCollections.TextLocation = New System.Drawing.Point(-1, -3)
        Me.btnCollections.VistaButtonInflate = New System.Drawing.Size(-2, -2)
        '
        'frmUserType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCollections)
        Me.Controls.Add(Me.btnVisitor)
        Me.Controls.Add(Me.btnEmployee)
        Me.Controls.Add(Me.btnSubContractor)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panNav)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmUserType"
        Me.Text = "User Type"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panNav.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.btnSubContractor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnVisitor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCollections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents panNav As System.Windows.Forms.Panel
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents imgNext As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents imgSteps As System.Windows.Forms.PictureBox
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents imgLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnSubContractor As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnEmployee As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnVisitor As Resco.Controls.OutlookControls.ImageButton
    Friend WithEvents btnCollections As Resco.Controls.OutlookControls.ImageButton
End Class
