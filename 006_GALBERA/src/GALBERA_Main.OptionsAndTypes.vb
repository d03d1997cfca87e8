' Holds the main form's handlers for map requests, serial-port selection, timers, non-NMEA GPS
' replies and menu commands, plus the EventArgs subclasses that carry position, movement,
' satellite, debug and map updates through GenericDelegate, and the GALBERA_Options settings
' class. Debug text from the handlers goes to AddDebugInvoke, directly or through SendDebugMSG.
' tmrExport starts an export thread once the configured number of seconds has passed since the
' last export, and it keeps ticking only while the form state is Running. GALBERA_Options reads a
' key = value text file beside the program when it is constructed, and Save writes every field
' back. Save and Load must therefore agree on each key name and on the numeric values of the
' enums.
Imports System.IO
Imports GALBERA.GALBERA_Options.eExportType
Imports System.Threading
Imports System.Math
Imports System.Reflection
Imports OpenNETCF.IO.Serial.GPS

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form

#Region "System Defined"
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only one YahooMap is created: while moMapquest is set, further clicks just log a message
        ' instead of starting a second request.
        If moMapquest IsNot Nothing Then
            AddDebugInvoke("Map Already Loading")
        Else
            moMapquest = New YahooMap
            ' The coordinates are fixed strings, and zoom, width and height come from the options
            ' as strings; a False return is only logged, and moMapquest stays set.
            If Not moMapquest.RequestNewMapASync("-84", "40", CStr(moOptions.pnMapZoomLevel), CStr(moOptions.pnMapWidth), CStr(moOptions.pnMapHeight)) Then
                AddDebugInvoke("Error refreshing map")
            End If
        End If
    End Sub

    Private Sub UpdateSpeedLabel()
        ' Only the values 0, 1 and 2 change the label; any other stored value leaves the previous
        ' text in place.
        Select Case moOptions.pnSpeedUnits

            Case 0
                lblSpeed.Text = "Speed(mph):"
            Case 1
                lblSpeed.Text = "Speed(kph):"
            Case 2
                lblSpeed.Text = "Speed(knots):"
        End Select
    End Sub

    ''' <summary>
    ''' Position is stored through its clone method, while UpdateMovement and UpdateSatellite keep
    ''' the reference they are given.
    ''' </summary>
    Private Class UpdatePosition
        Inherits System.EventArgs
        Private moPos As OpenNETCF.IO.Serial.GPS.Position
        Public Sub New(ByVal i_oPos As OpenNETCF.IO.Serial.GPS.Position)
            moPos = i_oPos.clone
        End Sub
        Public ReadOnly Property Pos() As OpenNETCF.IO.Serial.GPS.Position
            Get
                Return moPos
            End Get
        End Property
    End Class
    Private Class UpdateMovement
        Inherits System.EventArgs
        Private moMov As OpenNETCF.IO.Serial.GPS.Movement
        Public Sub New(ByVal i_oMov As OpenNETCF.IO.Serial.GPS.Movement)
            moMov = i_oMov
        End Sub
        Public ReadOnly Property Movement() As OpenNETCF.IO.Serial.GPS.Movement
            Get
                Return moMov
            End Get
        End Property
    End Class
    Private Class UpdateSatellite
        Inherits System.EventArgs
        Public poSat() As OpenNETCF.IO.Serial.GPS.Satellite
        Public Sub New(ByVal i_oSat() As OpenNETCF.IO.Serial.GPS.Satellite)
            poSat = i_oSat
        End Sub
    End Class
    Private Class UpdateDebug
        Inherits System.EventArgs
        Public psMessage As String
        Public Sub New(ByVal i_sMessage As String)
            psMessage = i_sMessage
        End Sub
    End Class
    Private Class UpdateMap
        Inherits System.EventArgs
        Public psMapLoc As String
        Public Sub New(ByVal i_sMapLoc As String)
            psMapLoc = i_sMapLoc
        End Sub
    End Class

    ''' <summary>
    ''' The EventArgs subclasses in this file travel as the e argument of this delegate, as in
    ''' Button3_Click, where Me.Invoke runs the target on the form's thread.
    ''' </summary>
    Private Delegate Sub GenericDelegate(ByVal sender As Object, ByVal e As EventArgs)


    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click

        Dim frm As New fSerialList
        If frm.ShowDialog <> DialogResult.Cancel Then
            Dim sEditValue As String = frm.SelectedPort
            ' Skips three leading characters and drops the last one, so "COM12:" gives "12";
            ' IsNumeric keeps a non-numeric result out of NumericUpDown1.
            Dim sPort As String = sEditValue.Substring(3, sEditValue.Length - 4)
            If IsNumeric(sPort) Then NumericUpDown1.Value = CInt(sPort)
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling itself first makes this a one-shot timer, so the resize and layout run once.
        Timer1.Enabled = False

        ' The client area is sized to the primary screen's working area before PlaceFormObjects
        ' runs, so the layout is placed at the final size.
        Me.ClientSize = New System.Drawing.Size(Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)

        PlaceFormObjects()
        SetFormView(moOptions.pnDefaultView)
    End Sub

    Private Sub tmrExport_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrExport.Tick
        ' The timer is paused during the check and re-enabled at the end, so ticks do not pile up
        ' while the thread is being started.
        tmrExport.Enabled = False

        ' With the last export at time t and a period of 10 seconds, no thread starts until Now
        ' reaches t + 10; a thread that is still referenced blocks a new one.
        If mdLastExport.AddSeconds(moOptions.pdExportPeriodSeconds) <= Now Then
            If moExportThread Is Nothing Then
                moExportThread = New Thread(AddressOf ExportDataThread)
                moExportThread.Start()
            End If

        End If
        ' After the form leaves the Running state, the timer stays off until it is re-enabled.
        tmrExport.Enabled = (menuFormState = eFormState.eFormState_Running)

    End Sub
    Private Sub moGPS_GpsSentenceNonNMEA(ByVal sender As Object, ByVal e As OpenNETCF.IO.Serial.GPS.GpsSentenceEventArgs) Handles moGPS.GpsSentenceNonNMEA
        ' Each character of the sentence becomes one byte through Asc, so the sentence can be
        ' logged as hex and inspected by position.
        Dim snBytes(e.Sentence.Length - 1) As Byte

        For n As Integer = 0 To e.Sentence.Length - 1
            snBytes(n) = CByte(Asc(e.Sentence(n)))
        Next

        SendDebugMSG(BitConverter.ToString(snBytes, 0, snBytes.GetLength(0)))
        ' At least five bytes are needed before indexes 0 to 3 are read.
        If snBytes.GetLength(0) > 4 Then
            If snBytes(0) = 181 And snBytes(1) = 98 Then
                ' The second pair 6, 22 selects the SBAS/WAAS reply; in that reply, byte 6 being
                ' zero is reported as disabled and any other value as enabled.
                If snBytes(2) = 6 And snBytes(3) = 22 Then
                    'SBAS/Waas
                    If snBytes.GetLength(0) > 11 Then
                        If snBytes(6) = 0 Then
                            SendDebugMSG("UBLOX: SBAS/WAAS DISABLED")
                        Else
                            SendDebugMSG("UBLOX: SBAS/WAAS ENABLED")
                        End If
                    End If
                ElseIf snBytes(2) = 5 Then
                    If snBytes(3) = 1 Then
                        SendDebugMSG("UBLOX: ACK")
                    Else
                        SendDebugMSG("UBLOX: NACK")
                    End If
                End If

            End If
        End If


    End Sub
    Private Sub SendDebugMSG(ByVal i_sMSG As String)
        AddDebugInvoke(i_sMSG)
    End Sub

    Private Sub mnuAntarisQuerySBAS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAntarisQuerySBAS.Click
        ' The bytes are sent exactly as listed.
        Dim buff1() As Byte = New Byte() {181, 98, 6, 22, 0, 0, 28, 90}

        ' Any exception from the send, for example when the port is not open, is turned into a
        ' message box rather than propagating.
        Try
            moGPS.SendGpsMessage(buff1)
        Catch ex As Exception
            MsgBox("Could not perform Query.  Please insure the port is open.")
        End Try

    End Sub

    ''' <summary>
    ''' Builds one Satellite with ID 99, wraps it in UpdateSatellite and runs EventHandleWakeup
    ''' synchronously on the form's thread.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim moSat = New OpenNETCF.IO.Serial.GPS.Satellite() {New OpenNETCF.IO.Serial.GPS.Satellite()}
        moSat(0).ID = 99
        Me.Invoke(New GenericDelegate(AddressOf EventHandleWakeup), New Object() {Nothing, New UpdateSatellite(moSat)})

    End Sub

    Private Sub mnuClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearLog.Click
        ListBox1.Items.Clear()
    End Sub
    Private Structure ShellExecuteInfo
        Public cbSize As UInteger
        Public fMask As UInteger
        Public hwnd As IntPtr
        Public lpVerb As IntPtr
        Public lpFile As IntPtr
        Public lpParameters As IntPtr
        Public lpDirectory As IntPtr
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As IntPtr
        Public hkeyClass As IntPtr
        Public dwHotKey As UInteger
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    ''' <summary>
    ''' tmrExport_Tick compares against eFormState_Running to decide whether the export timer keeps
    ''' running.
    ''' </summary>
    Public Enum eFormState
        eFormState_Stopped
        eFormState_Running
        eFormState_Stopping
        eFormState_Restart
    End Enum
    Public Enum eFormDisplayMode
        eFormDisplayMode_Log
        eFormDisplayMode_Map
        eFormDisplayMode_Satalite
        eFormDisplayMode_SatalitePOS
        eFormDisplayMode_SataliteDOP
    End Enum
End Class

''' <summary>
''' Each public field has a default that stays in force unless the settings file holds a line for
''' its key.
''' </summary>
Public Class GALBERA_Options
    Public psExportPath As String = ""
    Public penuExportType As eExportType = GALBERA_Options.eExportType.eExportType_Disabled
    Public psExportIP As String = "10.96.10.168"
    Public pnExportPort As Integer = 9100
    Public psExportIPID As String = "GALBERA"
    Public pbExportLog As Boolean = False
    Public pbExportKMLSatelliteInformation As Boolean = False
    Public pnComPort As Integer = 1
    Public pnMapZoomLevel As Integer = 5
    Public pbolShowGPSData As Boolean = True
    Public pbolAutoMap As Boolean = False
    ''' <summary>
    ''' The key is spelled "BuadRate" in both Save and Load; changing it on one side only would drop
    ''' the value from existing files.
    ''' </summary>
    Public pnBuadRate As Int64 = 4800
    Public peParity As Integer = 0
    Public peStop As Integer = 0
    Public pnByteSize As Integer = 8
    Public pnNumberOfChannels As Integer = 12
    Public pnMapWidth As Integer = 240
    Public pnMapHeight As Integer = 154
    Public pnSpeedUnits As Integer = 0
    Public pnAltitudeUnits As Integer = 0
    Public pnTotalWaitTime As Int64 = 5000
    Public penuWAAS As eWAASState = GALBERA_Options.eWAASState.eWAASState_Default
    Public pnDefaultView As Integer = 0
    Public penuExportPeriod As eExportPeriod = GALBERA_Options.eExportPeriod.eExportPeriod_Distance
    Public pdExportPerionLogitude As Double = 0.0001
    Public pdExportPerionLatitude As Double = 0.0001
    Public pdExportPeriodSeconds As Double = 10
    ''' <summary>
    ''' This field has no initializer, so it starts as Nothing, and Save writes an empty value after
    ''' "ExportPeriodMarker = ".
    ''' </summary>
    Public psExportPeriodMarker As String
    Public pbExportManualPromptMarker As Boolean = True
    'eExportType_File = 1,eExportType_TCP = 2,eExportType_FileKML = 3 
    Public Enum eWAASState
        eWAASState_Default
        eWAASState_Enable
        eWAASState_Disable
    End Enum
    ''' <summary>
    ''' Save writes enum values as numbers and Load casts the numbers back, so inserting or
    ''' reordering members changes the meaning of saved files; the same holds for eWAASState and
    ''' eExportPeriod.
    ''' </summary>
    Public Enum eExportType
        eExportType_Disabled
        eExportType_File
        eExportType_TCP
        eExportType_FileKML
        eExportType_Satellite
        eExportType_Placeholder
    End Enum
    Public Enum eExportPeriod
        eExportPeriod_Distance
        eExportPeriod_Time
        eExportPeriod_Manual
    End Enum
    ''' <summary>
    ''' The map size from the caller is set before Load, so MapWidth and MapHeight in the file take
    ''' precedence over it.
    ''' </summary>
    Public Sub New(ByVal i_nDefaultMapWidth As Integer, ByVal i_nDefaultMapHeight As Integer)
        pnMapWidth = i_nDefaultMapWidth
        pnMapHeight = i_nDefaultMapHeight
        Load()

    End Sub

    Public Sub Save()
        Dim sConfigFile As String = ConfigFile()
        ' An existing file is deleted first, and its read-only flag is cleared beforehand so the
        ' delete is not refused.
        If File.Exists(sConfigFile) Then
            Dim oFI As New FileInfo(sConfigFile)

            If CInt(oFI.Attributes) And FileAttributes.ReadOnly Then
                ' Subtraction removes the flag only because the test above shows the bit is set;
                ' for example, ReadOnly plus Archive (1 + 32 = 33) becomes 32.
                oFI.Attributes = oFI.Attributes - FileAttributes.ReadOnly
            End If
            oFI.Delete()
        End If


        Dim objWrite As TextWriter
        objWrite = New StreamWriter(sConfigFile)
        objWrite.WriteLine("[Settings]")
        objWrite.WriteLine("ExportPath = " & psExportPath)
        ' CStr of an enum gives its numeric value, for example eExportType_TCP is written as "2",
        ' which Load turns back into the enum.
        objWrite.WriteLine("ExportType = " & CStr(penuExportType))
        objWrite.WriteLine("ExportIP = " & psExportIP)
        objWrite.WriteLine("ExportPort = " & CStr(pnExportPort))
        objWrite.WriteLine("ExportIPID = " & psExportIPID)
        objWrite.WriteLine("ComPort = " & CStr(pnComPort))
        objWrite.WriteLine("BuadRate = " & CStr(pnBuadRate))
        objWrite.WriteLine("Parity = " & CStr(peParity))
        objWrite.WriteLine("Stop = " & CStr(peStop))
        objWrite.WriteLine("ByteSize = " & CStr(pnByteSize))
        objWrite.WriteLine("MapZoomLevel = " & CStr(pnMapZoomLevel))
        objWrite.WriteLine("ShowGPSData = " & CStr(pbolShowGPSData))
        objWrite.WriteLine("AutoMap = " & CStr(pbolAutoMap))
        objWrite.WriteLine("TotalWaitTime = " & CStr(pnTotalWaitTime))
        objWrite.WriteLine("WAAS = " & CStr(penuWAAS))
        objWrite.WriteLine("NumberOfChannels = " & CStr(pnNumberOfChannels))
        objWrite.WriteLine("MapWidth = " & CStr(pnMapWidth))
        objWrite.WriteLine("MapHeight = " & CStr(pnMapHeight))
        objWrite.WriteLine("SpeedUnits = " & CStr(pnSpeedUnits))
        objWrite.WriteLine("DefaultView = " & CStr(pnDefaultView))
        objWrite.WriteLine("AltitudeUnits = " & CStr(pnAltitudeUnits))
        objWrite.WriteLine("ExportPeriod = " & CStr(penuExportPeriod))
        ' The misspelled key names must match the Case labels in Load exactly, apart from letter
        ' case.
        objWrite.WriteLine("ExportPerionLogitude = " & CStr(pdExportPerionLogitude))
        objWrite.WriteLine("ExportPerionLatitude = " & CStr(pdExportPerionLatitude))
        ' Doubles are written with CStr and read with CDbl, both of which use the current culture,
        ' so a file round-trips on a device with the same culture settings.
        objWrite.WriteLine("ExportPeriodSeconds = " & CStr(pdExportPeriodSeconds))
        objWrite.WriteLine("ExportPeriodMarker = " & psExportPeriodMarker)
        objWrite.WriteLine("ExportManualPromptMarker = " & CStr(pbExportManualPromptMarker))
        objWrite.WriteLine("ExportLog = " & CStr(pbExportLog))
        objWrite.WriteLine("ExportKMLSatelliteInformation = " & CStr(pbExportKMLSatelliteInformation))

        objWrite.Close()
    End Sub
    Public Sub Load()
        Dim sConfigFile As String = ConfigFile()
        ' Without a file, every field keeps its initializer or the value set by the constructor.
        If Not File.Exists(sConfigFile) Then
            Return
        End If


        Dim objRead As TextReader
        objRead = File.OpenText(sConfigFile)
        ' Finally closes the reader even when a conversion throws; the exception still propagates,
        ' and fields assigned from earlier lines keep their new values.
        Try

        Dim sRead As String = objRead.ReadLine
        Do Until sRead Is Nothing
            ' Blank lines are skipped; the "[Settings]" header has no "=" and matches no key, so
            ' it is ignored.
            If sRead <> "" Then
                ' Split cuts at every "=", and only the second piece is used, so "ExportPath =
                ' a=b" stores "a"; a known key without any "=" makes sSplit(1) throw.
                Dim sSplit() As String = Split(sRead, "=")
                ' Both sides are upper-cased, so keys match regardless of case; unknown keys are
                ' ignored, and a repeated key keeps its last value.
                Select Case sSplit(0).Trim.ToUpper
                    Case "ExportPath".ToUpper
                        psExportPath = sSplit(1).Trim
                    Case "ExportType".ToUpper
                        ' The number is cast without a range check, so a value outside the enum is
                        ' stored as an undefined member.
                        penuExportType = CType(CLng(sSplit(1).Trim), eExportType)
                    Case "ExportIP".ToUpper
                        psExportIP = sSplit(1).Trim
                    Case "ExportPort".ToUpper
                        pnExportPort = CLng(sSplit(1).Trim)
                    Case "ExportIPID".ToUpper
                        psExportIPID = sSplit(1).Trim
                    Case "ComPort".ToUpper
                        pnComPort = CLng(sSplit(1).Trim)
                    Case "MapZoomLevel".ToUpper
                        pnMapZoomLevel = CLng(sSplit(1).Trim)
                    Case "ShowGPSData".ToUpper
                        ' CBool accepts the "True" and "False" text that CStr writes in Save;
                        ' other text throws.
                        pbolShowGPSData = CBool(sSplit(1).Trim)
                    Case "AutoMap".ToUpper
                        pbolAutoMap = CBool(sSplit(1).Trim)
                    Case "BuadRate".ToUpper
                        pnBuadRate = CLng(sSplit(1).Trim)
                    Case "TotalWaitTime".ToUpper
                        pnTotalWaitTime = CLng(sSplit(1).Trim)
                    Case "WAAS".ToUpper
                        penuWAAS = CType(CLng(sSplit(1).Trim), eWAASState)
                    Case "Parity".ToUpper
                        peParity = CInt(sSplit(1).Trim)
                    Case "Stop".ToUpper
                        peStop = CInt(sSplit(1).Trim)
                    Case "ByteSize".ToUpper
                        pnByteSize = CInt(sSplit(1).Trim)
                    Case "NumberOfChannels".ToUpper
                        pnNumberOfChannels = CInt(sSplit(1).Trim)
                    Case "MapWidth".ToUpper
                        pnMapWidth = CInt(sSplit(1).Trim)
                    Case "MapHeight".ToUpper
                        pnMapHeight = CInt(sSplit(1).Trim)
                    Case "SpeedUnits".ToUpper
                        pnSpeedUnits = CInt(sSplit(1).Trim)
                    Case "DefaultView".ToUpper
                        pnDefaultView = CInt(sSplit(1).Trim)
                    Case "AltitudeUnits".ToUpper
                        pnAltitudeUnits = CInt(sSplit(1).Trim)
                    Case "ExportPeriod".ToUpper
                        penuExportPeriod = CType(CInt(sSplit(1).Trim), eExportPeriod)
                    Case "ExportPerionLogitude".ToUpper
                        pdExportPerionLogitude = CDbl(sSplit(1).Trim)
                    Case "ExportPerionLatitude".ToUpper
                        pdExportPerionLatitude = CDbl(sSplit(1).Trim)
                    Case "ExportPeriodSeconds".ToUpper
                        pdExportPeriodSeconds = CDbl(sSplit(1).Trim)
                    Case "ExportPeriodMarker".ToUpper
                        psExportPeriodMarker = sSplit(1).Trim
                    Case "ExportManualPromptMarker".ToUpper
                        pbExportManualPromptMarker = CBool(sSplit(1).Trim)
                    Case "ExportLog".ToUpper
                        pbExportLog = CBool(sSplit(1).Trim)
                    Case "ExportKMLSatelliteInformation".ToUpper
                        pbExportKMLSatelliteInformation = CBool(sSplit(1).Trim)
                End Select
            End If

            sRead = objRead.ReadLine
        Loop

        Finally
            objRead.Close()
        End Try

    End Sub
    Public Function ConfigFile() As String
            ' Location points at the program file, so the settings file lives beside it, e.g.
            ' "\Program Files\GALBERA\GALBERA.exe" gives "\Program Files\GALBERA\GALBERA.txt".
            Dim sRet = Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
            ' Adds a trailing backslash only when one is missing, so "\Program Files\GALBERA"
            ' becomes "\Program Files\GALBERA\" before the file name is appended.
            If sRet.Substring(sRet.Length - 1, 1) <> "\" Then sRet &= "\"
            sRet &= "GALBERA.txt"
            Return sRet

    End Function
End Class
