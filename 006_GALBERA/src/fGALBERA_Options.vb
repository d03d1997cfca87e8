''' <summary>
''' A Windows Forms dialog for editing the GALBERA_Options instance passed to its constructor. On
''' load it copies each option into its control, then shows the export settings panel that matches
''' the chosen export type. OK writes the controls back into the held options, calls its Save and
''' returns DialogResult OK. Cancel, or closing the window any other way, writes nothing back and
''' returns Cancel. The test button sends one sample record over TCP using the address, port and ID
''' currently typed, without saving them.
''' </summary>
Public Class fGALBERA_Options

    Private moOptions As GALBERA_Options

    Public Sub New(ByVal i_oOptions As GALBERA_Options)
        ' Must be called first inside constructor.
        InitializeComponent()
        moOptions = i_oOptions
        ' Cancel is the default result, so closing from the title bar reports Cancel. Only cmdOK
        ' changes the result to OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboExport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExport.SelectedIndexChanged
        Call SetOptionExportPanel()
    End Sub

    ''' <summary>
    ''' Both panels are hidden first and the KML panel is moved onto the IP panel's spot, so at most
    ''' one is visible in the same place. Any index other than the TCP or KML enum value shows
    ''' neither panel.
    ''' </summary>
    Private Sub SetOptionExportPanel()
        pnIP.Visible = False
        pnKML.Visible = False
        pnKML.Top = pnIP.Top
        pnKML.Left = pnIP.Left

        Select Case cboExport.SelectedIndex

            Case GALBERA_Options.eExportType.eExportType_TCP : pnIP.Visible = True
            Case GALBERA_Options.eExportType.eExportType_FileKML : pnKML.Visible = True

        End Select

    End Sub

    Private Sub LoadOptions()

        ' Combo indexes are set straight from stored numeric values. The item order in each combo
        ' must therefore match the matching enum or numeric code, and a value past the item count
        ' makes the assignment throw.
        cboExport.SelectedIndex = moOptions.penuExportType
        txtExportIP.Text = moOptions.psExportIP
        txtExportPort.Value = moOptions.pnExportPort
        txtExportIPID.Text = moOptions.psExportIPID
        txtMapZoom.Value = moOptions.pnMapZoomLevel
        chkShowGPS.Checked = moOptions.pbolShowGPSData
        chkEnableMap.Checked = moOptions.pbolAutoMap
        RS232Help.Buad.FillAndSetIndexByValue(cboBaud, moOptions.pnBuadRate)
        RS232Help.DataBits.FillAndSetIndexByValue(cboDatabit, moOptions.pnByteSize)
        RS232Help.Parity.FillAndSetIndexByValue(cboParity, moOptions.peParity)
        RS232Help.StopBits.FillAndSetIndexByValue(cboStopBit, moOptions.peStop)
        txtWaitTime.Value = moOptions.pnTotalWaitTime
        cboWAAS.SelectedIndex = moOptions.penuWAAS
        txtMapHeight.Value = moOptions.pnMapHeight
        txtMapWidth.Value = moOptions.pnMapWidth
        txtNumberOfChannels.Value = moOptions.pnNumberOfChannels
        cboUnits.SelectedIndex = moOptions.pnSpeedUnits
        cboDefaultView.SelectedIndex = moOptions.pnDefaultView
        cboAltitudeUnits.SelectedIndex = moOptions.pnAltitudeUnits

        cboPeriod.SelectedIndex = moOptions.penuExportPeriod
        ' The invariant culture always writes '.' as the decimal separator, which is the only
        ' separator Val accepts when these fields are read back in SaveOptions.
        txtPeriodLogitude.Text = Convert.ToString(moOptions.pdExportPerionLogitude, Globalization.CultureInfo.InvariantCulture)
        txtPeriodLatitude.Text = Convert.ToString(moOptions.pdExportPerionLatitude, Globalization.CultureInfo.InvariantCulture)
        txtPeriodTime.Text = Convert.ToString(moOptions.pdExportPeriodSeconds, Globalization.CultureInfo.InvariantCulture)
        txtMarker.Text = moOptions.psExportPeriodMarker
        cboMarkerPrompt.Checked = moOptions.pbExportManualPromptMarker
        chkExportLog.Checked = moOptions.pbExportLog
        chkIncludeSatelliteInformation.Checked = moOptions.pbExportKMLSatelliteInformation


    End Sub

    Private Sub SaveOptions()

        moOptions.penuExportType = cboExport.SelectedIndex
        moOptions.psExportIP = txtExportIP.Text
        moOptions.pnExportPort = txtExportPort.Value
        moOptions.psExportIPID = txtExportIPID.Text
        moOptions.pnMapZoomLevel = txtMapZoom.Value
        moOptions.pbolShowGPSData = chkShowGPS.Checked
        moOptions.pbolAutoMap = chkEnableMap.Checked
        moOptions.pnBuadRate = RS232Help.Buad.Value(cboBaud.SelectedItem)
        moOptions.pnByteSize = RS232Help.DataBits.Value(cboDatabit.SelectedItem)
        moOptions.peParity = RS232Help.Parity.Value(cboParity.SelectedItem)
        moOptions.peStop = RS232Help.StopBits.Value(cboStopBit.SelectedItem)
        moOptions.pnTotalWaitTime = txtWaitTime.Value
        moOptions.penuWAAS = cboWAAS.SelectedIndex
        moOptions.pnMapHeight = txtMapHeight.Value
        moOptions.pnMapWidth = txtMapWidth.Value
        moOptions.pnNumberOfChannels = txtNumberOfChannels.Value
        moOptions.pnSpeedUnits = cboUnits.SelectedIndex
        moOptions.pnDefaultView = cboDefaultView.SelectedIndex
        moOptions.pnAltitudeUnits = cboAltitudeUnits.SelectedIndex

        moOptions.penuExportPeriod = cboPeriod.SelectedIndex
        ' Val parses only the leading numeric text and ignores the rest. For example "0.25abc"
        ' gives 0.25, "1,5" gives 1, and an empty box gives 0.
        moOptions.pdExportPerionLogitude = Val(txtPeriodLogitude.Text)
        moOptions.pdExportPerionLatitude = Val(txtPeriodLatitude.Text)
        moOptions.pdExportPeriodSeconds = Val(txtPeriodTime.Text)
        moOptions.psExportPeriodMarker = txtMarker.Text
        moOptions.pbExportManualPromptMarker = cboMarkerPrompt.Checked
        moOptions.pbExportLog = chkExportLog.Checked
        moOptions.pbExportKMLSatelliteInformation = chkIncludeSatelliteInformation.Checked
        ' Save runs only after every field has been assigned, so it stores the full set of edited
        ' values together.
        moOptions.Save()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Call SaveOptions()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub fGALBERA_Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadOptions()
        ' The panel is refreshed here explicitly because setting SelectedIndex raises no change
        ' event when the index is already at that value.
        SetOptionExportPanel()
    End Sub


    ''' <summary>
    ''' The sample record is an optional ID plus a comma, then the current time as yyyyMMddHHmmss,
    ''' then fixed sample values.
    ''' </summary>
    Private Sub cmdTestIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestIP.Click

        Dim oTCP As New SimpleTCP
        Dim sError As String = ""
        Dim bolSent As Boolean = False

        ' If the connection fails, sError holds the reason, and the method leaves before Send or
        ' Disconnect is reached.
        If oTCP.Connect(txtExportIP.Text, txtExportPort.Value, sError) = False Then
            MsgBox("Error Connecting: " & sError, MsgBoxStyle.OkOnly)
            oTCP = Nothing
            Exit Sub
        End If

        Try
            If txtExportIPID.Text = "" Then
                oTCP.Send(Format(Now, "yyyyMMddHHmmss") & ",-84.6345866,39.069535,263")
            Else
                oTCP.Send(txtExportIPID.Text & "," & Format(Now, "yyyyMMddHHmmss") & ",-84.6345866,39.069535,263")
            End If
            bolSent = True
        Catch ex As Exception
            MsgBox("Error sending : " & ex.Message, MsgBoxStyle.OkOnly)
        End Try

        ' Disconnect runs whether or not Send threw. The success message appears only when Send
        ' returned without an exception.
        oTCP.Disconnect()
        If bolSent Then
            MsgBox("Data Sent Successfully", MsgBoxStyle.OkOnly)
        End If

        oTCP = Nothing

    End Sub

    Private Sub cboPeriod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.SelectedIndexChanged
        ' Index 0 shows the distance settings and index 1 shows the time settings. Any other
        ' index, including -1 (no selection), hides both.
        pnPeriodDistance.Visible = (cboPeriod.SelectedIndex = 0)
        pnPeriodTime.Visible = (cboPeriod.SelectedIndex = 1)
    End Sub
End Class
