Imports OpenNETCF.AppConfig
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.atxMapStatus = New System.Windows.Forms.ProgressBar
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnMap = New System.Windows.Forms.Panel
        Me.pnDebug = New System.Windows.Forms.Panel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuAntarisQuerySBAS = New System.Windows.Forms.MenuItem
        Me.mnuColdReset = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuDebug = New System.Windows.Forms.MenuItem
        Me.mnuMap = New System.Windows.Forms.MenuItem
        Me.mnuSatalite = New System.Windows.Forms.MenuItem
        Me.mnuSatalitePOS = New System.Windows.Forms.MenuItem
        Me.mnuSataliteDOP = New System.Windows.Forms.MenuItem
        Me.mnuMainMap = New System.Windows.Forms.MenuItem
        Me.mnuRefreshMap = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuAbortLoad = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuZoomIn = New System.Windows.Forms.MenuItem
        Me.mnuZoomOut = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuShowHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.pnGPSControls = New System.Windows.Forms.Panel
        Me.txtNumSat = New System.Windows.Forms.TextBox
        Me.txtDirection = New System.Windows.Forms.TextBox
        Me.txtSpeed = New System.Windows.Forms.TextBox
        Me.txtAltitude = New System.Windows.Forms.TextBox
        Me.txtLongitude = New System.Windows.Forms.TextBox
        Me.txtLatitude = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblDirection = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.pnStartStop = New System.Windows.Forms.Panel
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.cmdGPSStartStop = New System.Windows.Forms.Button
        Me.lblSerialPort = New System.Windows.Forms.Label
        Me.cmdExportManual = New System.Windows.Forms.Button
        Me.cmdList = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnStrength3 = New System.Windows.Forms.Panel
        Me.pnStrength2 = New System.Windows.Forms.Panel
        Me.pnStrength1 = New System.Windows.Forms.Panel
        Me.pnSatalite = New System.Windows.Forms.Panel
        Me.cmdSatAdd = New System.Windows.Forms.Button
        Me.cmdSatMinus = New System.Windows.Forms.Button
        Me.lblSatSNR5 = New System.Windows.Forms.Label
        Me.lblSatNum5 = New System.Windows.Forms.Label
        Me.lblSatSNR10 = New System.Windows.Forms.Label
        Me.lblSatNum10 = New System.Windows.Forms.Label
        Me.lblSatSNR9 = New System.Windows.Forms.Label
        Me.lblSatNum9 = New System.Windows.Forms.Label
        Me.lblSatSNR8 = New System.Windows.Forms.Label
        Me.lblSatNum8 = New System.Windows.Forms.Label
        Me.lblSatSNR7 = New System.Windows.Forms.Label
        Me.lblSatNum7 = New System.Windows.Forms.Label
        Me.lblSatSNR2 = New System.Windows.Forms.Label
        Me.lblSatNum2 = New System.Windows.Forms.Label
        Me.lblSatSNR3 = New System.Windows.Forms.Label
        Me.lblSatNum3 = New System.Windows.Forms.Label
        Me.lblSatSNR4 = New System.Windows.Forms.Label
        Me.lblSatNum4 = New System.Windows.Forms.Label
        Me.lblSatSNR6 = New System.Windows.Forms.Label
        Me.lblSatNum6 = New System.Windows.Forms.Label
        Me.lblSatSNR1 = New System.Windows.Forms.Label
        Me.lblSatNum1 = New System.Windows.Forms.Label
        Me.pnStrength10 = New System.Windows.Forms.Panel
        Me.pnStrength9 = New System.Windows.Forms.Panel
        Me.pnStrength8 = New System.Windows.Forms.Panel
        Me.pnStrength7 = New System.Windows.Forms.Panel
        Me.pnStrength6 = New System.Windows.Forms.Panel
        Me.pnStrength5 = New System.Windows.Forms.Panel
        Me.pnStrength4 = New System.Windows.Forms.Panel
        Me.pnSatalitePOS = New System.Windows.Forms.Panel
        Me.pnStats = New System.Windows.Forms.Panel
        Me.picSats = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.tmrExport = New System.Windows.Forms.Timer
        Me.pnSatelliteDOP = New System.Windows.Forms.Panel
        Me.txtStateChangeDuration = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtVDOP = New System.Windows.Forms.TextBox
        Me.txtPDOP = New System.Windows.Forms.TextBox
        Me.txtHDOP = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuClearLog = New System.Windows.Forms.MenuItem
        Me.pnMap.SuspendLayout()
        Me.pnDebug.SuspendLayout()
        Me.pnGPSControls.SuspendLayout()
        Me.pnStartStop.SuspendLayout()
        Me.pnSatalite.SuspendLayout()
        Me.pnSatalitePOS.SuspendLayout()
        Me.pnStats.SuspendLayout()
        Me.pnSatelliteDOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(32, 26)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(142, 82)
        Me.ListBox1.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(306, 320)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 24)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Debug"
        Me.Button2.Visible = False
        '
        'atxMapStatus
        '
        Me.atxMapStatus.Location = New System.Drawing.Point(18, 108)
        Me.atxMapStatus.Maximum = 29
        Me.atxMapStatus.Name = "atxMapStatus"
        Me.atxMapStatus.Size = New System.Drawing.Size(186, 10)
        Me.atxMapStatus.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(28, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(108, 76)
        '
        'pnMap
        '
        Me.pnMap.Controls.Add(Me.PictureBox1)
        Me.pnMap.Controls.Add(Me.atxMapStatus)
        Me.pnMap.Location = New System.Drawing.Point(8, 66)
        Me.pnMap.Name = "pnMap"
        Me.pnMap.Size = New System.Drawing.Size(232, 154)
        '
        'pnDebug
        '
        Me.pnDebug.Controls.Add(Me.ListBox1)
        Me.pnDebug.Location = New System.Drawing.Point(260, 66)
        Me.pnDebug.Name = "pnDebug"
        Me.pnDebug.Size = New System.Drawing.Size(214, 124)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuFile)
        Me.MainMenu1.MenuItems.Add(Me.mnuView)
        Me.MainMenu1.MenuItems.Add(Me.mnuMainMap)
        Me.MainMenu1.MenuItems.Add(Me.mnuHelp)
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.Add(Me.MenuItem2)
        Me.mnuFile.MenuItems.Add(Me.mnuColdReset)
        Me.mnuFile.MenuItems.Add(Me.MenuItem4)
        Me.mnuFile.MenuItems.Add(Me.mnuClearLog)
        Me.mnuFile.MenuItems.Add(Me.MenuItem6)
        Me.mnuFile.MenuItems.Add(Me.mnuOptions)
        Me.mnuFile.MenuItems.Add(Me.MenuItem3)
        Me.mnuFile.MenuItems.Add(Me.mnuExit)
        Me.mnuFile.Text = "&File"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.mnuAntarisQuerySBAS)
        Me.MenuItem2.Text = "Antaris"
        '
        'mnuAntarisQuerySBAS
        '
        Me.mnuAntarisQuerySBAS.Text = "Query SBAS"
        '
        'mnuColdReset
        '
        Me.mnuColdReset.Text = "Cold Start"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "&Options..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.MenuItems.Add(Me.mnuDebug)
        Me.mnuView.MenuItems.Add(Me.mnuMap)
        Me.mnuView.MenuItems.Add(Me.mnuSatalite)
        Me.mnuView.MenuItems.Add(Me.mnuSatalitePOS)
        Me.mnuView.MenuItems.Add(Me.mnuSataliteDOP)
        Me.mnuView.Text = "&View"
        '
        'mnuDebug
        '
        Me.mnuDebug.Checked = True
        Me.mnuDebug.Text = "&GPS Log"
        '
        'mnuMap
        '
        Me.mnuMap.Text = "&Map"
        '
        'mnuSatalite
        '
        Me.mnuSatalite.Text = "&Satellite "
        '
        'mnuSatalitePOS
        '
        Me.mnuSatalitePOS.Text = "Satellite &POS"
        '
        'mnuSataliteDOP
        '
        Me.mnuSataliteDOP.Text = "Satellite &DOP"
        '
        'mnuMainMap
        '
        Me.mnuMainMap.MenuItems.Add(Me.mnuRefreshMap)
        Me.mnuMainMap.MenuItems.Add(Me.MenuItem1)
        Me.mnuMainMap.MenuItems.Add(Me.mnuAbortLoad)
        Me.mnuMainMap.MenuItems.Add(Me.MenuItem5)
        Me.mnuMainMap.MenuItems.Add(Me.mnuZoomIn)
        Me.mnuMainMap.MenuItems.Add(Me.mnuZoomOut)
        Me.mnuMainMap.Text = "Map"
        '
        'mnuRefreshMap
        '
        Me.mnuRefreshMap.Text = "&Refresh Map (F5)"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuAbortLoad
        '
        Me.mnuAbortLoad.Text = "&Abort Load"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Text = "Zoom &In (F1)"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Text = "Zoom &Out (F3)"
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.Add(Me.mnuShowHelp)
        Me.mnuHelp.MenuItems.Add(Me.mnuAbout)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuShowHelp
        '
        Me.mnuShowHelp.Text = "&Key Commands..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "&About..."
        '
        'pnGPSControls
        '
        Me.pnGPSControls.Controls.Add(Me.txtNumSat)
        Me.pnGPSControls.Controls.Add(Me.txtDirection)
        Me.pnGPSControls.Controls.Add(Me.txtSpeed)
        Me.pnGPSControls.Controls.Add(Me.txtAltitude)
        Me.pnGPSControls.Controls.Add(Me.txtLongitude)
        Me.pnGPSControls.Controls.Add(Me.txtLatitude)
        Me.pnGPSControls.Controls.Add(Me.Label1)
        Me.pnGPSControls.Controls.Add(Me.Label2)
        Me.pnGPSControls.Controls.Add(Me.Label3)
        Me.pnGPSControls.Controls.Add(Me.lblDirection)
        Me.pnGPSControls.Controls.Add(Me.Label4)
        Me.pnGPSControls.Controls.Add(Me.lblSpeed)
        Me.pnGPSControls.Location = New System.Drawing.Point(272, 200)
        Me.pnGPSControls.Name = "pnGPSControls"
        Me.pnGPSControls.Size = New System.Drawing.Size(244, 84)
        '
        'txtNumSat
        '
        Me.txtNumSat.Location = New System.Drawing.Point(164, 56)
        Me.txtNumSat.Name = "txtNumSat"
        Me.txtNumSat.ReadOnly = True
        Me.txtNumSat.Size = New System.Drawing.Size(74, 23)
        Me.txtNumSat.TabIndex = 0
        '
        'txtDirection
        '
        Me.txtDirection.Location = New System.Drawing.Point(84, 56)
        Me.txtDirection.Name = "txtDirection"
        Me.txtDirection.ReadOnly = True
        Me.txtDirection.Size = New System.Drawing.Size(74, 23)
        Me.txtDirection.TabIndex = 1
        '
        'txtSpeed
        '
        Me.txtSpeed.Location = New System.Drawing.Point(6, 56)
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.ReadOnly = True
        Me.txtSpeed.Size = New System.Drawing.Size(74, 23)
        Me.txtSpeed.TabIndex = 2
        '
        'txtAltitude
        '
        Me.txtAltitude.Location = New System.Drawing.Point(164, 18)
        Me.txtAltitude.Name = "txtAltitude"
        Me.txtAltitude.ReadOnly = True
        Me.txtAltitude.Size = New System.Drawing.Size(74, 23)
        Me.txtAltitude.TabIndex = 3
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(6, 18)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.ReadOnly = True
        Me.txtLongitude.Size = New System.Drawing.Size(74, 23)
        Me.txtLongitude.TabIndex = 4
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(84, 18)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.ReadOnly = True
        Me.txtLatitude.Size = New System.Drawing.Size(74, 23)
        Me.txtLatitude.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(84, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 16)
        Me.Label1.Text = "Latitude :"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 16)
        Me.Label2.Text = "Longitude :"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(164, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 16)
        Me.Label3.Text = "Altitude :"
        '
        'lblDirection
        '
        Me.lblDirection.Location = New System.Drawing.Point(84, 42)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.Size = New System.Drawing.Size(74, 16)
        Me.lblDirection.Text = "Direction :"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(164, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 16)
        Me.Label4.Text = "# Satellites :"
        '
        'lblSpeed
        '
        Me.lblSpeed.Location = New System.Drawing.Point(6, 42)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(96, 16)
        Me.lblSpeed.Text = "Speed :"
        '
        'pnStartStop
        '
        Me.pnStartStop.Controls.Add(Me.NumericUpDown1)
        Me.pnStartStop.Controls.Add(Me.cmdGPSStartStop)
        Me.pnStartStop.Controls.Add(Me.lblSerialPort)
        Me.pnStartStop.Controls.Add(Me.cmdExportManual)
        Me.pnStartStop.Controls.Add(Me.cmdList)
        Me.pnStartStop.Location = New System.Drawing.Point(8, 30)
        Me.pnStartStop.Name = "pnStartStop"
        Me.pnStartStop.Size = New System.Drawing.Size(230, 30)
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(45, 6)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(58, 24)
        Me.NumericUpDown1.TabIndex = 1
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdGPSStartStop
        '
        Me.cmdGPSStartStop.Location = New System.Drawing.Point(108, 4)
        Me.cmdGPSStartStop.Name = "cmdGPSStartStop"
        Me.cmdGPSStartStop.Size = New System.Drawing.Size(62, 24)
        Me.cmdGPSStartStop.TabIndex = 2
        Me.cmdGPSStartStop.Text = "Start"
        '
        'lblSerialPort
        '
        Me.lblSerialPort.Location = New System.Drawing.Point(5, 8)
        Me.lblSerialPort.Name = "lblSerialPort"
        Me.lblSerialPort.Size = New System.Drawing.Size(70, 16)
        Me.lblSerialPort.Text = "Port :"
        '
        'cmdExportManual
        '
        Me.cmdExportManual.Location = New System.Drawing.Point(176, 4)
        Me.cmdExportManual.Name = "cmdExportManual"
        Me.cmdExportManual.Size = New System.Drawing.Size(48, 24)
        Me.cmdExportManual.TabIndex = 8
        Me.cmdExportManual.Text = "Export"
        Me.cmdExportManual.Visible = False
        '
        'cmdList
        '
        Me.cmdList.Location = New System.Drawing.Point(178, 4)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.Size = New System.Drawing.Size(46, 24)
        Me.cmdList.TabIndex = 0
        Me.cmdList.Text = "List"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(380, 362)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(46, 18)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Button1"
        Me.Button1.Visible = False
        '
        'pnStrength3
        '
        Me.pnStrength3.BackColor = System.Drawing.Color.Black
        Me.pnStrength3.Location = New System.Drawing.Point(59, 48)
        Me.pnStrength3.Name = "pnStrength3"
        Me.pnStrength3.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength2
        '
        Me.pnStrength2.BackColor = System.Drawing.Color.Black
        Me.pnStrength2.Location = New System.Drawing.Point(36, 48)
        Me.pnStrength2.Name = "pnStrength2"
        Me.pnStrength2.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength1
        '
        Me.pnStrength1.BackColor = System.Drawing.Color.Black
        Me.pnStrength1.Location = New System.Drawing.Point(13, 48)
        Me.pnStrength1.Name = "pnStrength1"
        Me.pnStrength1.Size = New System.Drawing.Size(12, 54)
        '
        'pnSatalite
        '
        Me.pnSatalite.BackColor = System.Drawing.Color.Silver
        Me.pnSatalite.Controls.Add(Me.cmdSatAdd)
        Me.pnSatalite.Controls.Add(Me.cmdSatMinus)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR5)
        Me.pnSatalite.Controls.Add(Me.lblSatNum5)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR10)
        Me.pnSatalite.Controls.Add(Me.lblSatNum10)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR9)
        Me.pnSatalite.Controls.Add(Me.lblSatNum9)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR8)
        Me.pnSatalite.Controls.Add(Me.lblSatNum8)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR7)
        Me.pnSatalite.Controls.Add(Me.lblSatNum7)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR2)
        Me.pnSatalite.Controls.Add(Me.lblSatNum2)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR3)
        Me.pnSatalite.Controls.Add(Me.lblSatNum3)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR4)
        Me.pnSatalite.Controls.Add(Me.lblSatNum4)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR6)
        Me.pnSatalite.Controls.Add(Me.lblSatNum6)
        Me.pnSatalite.Controls.Add(Me.lblSatSNR1)
        Me.pnSatalite.Controls.Add(Me.lblSatNum1)
        Me.pnSatalite.Controls.Add(Me.pnStrength10)
        Me.pnSatalite.Controls.Add(Me.pnStrength9)
        Me.pnSatalite.Controls.Add(Me.pnStrength8)
        Me.pnSatalite.Controls.Add(Me.pnStrength7)
        Me.pnSatalite.Controls.Add(Me.pnStrength6)
        Me.pnSatalite.Controls.Add(Me.pnStrength5)
        Me.pnSatalite.Controls.Add(Me.pnStrength4)
        Me.pnSatalite.Controls.Add(Me.pnStrength3)
        Me.pnSatalite.Controls.Add(Me.pnStrength2)
        Me.pnSatalite.Controls.Add(Me.pnStrength1)
        Me.pnSatalite.Location = New System.Drawing.Point(16, 252)
        Me.pnSatalite.Name = "pnSatalite"
        Me.pnSatalite.Size = New System.Drawing.Size(244, 126)
        '
        'cmdSatAdd
        '
        Me.cmdSatAdd.Location = New System.Drawing.Point(2, 0)
        Me.cmdSatAdd.Name = "cmdSatAdd"
        Me.cmdSatAdd.Size = New System.Drawing.Size(36, 14)
        Me.cmdSatAdd.TabIndex = 0
        Me.cmdSatAdd.Text = "<-"
        '
        'cmdSatMinus
        '
        Me.cmdSatMinus.Location = New System.Drawing.Point(206, 0)
        Me.cmdSatMinus.Name = "cmdSatMinus"
        Me.cmdSatMinus.Size = New System.Drawing.Size(36, 14)
        Me.cmdSatMinus.TabIndex = 1
        Me.cmdSatMinus.Text = "->"
        '
        'lblSatSNR5
        '
        Me.lblSatSNR5.Location = New System.Drawing.Point(101, 26)
        Me.lblSatSNR5.Name = "lblSatSNR5"
        Me.lblSatSNR5.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR5.Text = "XX"
        '
        'lblSatNum5
        '
        Me.lblSatNum5.Location = New System.Drawing.Point(102, 106)
        Me.lblSatNum5.Name = "lblSatNum5"
        Me.lblSatNum5.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum5.Text = "XX"
        '
        'lblSatSNR10
        '
        Me.lblSatSNR10.Location = New System.Drawing.Point(216, 26)
        Me.lblSatSNR10.Name = "lblSatSNR10"
        Me.lblSatSNR10.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR10.Text = "XX"
        '
        'lblSatNum10
        '
        Me.lblSatNum10.Location = New System.Drawing.Point(218, 106)
        Me.lblSatNum10.Name = "lblSatNum10"
        Me.lblSatNum10.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum10.Text = "XX"
        '
        'lblSatSNR9
        '
        Me.lblSatSNR9.Location = New System.Drawing.Point(193, 26)
        Me.lblSatSNR9.Name = "lblSatSNR9"
        Me.lblSatSNR9.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR9.Text = "XX"
        '
        'lblSatNum9
        '
        Me.lblSatNum9.Location = New System.Drawing.Point(194, 106)
        Me.lblSatNum9.Name = "lblSatNum9"
        Me.lblSatNum9.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum9.Text = "XX"
        '
        'lblSatSNR8
        '
        Me.lblSatSNR8.Location = New System.Drawing.Point(170, 26)
        Me.lblSatSNR8.Name = "lblSatSNR8"
        Me.lblSatSNR8.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR8.Text = "XX"
        '
        'lblSatNum8
        '
        Me.lblSatNum8.Location = New System.Drawing.Point(172, 106)
        Me.lblSatNum8.Name = "lblSatNum8"
        Me.lblSatNum8.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum8.Text = "XX"
        '
        'lblSatSNR7
        '
        Me.lblSatSNR7.Location = New System.Drawing.Point(147, 26)
        Me.lblSatSNR7.Name = "lblSatSNR7"
        Me.lblSatSNR7.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR7.Text = "XX"
        '
        'lblSatNum7
        '
        Me.lblSatNum7.Location = New System.Drawing.Point(148, 106)
        Me.lblSatNum7.Name = "lblSatNum7"
        Me.lblSatNum7.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum7.Text = "XX"
        '
        'lblSatSNR2
        '
        Me.lblSatSNR2.Location = New System.Drawing.Point(32, 26)
        Me.lblSatSNR2.Name = "lblSatSNR2"
        Me.lblSatSNR2.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR2.Text = "XX"
        '
        'lblSatNum2
        '
        Me.lblSatNum2.Location = New System.Drawing.Point(34, 106)
        Me.lblSatNum2.Name = "lblSatNum2"
        Me.lblSatNum2.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum2.Text = "XX"
        '
        'lblSatSNR3
        '
        Me.lblSatSNR3.Location = New System.Drawing.Point(55, 26)
        Me.lblSatSNR3.Name = "lblSatSNR3"
        Me.lblSatSNR3.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR3.Text = "XX"
        '
        'lblSatNum3
        '
        Me.lblSatNum3.Location = New System.Drawing.Point(56, 106)
        Me.lblSatNum3.Name = "lblSatNum3"
        Me.lblSatNum3.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum3.Text = "XX"
        '
        'lblSatSNR4
        '
        Me.lblSatSNR4.Location = New System.Drawing.Point(78, 26)
        Me.lblSatSNR4.Name = "lblSatSNR4"
        Me.lblSatSNR4.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR4.Text = "XX"
        '
        'lblSatNum4
        '
        Me.lblSatNum4.Location = New System.Drawing.Point(80, 106)
        Me.lblSatNum4.Name = "lblSatNum4"
        Me.lblSatNum4.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum4.Text = "XX"
        '
        'lblSatSNR6
        '
        Me.lblSatSNR6.Location = New System.Drawing.Point(124, 26)
        Me.lblSatSNR6.Name = "lblSatSNR6"
        Me.lblSatSNR6.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR6.Text = "XX"
        '
        'lblSatNum6
        '
        Me.lblSatNum6.Location = New System.Drawing.Point(126, 106)
        Me.lblSatNum6.Name = "lblSatNum6"
        Me.lblSatNum6.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum6.Text = "XX"
        '
        'lblSatSNR1
        '
        Me.lblSatSNR1.Location = New System.Drawing.Point(9, 26)
        Me.lblSatSNR1.Name = "lblSatSNR1"
        Me.lblSatSNR1.Size = New System.Drawing.Size(20, 16)
        Me.lblSatSNR1.Text = "XX"
        '
        'lblSatNum1
        '
        Me.lblSatNum1.Location = New System.Drawing.Point(10, 106)
        Me.lblSatNum1.Name = "lblSatNum1"
        Me.lblSatNum1.Size = New System.Drawing.Size(20, 16)
        Me.lblSatNum1.Text = "XX"
        '
        'pnStrength10
        '
        Me.pnStrength10.BackColor = System.Drawing.Color.Black
        Me.pnStrength10.Location = New System.Drawing.Point(220, 48)
        Me.pnStrength10.Name = "pnStrength10"
        Me.pnStrength10.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength9
        '
        Me.pnStrength9.BackColor = System.Drawing.Color.Black
        Me.pnStrength9.Location = New System.Drawing.Point(197, 48)
        Me.pnStrength9.Name = "pnStrength9"
        Me.pnStrength9.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength8
        '
        Me.pnStrength8.BackColor = System.Drawing.Color.Black
        Me.pnStrength8.Location = New System.Drawing.Point(174, 48)
        Me.pnStrength8.Name = "pnStrength8"
        Me.pnStrength8.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength7
        '
        Me.pnStrength7.BackColor = System.Drawing.Color.Black
        Me.pnStrength7.Location = New System.Drawing.Point(151, 48)
        Me.pnStrength7.Name = "pnStrength7"
        Me.pnStrength7.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength6
        '
        Me.pnStrength6.BackColor = System.Drawing.Color.Black
        Me.pnStrength6.Location = New System.Drawing.Point(128, 48)
        Me.pnStrength6.Name = "pnStrength6"
        Me.pnStrength6.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength5
        '
        Me.pnStrength5.BackColor = System.Drawing.Color.Black
        Me.pnStrength5.Location = New System.Drawing.Point(105, 48)
        Me.pnStrength5.Name = "pnStrength5"
        Me.pnStrength5.Size = New System.Drawing.Size(12, 54)
        '
        'pnStrength4
        '
        Me.pnStrength4.BackColor = System.Drawing.Color.Black
        Me.pnStrength4.Location = New System.Drawing.Point(82, 48)
        Me.pnStrength4.Name = "pnStrength4"
        Me.pnStrength4.Size = New System.Drawing.Size(12, 54)
        '
        'pnSatalitePOS
        '
        Me.pnSatalitePOS.BackColor = System.Drawing.Color.MidnightBlue
        Me.pnSatalitePOS.Controls.Add(Me.pnStats)
        Me.pnSatalitePOS.Location = New System.Drawing.Point(274, 366)
        Me.pnSatalitePOS.Name = "pnSatalitePOS"
        Me.pnSatalitePOS.Size = New System.Drawing.Size(214, 124)
        '
        'pnStats
        '
        Me.pnStats.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnStats.Controls.Add(Me.picSats)
        Me.pnStats.Location = New System.Drawing.Point(32, 16)
        Me.pnStats.Name = "pnStats"
        Me.pnStats.Size = New System.Drawing.Size(88, 80)
        '
        'picSats
        '
        Me.picSats.Location = New System.Drawing.Point(16, 24)
        Me.picSats.Name = "picSats"
        Me.picSats.Size = New System.Drawing.Size(48, 32)
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'tmrExport
        '
        Me.tmrExport.Interval = 500
        '
        'pnSatelliteDOP
        '
        Me.pnSatelliteDOP.Controls.Add(Me.txtStateChangeDuration)
        Me.pnSatelliteDOP.Controls.Add(Me.Label8)
        Me.pnSatelliteDOP.Controls.Add(Me.txtVDOP)
        Me.pnSatelliteDOP.Controls.Add(Me.txtPDOP)
        Me.pnSatelliteDOP.Controls.Add(Me.txtHDOP)
        Me.pnSatelliteDOP.Controls.Add(Me.Label5)
        Me.pnSatelliteDOP.Controls.Add(Me.Label6)
        Me.pnSatelliteDOP.Controls.Add(Me.Label7)
        Me.pnSatelliteDOP.Location = New System.Drawing.Point(481, 50)
        Me.pnSatelliteDOP.Name = "pnSatelliteDOP"
        Me.pnSatelliteDOP.Size = New System.Drawing.Size(244, 124)
        '
        'txtStateChangeDuration
        '
        Me.txtStateChangeDuration.Location = New System.Drawing.Point(163, 45)
        Me.txtStateChangeDuration.Name = "txtStateChangeDuration"
        Me.txtStateChangeDuration.ReadOnly = True
        Me.txtStateChangeDuration.Size = New System.Drawing.Size(74, 23)
        Me.txtStateChangeDuration.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(1, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(171, 16)
        Me.Label8.Text = "Last Change Duration (m) :"
        '
        'txtVDOP
        '
        Me.txtVDOP.Location = New System.Drawing.Point(163, 16)
        Me.txtVDOP.Name = "txtVDOP"
        Me.txtVDOP.ReadOnly = True
        Me.txtVDOP.Size = New System.Drawing.Size(74, 23)
        Me.txtVDOP.TabIndex = 9
        '
        'txtPDOP
        '
        Me.txtPDOP.Location = New System.Drawing.Point(5, 16)
        Me.txtPDOP.Name = "txtPDOP"
        Me.txtPDOP.ReadOnly = True
        Me.txtPDOP.Size = New System.Drawing.Size(74, 23)
        Me.txtPDOP.TabIndex = 10
        '
        'txtHDOP
        '
        Me.txtHDOP.Location = New System.Drawing.Point(83, 16)
        Me.txtHDOP.Name = "txtHDOP"
        Me.txtHDOP.ReadOnly = True
        Me.txtHDOP.Size = New System.Drawing.Size(74, 23)
        Me.txtHDOP.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(83, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 16)
        Me.Label5.Text = "HDOP :"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(5, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 16)
        Me.Label6.Text = "PDOP :"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(163, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 16)
        Me.Label7.Text = "VDOP :"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'mnuClearLog
        '
        Me.mnuClearLog.Text = "Clear Log"
        '
        'GALBERA_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.pnSatelliteDOP)
        Me.Controls.Add(Me.pnSatalitePOS)
        Me.Controls.Add(Me.pnSatalite)
        Me.Controls.Add(Me.pnMap)
        Me.Controls.Add(Me.pnStartStop)
        Me.Controls.Add(Me.pnGPSControls)
        Me.Controls.Add(Me.pnDebug)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "GALBERA_Main"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnMap.ResumeLayout(False)
        Me.pnDebug.ResumeLayout(False)
        Me.pnGPSControls.ResumeLayout(False)
        Me.pnStartStop.ResumeLayout(False)
        Me.pnSatalite.ResumeLayout(False)
        Me.pnSatalitePOS.ResumeLayout(False)
        Me.pnStats.ResumeLayout(False)
        Me.pnSatelliteDOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


#End Region

End Class
