Imports OpenNETCF.IO.Serial
Imports OpenNETCF.IO.Serial.GPS
Imports OpenNETCF.Net.Sockets
Imports PsionTeklogix.Power
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Xml.XPath
Imports Utility

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents lblSatSNR5 As System.Windows.Forms.Label
    Friend WithEvents lblSatNum5 As System.Windows.Forms.Label
    Friend WithEvents pnSatalite As System.Windows.Forms.Panel
    Friend WithEvents mnuSatalite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuColdReset As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSatMinus As System.Windows.Forms.Button
    Friend WithEvents cmdSatAdd As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdList As System.Windows.Forms.Button
    Friend WithEvents picSats As System.Windows.Forms.PictureBox
    Friend WithEvents mnuSatalitePOS As System.Windows.Forms.MenuItem
    Friend WithEvents pnSatalitePOS As System.Windows.Forms.Panel
    Friend WithEvents pnStats As System.Windows.Forms.Panel

#End Region

#Region "Varibles"
    'Long term storage of the satelite information.  This collections is set in the GPS Satellite event.
    Private moSatelites As Collection

    'Number of satelites offeset for the list box.  Used to show the specific satelite information.
    Private mnSatOffset As Int32
    Private moLastSatUpdate As UpdateSatellite
    'Open File Object used for exporting to the SD card
    Private moFile As TextWriter
    ''' <summary>
    ''' Text written here may stay in a buffer until the writer is flushed or closed, so an unclosed
    ''' writer can leave the file short.
    ''' </summary>
    Private moFileLog As TextWriter
    'Object to hold the information for a message when it has been loaded but not exported.
    Private msCurrentMarker As String
    Private mbHasChangedMarker As Boolean
    'List box to hold the messages that used for debugging messages.
    Friend WithEvents ListBox1 As ListBox
    'Last state change indicator
    Private mdLastStateChangeTime As DateTime
    'GPS Object used for talking to the satelite.
    Private WithEvents moGPS As OpenNETCF.IO.Serial.GPS.GPS
    'Current state of the form
    Private menuFormState As eFormState
    'Power object for talking to the psion
    Private WithEvents moPower As PowerManagement
    'If just suspended or not
    Private mbolJustSuspended As Boolean
    'Map Caller
    Private WithEvents moMapquest As YahooMap

    'Current map Longitude/ Latitude
    Private pdCurrentMapLong As Decimal
    ''' <summary>
    ''' Decimal keeps coordinates exact in base ten, so equal readings compare equal without binary
    ''' rounding drift.
    ''' </summary>
    Private pdCurrentMapLat As Decimal

    'Current position Export type
    Private penuCurrentExportType As GALBERA_Options.eExportType

    'Current Export Values
    Private pdCurrentExportLong As Decimal
    Private pdCurrentExportLat As Decimal
    Private pdCurrentExportAlt As Decimal

    Private moOptions As GALBERA_Options
    Private msExportFile As String
    Private msExportFileLog As String
    Private moServer As SimpleTCP
    Private msKMLSatteliteInformation As String

    'For Zoom handling
    Private moDraggingStart As System.Drawing.Point
    Private mbolIsDragging As Boolean
    Private moLargeMapBitmap As Bitmap
    Private mnOffsetX As Integer
    Private mnOffsetY As Integer
    Private mnOffsetXOrig As Integer
    Private mnOffsetYOrig As Integer
    Private Const kMaxZoomIndex As Integer = 4
    ''' <summary>
    ''' Double rather than Integer, so fractional zoom steps are not truncated before they are
    ''' applied to the pixel offsets.
    ''' </summary>
    Private mdZoomDeltaX As Double
    Private mdZoomDeltaY As Double
    Private mnZoomIndex As Integer
    Private moBmpZoom As Bitmap

    'Hot key monitor
    Private WithEvents moKeyboard As HotKeys
    'Object to time the maps download
    Private moMapTiming As FreqTimer
    'Exporting process
    Private mbolIsExporting As Boolean

    'Color of the original form.
    Private meFormStartColor As Color

    'State Variables
    Private mbolHaveSetWAAS As Boolean

    Friend WithEvents cmdExportManual As System.Windows.Forms.Button

    'Last time information was exported used in debug information
    Private mdLastExport As Date
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread. Work done in a handler blocks input and
    ''' repainting until it returns.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tmrExport As System.Windows.Forms.Timer
    ''' <summary>
    ''' Dilution of precision values. Lower numbers mean a better satellite geometry and a more
    ''' precise fix.
    ''' </summary>
    Friend WithEvents pnSatelliteDOP As System.Windows.Forms.Panel
    Friend WithEvents txtVDOP As System.Windows.Forms.TextBox
    Friend WithEvents txtPDOP As System.Windows.Forms.TextBox
    Friend WithEvents txtHDOP As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents mnuSataliteDOP As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAntarisQuerySBAS As System.Windows.Forms.MenuItem
    Friend WithEvents txtStateChangeDuration As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' This thread runs outside the UI thread, so it must not touch form controls directly. Under
    ''' the Compact Framework such updates go through Control.Invoke.
    ''' </summary>
    Private moExportThread As Thread

    Private moUpdateSat As UpdateSatellite

#End Region

#Region "Windows API"
    ''' <summary>
    ''' The structure is passed ByRef so coredll can write results back into it. A return of zero
    ''' means the call failed.
    ''' </summary>
    Private Declare Function ShellExecuteEx Lib "coredll" (ByRef ex As ShellExecuteInfo) As Integer

    ''' <summary>
    ''' Declared as a Sub, so any failure reported by LocalFree is discarded.
    ''' </summary>
    Private Declare Sub LocalFree Lib "coredll" (ByVal ptr As IntPtr)

    ''' <summary>
    ''' Memory from LocalAlloc is not tracked by the garbage collector and must be released with
    ''' LocalFree. A zero pointer means the allocation failed.
    ''' </summary>
    Private Declare Function LocalAlloc Lib "coredll" (ByVal flags As Integer, ByVal size As Integer) As IntPtr
#End Region

End Class
