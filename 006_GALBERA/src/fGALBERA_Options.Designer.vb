<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fGALBERA_Options
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtMapZoom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents pnIP As System.Windows.Forms.Panel
    Friend WithEvents txtExportPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtExportIP As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboExport As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkShowGPS As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pnPeriodDistance As System.Windows.Forms.Panel
    Friend WithEvents txtPeriodLatitude As System.Windows.Forms.TextBox
    Friend WithEvents txtPeriodLogitude As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents pnPeriodTime As System.Windows.Forms.Panel
    Friend WithEvents txtPeriodTime As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboMarkerPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents txtMarker As System.Windows.Forms.TextBox
    Friend WithEvents chkExportLog As System.Windows.Forms.CheckBox
    Friend WithEvents pnKML As System.Windows.Forms.Panel
    Friend WithEvents chkIncludeSatelliteInformation As System.Windows.Forms.CheckBox

    'Overrides sub for Dispose method to properly clean up resources
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboHemispere As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnableMap As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboWAAS As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cboBaud As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents cboDatabit As System.Windows.Forms.ComboBox
    Friend WithEvents cboParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtMapWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtMapHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtNumberOfChannels As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtWaitTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtExportIPID As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultView As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboAltitudeUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cmdTestIP As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtMapZoom = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtWaitTime = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboStopBit = New System.Windows.Forms.ComboBox
        Me.cboDatabit = New System.Windows.Forms.ComboBox
        Me.cboParity = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboBaud = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtMapHeight = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtMapWidth = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkEnableMap = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.pnKML = New System.Windows.Forms.Panel
        Me.chkIncludeSatelliteInformation = New System.Windows.Forms.CheckBox
        Me.chkExportLog = New System.Windows.Forms.CheckBox
        Me.pnIP = New System.Windows.Forms.Panel
        Me.cmdTestIP = New System.Windows.Forms.Button
        Me.txtExportIPID = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtExportPort = New System.Windows.Forms.NumericUpDown
        Me.txtExportIP = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboExport = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboMarkerPrompt = New System.Windows.Forms.CheckBox
        Me.txtMarker = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.cboPeriod = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.pnPeriodTime = New System.Windows.Forms.Panel
        Me.txtPeriodTime = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.pnPeriodDistance = New System.Windows.Forms.Panel
        Me.txtPeriodLatitude = New System.Windows.Forms.TextBox
        Me.txtPeriodLogitude = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.cboDefaultView = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cboAltitudeUnits = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboUnits = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtNumberOfChannels = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.cboWAAS = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboHemispere = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkShowGPS = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.pnKML.SuspendLayout()
        Me.pnIP.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnPeriodTime.SuspendLayout()
        Me.pnPeriodDistance.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMapZoom
        '
        Me.txtMapZoom.Location = New System.Drawing.Point(96, 12)
        Me.txtMapZoom.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtMapZoom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtMapZoom.Name = "txtMapZoom"
        Me.txtMapZoom.Size = New System.Drawing.Size(66, 24)
        Me.txtMapZoom.TabIndex = 6
        Me.txtMapZoom.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 16)
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Location = New System.Drawing.Point(2, 2)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(210, 218)
        Me.TabControl2.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtWaitTime)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.cboStopBit)
        Me.TabPage1.Controls.Add(Me.cboDatabit)
        Me.TabPage1.Controls.Add(Me.cboParity)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.cboBaud)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(202, 189)
        Me.TabPage1.Text = "Port"
        '
        'txtWaitTime
        '
        Me.txtWaitTime.Location = New System.Drawing.Point(107, 154)
        Me.txtWaitTime.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.txtWaitTime.Name = "txtWaitTime"
        Me.txtWaitTime.Size = New System.Drawing.Size(70, 24)
        Me.txtWaitTime.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 155)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 18)
        Me.Label10.Text = "Connect Wait :"
        '
        'cboStopBit
        '
        Me.cboStopBit.Location = New System.Drawing.Point(76, 104)
        Me.cboStopBit.Name = "cboStopBit"
        Me.cboStopBit.Size = New System.Drawing.Size(52, 23)
        Me.cboStopBit.TabIndex = 2
        '
        'cboDatabit
        '
        Me.cboDatabit.Location = New System.Drawing.Point(76, 76)
        Me.cboDatabit.Name = "cboDatabit"
        Me.cboDatabit.Size = New System.Drawing.Size(52, 23)
        Me.cboDatabit.TabIndex = 3
        '
        'cboParity
        '
        Me.cboParity.Location = New System.Drawing.Point(76, 48)
        Me.cboParity.Name = "cboParity"
        Me.cboParity.Size = New System.Drawing.Size(73, 23)
        Me.cboParity.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(15, 108)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.Text = "Stop bits:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 14)
        Me.Label13.Text = "Data bits:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(33, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 18)
        Me.Label14.Text = "Parity:"
        '
        'cboBaud
        '
        Me.cboBaud.Location = New System.Drawing.Point(76, 16)
        Me.cboBaud.Name = "cboBaud"
        Me.cboBaud.Size = New System.Drawing.Size(112, 23)
        Me.cboBaud.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 18)
        Me.Label4.Text = "Baud :"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtMapHeight)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.txtMapWidth)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.chkEnableMap)
        Me.TabPage4.Controls.Add(Me.Label2)
        Me.TabPage4.Controls.Add(Me.txtMapZoom)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(202, 189)
        Me.TabPage4.Text = "Map"
        '
        'txtMapHeight
        '
        Me.txtMapHeight.Location = New System.Drawing.Point(96, 116)
        Me.txtMapHeight.Maximum = New Decimal(New Integer() {480, 0, 0, 0})
        Me.txtMapHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtMapHeight.Name = "txtMapHeight"
        Me.txtMapHeight.Size = New System.Drawing.Size(66, 24)
        Me.txtMapHeight.TabIndex = 0
        Me.txtMapHeight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(18, 118)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(76, 16)
        Me.Label16.Text = "Map Height :"
        '
        'txtMapWidth
        '
        Me.txtMapWidth.Location = New System.Drawing.Point(96, 86)
        Me.txtMapWidth.Maximum = New Decimal(New Integer() {640, 0, 0, 0})
        Me.txtMapWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtMapWidth.Name = "txtMapWidth"
        Me.txtMapWidth.Size = New System.Drawing.Size(66, 24)
        Me.txtMapWidth.TabIndex = 2
        Me.txtMapWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(20, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 16)
        Me.Label15.Text = "Map Width :"
        '
        'chkEnableMap
        '
        Me.chkEnableMap.Location = New System.Drawing.Point(96, 46)
        Me.chkEnableMap.Name = "chkEnableMap"
        Me.chkEnableMap.Size = New System.Drawing.Size(62, 18)
        Me.chkEnableMap.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 18)
        Me.Label2.Text = "Auto-Update :"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.Text = "Map Zoom :"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.chkExportLog)
        Me.TabPage5.Controls.Add(Me.cboExport)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.pnKML)
        Me.TabPage5.Controls.Add(Me.pnIP)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(202, 189)
        Me.TabPage5.Text = "Export"
        '
        'pnKML
        '
        Me.pnKML.Controls.Add(Me.chkIncludeSatelliteInformation)
        Me.pnKML.Location = New System.Drawing.Point(16, 50)
        Me.pnKML.Name = "pnKML"
        Me.pnKML.Size = New System.Drawing.Size(162, 121)
        '
        'chkIncludeSatelliteInformation
        '
        Me.chkIncludeSatelliteInformation.Location = New System.Drawing.Point(5, 17)
        Me.chkIncludeSatelliteInformation.Name = "chkIncludeSatelliteInformation"
        Me.chkIncludeSatelliteInformation.Size = New System.Drawing.Size(154, 24)
        Me.chkIncludeSatelliteInformation.TabIndex = 0
        Me.chkIncludeSatelliteInformation.Text = "Include Satellite Info"
        '
        'chkExportLog
        '
        Me.chkExportLog.Location = New System.Drawing.Point(51, 167)
        Me.chkExportLog.Name = "chkExportLog"
        Me.chkExportLog.Size = New System.Drawing.Size(114, 14)
        Me.chkExportLog.TabIndex = 3
        Me.chkExportLog.Text = "Export Log"
        '
        'pnIP
        '
        Me.pnIP.Controls.Add(Me.cmdTestIP)
        Me.pnIP.Controls.Add(Me.txtExportIPID)
        Me.pnIP.Controls.Add(Me.Label20)
        Me.pnIP.Controls.Add(Me.txtExportPort)
        Me.pnIP.Controls.Add(Me.txtExportIP)
        Me.pnIP.Controls.Add(Me.Label7)
        Me.pnIP.Controls.Add(Me.Label6)
        Me.pnIP.Location = New System.Drawing.Point(26, 38)
        Me.pnIP.Name = "pnIP"
        Me.pnIP.Size = New System.Drawing.Size(162, 121)
        '
        'cmdTestIP
        '
        Me.cmdTestIP.Location = New System.Drawing.Point(40, 93)
        Me.cmdTestIP.Name = "cmdTestIP"
        Me.cmdTestIP.Size = New System.Drawing.Size(72, 20)
        Me.cmdTestIP.TabIndex = 0
        Me.cmdTestIP.Text = "Test"
        '
        'txtExportIPID
        '
        Me.txtExportIPID.Location = New System.Drawing.Point(46, 62)
        Me.txtExportIPID.Name = "txtExportIPID"
        Me.txtExportIPID.Size = New System.Drawing.Size(106, 23)
        Me.txtExportIPID.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(18, 64)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 20)
        Me.Label20.Text = "ID :"
        '
        'txtExportPort
        '
        Me.txtExportPort.Location = New System.Drawing.Point(46, 36)
        Me.txtExportPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtExportPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtExportPort.Name = "txtExportPort"
        Me.txtExportPort.Size = New System.Drawing.Size(78, 24)
        Me.txtExportPort.TabIndex = 3
        Me.txtExportPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtExportIP
        '
        Me.txtExportIP.Location = New System.Drawing.Point(46, 8)
        Me.txtExportIP.Name = "txtExportIP"
        Me.txtExportIP.Size = New System.Drawing.Size(106, 23)
        Me.txtExportIP.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 16)
        Me.Label7.Text = "Port :"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(20, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 14)
        Me.Label6.Text = "IP :"
        '
        'cboExport
        '
        Me.cboExport.Items.Add("Disable")
        Me.cboExport.Items.Add("File")
        Me.cboExport.Items.Add("TCP")
        Me.cboExport.Items.Add("File (kml)")
        Me.cboExport.Items.Add("Satellite")
        Me.cboExport.Location = New System.Drawing.Point(59, 12)
        Me.cboExport.Name = "cboExport"
        Me.cboExport.Size = New System.Drawing.Size(124, 23)
        Me.cboExport.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.Text = "Export :"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cboMarkerPrompt)
        Me.TabPage2.Controls.Add(Me.txtMarker)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.cboPeriod)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.pnPeriodTime)
        Me.TabPage2.Controls.Add(Me.pnPeriodDistance)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(202, 189)
        Me.TabPage2.Text = "Export Period"
        '
        'cboMarkerPrompt
        '
        Me.cboMarkerPrompt.Location = New System.Drawing.Point(15, 162)
        Me.cboMarkerPrompt.Name = "cboMarkerPrompt"
        Me.cboMarkerPrompt.Size = New System.Drawing.Size(152, 25)
        Me.cboMarkerPrompt.TabIndex = 6
        Me.cboMarkerPrompt.Text = "Prompt For Marker"
        '
        'txtMarker
        '
        Me.txtMarker.Location = New System.Drawing.Point(75, 133)
        Me.txtMarker.Name = "txtMarker"
        Me.txtMarker.Size = New System.Drawing.Size(114, 23)
        Me.txtMarker.TabIndex = 5
        Me.txtMarker.Text = "TextBox1"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(16, 134)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(65, 19)
        Me.Label26.Text = "Marker :"
        '
        'cboPeriod
        '
        Me.cboPeriod.Items.Add("Distance")
        Me.cboPeriod.Items.Add("Time")
        Me.cboPeriod.Items.Add("Manual")
        Me.cboPeriod.Location = New System.Drawing.Point(70, 17)
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.Size = New System.Drawing.Size(120, 23)
        Me.cboPeriod.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(65, 19)
        Me.Label25.Text = "Period :"
        '
        'pnPeriodTime
        '
        Me.pnPeriodTime.Controls.Add(Me.txtPeriodTime)
        Me.pnPeriodTime.Controls.Add(Me.Label24)
        Me.pnPeriodTime.Location = New System.Drawing.Point(15, 49)
        Me.pnPeriodTime.Name = "pnPeriodTime"
        Me.pnPeriodTime.Size = New System.Drawing.Size(175, 71)
        '
        'txtPeriodTime
        '
        Me.txtPeriodTime.Location = New System.Drawing.Point(88, 14)
        Me.txtPeriodTime.Name = "txtPeriodTime"
        Me.txtPeriodTime.Size = New System.Drawing.Size(80, 23)
        Me.txtPeriodTime.TabIndex = 4
        Me.txtPeriodTime.Text = "TextBox3"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(11, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(76, 22)
        Me.Label24.Text = "Time(sec) :"
        '
        'pnPeriodDistance
        '
        Me.pnPeriodDistance.Controls.Add(Me.txtPeriodLatitude)
        Me.pnPeriodDistance.Controls.Add(Me.txtPeriodLogitude)
        Me.pnPeriodDistance.Controls.Add(Me.Label23)
        Me.pnPeriodDistance.Controls.Add(Me.Label22)
        Me.pnPeriodDistance.Location = New System.Drawing.Point(15, 48)
        Me.pnPeriodDistance.Name = "pnPeriodDistance"
        Me.pnPeriodDistance.Size = New System.Drawing.Size(176, 73)
        '
        'txtPeriodLatitude
        '
        Me.txtPeriodLatitude.Location = New System.Drawing.Point(73, 43)
        Me.txtPeriodLatitude.Name = "txtPeriodLatitude"
        Me.txtPeriodLatitude.Size = New System.Drawing.Size(96, 23)
        Me.txtPeriodLatitude.TabIndex = 3
        Me.txtPeriodLatitude.Text = "TextBox2"
        '
        'txtPeriodLogitude
        '
        Me.txtPeriodLogitude.Location = New System.Drawing.Point(82, 13)
        Me.txtPeriodLogitude.Name = "txtPeriodLogitude"
        Me.txtPeriodLogitude.Size = New System.Drawing.Size(87, 23)
        Me.txtPeriodLogitude.TabIndex = 2
        Me.txtPeriodLogitude.Text = "TextBox1"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 45)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(73, 23)
        Me.Label23.Text = "Latitude :"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 14)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(78, 17)
        Me.Label22.Text = "Longitude :"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cboDefaultView)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.cboAltitudeUnits)
        Me.TabPage6.Controls.Add(Me.Label19)
        Me.TabPage6.Controls.Add(Me.cboUnits)
        Me.TabPage6.Controls.Add(Me.Label18)
        Me.TabPage6.Controls.Add(Me.txtNumberOfChannels)
        Me.TabPage6.Controls.Add(Me.Label17)
        Me.TabPage6.Controls.Add(Me.cboWAAS)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Controls.Add(Me.cboHemispere)
        Me.TabPage6.Controls.Add(Me.Label3)
        Me.TabPage6.Controls.Add(Me.chkShowGPS)
        Me.TabPage6.Controls.Add(Me.Label9)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(202, 189)
        Me.TabPage6.Text = "Misc"
        '
        'cboDefaultView
        '
        Me.cboDefaultView.Items.Add("Log")
        Me.cboDefaultView.Items.Add("Map")
        Me.cboDefaultView.Items.Add("Satellite")
        Me.cboDefaultView.Items.Add("Satellite Pos")
        Me.cboDefaultView.Items.Add("Satellite DOP")
        Me.cboDefaultView.Location = New System.Drawing.Point(94, 8)
        Me.cboDefaultView.Name = "cboDefaultView"
        Me.cboDefaultView.Size = New System.Drawing.Size(90, 23)
        Me.cboDefaultView.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 18)
        Me.Label21.Text = "Default View :"
        '
        'cboAltitudeUnits
        '
        Me.cboAltitudeUnits.Items.Add("meters")
        Me.cboAltitudeUnits.Items.Add("feet")
        Me.cboAltitudeUnits.Location = New System.Drawing.Point(92, 88)
        Me.cboAltitudeUnits.Name = "cboAltitudeUnits"
        Me.cboAltitudeUnits.Size = New System.Drawing.Size(90, 23)
        Me.cboAltitudeUnits.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(1, 92)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(88, 18)
        Me.Label19.Text = "Altitude Units :"
        '
        'cboUnits
        '
        Me.cboUnits.Items.Add("mph")
        Me.cboUnits.Items.Add("kph")
        Me.cboUnits.Items.Add("knots")
        Me.cboUnits.Location = New System.Drawing.Point(92, 62)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(90, 23)
        Me.cboUnits.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 66)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 18)
        Me.Label18.Text = "Speed Units :"
        '
        'txtNumberOfChannels
        '
        Me.txtNumberOfChannels.Location = New System.Drawing.Point(102, 162)
        Me.txtNumberOfChannels.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.txtNumberOfChannels.Name = "txtNumberOfChannels"
        Me.txtNumberOfChannels.Size = New System.Drawing.Size(70, 24)
        Me.txtNumberOfChannels.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 164)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(92, 18)
        Me.Label17.Text = "# of Channels :"
        '
        'cboWAAS
        '
        Me.cboWAAS.Items.Add("Default")
        Me.cboWAAS.Items.Add("Enable(Must Stop & Start)")
        Me.cboWAAS.Items.Add("Disable(Must Stop & Start)")
        Me.cboWAAS.Location = New System.Drawing.Point(56, 136)
        Me.cboWAAS.Name = "cboWAAS"
        Me.cboWAAS.Size = New System.Drawing.Size(142, 23)
        Me.cboWAAS.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 18)
        Me.Label11.Text = "WAAS"
        '
        'cboHemispere
        '
        Me.cboHemispere.Items.Add("East")
        Me.cboHemispere.Items.Add("West")
        Me.cboHemispere.Location = New System.Drawing.Point(92, 36)
        Me.cboHemispere.Name = "cboHemispere"
        Me.cboHemispere.Size = New System.Drawing.Size(90, 23)
        Me.cboHemispere.TabIndex = 10
        Me.cboHemispere.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 18)
        Me.Label3.Text = "Hemisphere :"
        Me.Label3.Visible = False
        '
        'chkShowGPS
        '
        Me.chkShowGPS.Location = New System.Drawing.Point(141, 115)
        Me.chkShowGPS.Name = "chkShowGPS"
        Me.chkShowGPS.Size = New System.Drawing.Size(38, 18)
        Me.chkShowGPS.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 16)
        Me.Label9.Text = "Show NMEA In LOG"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(86, 228)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(58, 22)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(156, 228)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(58, 22)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        '
        'fGALBERA_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(216, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fGALBERA_Options"
        Me.Text = "Options"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.pnKML.ResumeLayout(False)
        Me.pnIP.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.pnPeriodTime.ResumeLayout(False)
        Me.pnPeriodDistance.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
