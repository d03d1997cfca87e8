Option Strict Off
Option Explicit On

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuClearLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        mnSatOffset = 0
        msCurrentMarker = ""
        mbHasChangedMarker = False
        mdLastStateChangeTime = Now
        menuFormState = eFormState.eFormState_Stopped
        moMapquest = Nothing
        penuCurrentExportType = GALBERA_Options.eExportType.eExportType_Disabled
        msKMLSatteliteInformation = ""
        moDraggingStart = Nothing
        moLargeMapBitmap = Nothing
        mnZoomIndex = kMaxZoomIndex
        mbolIsExporting = False
        mbolHaveSetWAAS = False
        moUpdateSat = Nothing

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents atxMapStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents pnMap As System.Windows.Forms.Panel
    Friend WithEvents pnDebug As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDebug As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap As System.Windows.Forms.MenuItem
    Friend WithEvents pnGPSControls As System.Windows.Forms.Panel
    Friend WithEvents txtNumSat As System.Windows.Forms.TextBox
    Friend WithEvents txtDirection As System.Windows.Forms.TextBox
    Friend WithEvents txtSpeed As System.Windows.Forms.TextBox
    Friend WithEvents txtAltitude As System.Windows.Forms.TextBox
    Friend WithEvents txtLongitude As System.Windows.Forms.TextBox
    Friend WithEvents txtLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblDirection As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnStartStop As System.Windows.Forms.Panel
    Friend WithEvents lblSerialPort As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdGPSStartStop As System.Windows.Forms.Button
    Friend WithEvents mnuRefreshMap As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMainMap As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbortLoad As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents pnStrength3 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength2 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength1 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength4 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength5 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength6 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength7 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength8 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength9 As System.Windows.Forms.Panel
    Friend WithEvents pnStrength10 As System.Windows.Forms.Panel
    Friend WithEvents lblSatNum1 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR1 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR6 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum6 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR4 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum4 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR3 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum3 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR2 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum2 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR7 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum7 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR8 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum8 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR9 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum9 As System.Windows.Forms.Label
    Friend WithEvents lblSatSNR10 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum10 As System.Windows.Forms.Label
#End Region
End Class
