' Draws the GPS status views on this form and handles their input: signal-strength bars, a polar
' sky plot, the log, map panning and menus. It also sets the panel layout and manages the form's
' start and close. Most methods share form-level state. moSatelites feeds both the bars and the
' sky plot, and mnSatOffset picks which satellites the bars show. mnOffsetX and mnOffsetY hold the
' map pan, which drag and hot-key handlers change before calling DrawMapImage. Form1_Load must
' create moOptions before anything reads it, and Form1_Closing writes the chosen COM port back to
' it, saves it and releases every held resource.
Option Explicit On

Imports System.Math
Imports OpenNETCF.IO.Serial.GPS
Imports Utility

Partial Public Class GALBERA_Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills ten fixed bar slots from moSatelites. Slot k shows the entry at k + mnSatOffset with
    ''' its ID, its SNR and a bar whose height comes from SatHeight. oUpdateSat is only stored and
    ''' tested for Nothing; the counts and bars come from moSatelites.
    ''' </summary>
    Private Sub UpdateSatPos(ByVal oUpdateSat As UpdateSatellite)
        Dim oSat As OpenNETCF.IO.Serial.GPS.Satellite

        Dim nActiveSat As Integer = 0
        Dim nDetectedSat As Integer = 0
        Dim nCommSat As Integer = 0

        ' The store happens before the Nothing test, so a Nothing argument also clears
        ' moLastSatUpdate and then skips the whole redraw.
        moLastSatUpdate = oUpdateSat

        If moLastSatUpdate Is Nothing Then

            Return

        End If

        Dim nNumSat As Integer = moSatelites.Count
        For Each oSat In moSatelites

            If oSat.Active = True Then
                nActiveSat = nActiveSat + 1
            End If

            If oSat.SNR > 0 Then
                nDetectedSat = nDetectedSat + 1
            End If
            If oSat.ID > 0 Then
                nCommSat = nCommSat + 1
            End If
        Next

        ' The text reads active:positive-SNR:nonzero-ID. For example, nine listed satellites with
        ' IDs, seven with SNR above 0 and four active give "4:7:9".
        txtNumSat.Text = CStr(nActiveSat) + ":" + CStr(nDetectedSat) + ":" + CStr(nCommSat)

        ' A slot is filled only when the list is long enough for its index plus the offset. With
        ' mnSatOffset 0 and seven satellites, slots 1 to 7 are filled and slots 8 to 10 take the
        ' blank branch.
        If nNumSat >= 1 + mnSatOffset Then

            oSat = moSatelites.Item(1 + mnSatOffset)
            lblSatNum1.Text = oSat.ID
            pnStrength1.BackColor = SatBackColor(oSat.Active)
            pnStrength1.Height = SatHeight(oSat.SNR)
            ' The bar grows upward from a fixed baseline, with its bottom edge two pixels above
            ' the number label. With the label top at 200 and a bar height of 60, Top becomes 138.
            pnStrength1.Top = lblSatNum1.Top - pnStrength1.Height - 2
            lblSatSNR1.Text = oSat.SNR
            ' The SNR label rides two pixels above the bar's top, so it moves with every height
            ' change.
            lblSatSNR1.Top = pnStrength1.Top - lblSatSNR1.Height - 2
        Else
            lblSatNum1.Text = "XX"
            pnStrength1.BackColor = pnSatalite.BackColor
            pnStrength1.Height = 1
            pnStrength1.Top = lblSatNum1.Top - pnStrength1.Height - 2
            lblSatSNR1.Text = ""
            lblSatSNR1.Top = pnStrength1.Top - lblSatSNR1.Height - 2

        End If
        ' Slots 2 to 10 repeat slot 1's steps with their own controls, so a layout change to one
        ' slot has to be made in all ten blocks.
        If nNumSat >= 2 + mnSatOffset Then

            oSat = moSatelites.Item(2 + mnSatOffset)
            lblSatNum2.Text = oSat.ID
            pnStrength2.BackColor = SatBackColor(oSat.Active)
            pnStrength2.Height = SatHeight(oSat.SNR)
            pnStrength2.Top = lblSatNum2.Top - pnStrength2.Height - 2
            lblSatSNR2.Text = oSat.SNR
            lblSatSNR2.Top = pnStrength2.Top - lblSatSNR2.Height - 2
        Else
            lblSatNum2.Text = "XX"
            pnStrength2.BackColor = pnSatalite.BackColor
            pnStrength2.Height = 1
            pnStrength2.Top = lblSatNum2.Top - pnStrength2.Height - 2
            lblSatSNR2.Text = ""
            lblSatSNR2.Top = pnStrength2.Top - lblSatSNR2.Height - 2

        End If
        If nNumSat >= 3 + mnSatOffset Then

            oSat = moSatelites.Item(3 + mnSatOffset)
            lblSatNum3.Text = oSat.ID
            pnStrength3.BackColor = SatBackColor(oSat.Active)
            pnStrength3.Height = SatHeight(oSat.SNR)
            pnStrength3.Top = lblSatNum3.Top - pnStrength3.Height - 2
            lblSatSNR3.Text = oSat.SNR
            lblSatSNR3.Top = pnStrength3.Top - lblSatSNR3.Height - 2
        Else
            lblSatNum3.Text = "XX"
            pnStrength3.BackColor = pnSatalite.BackColor
            pnStrength3.Height = 1
            pnStrength3.Top = lblSatNum3.Top - pnStrength3.Height - 2
            lblSatSNR3.Text = ""
            lblSatSNR3.Top = pnStrength3.Top - lblSatSNR3.Height - 2

        End If

        If nNumSat >= 4 + mnSatOffset Then

            oSat = moSatelites.Item(4 + mnSatOffset)
            lblSatNum4.Text = oSat.ID
            pnStrength4.BackColor = SatBackColor(oSat.Active)
            pnStrength4.Height = SatHeight(oSat.SNR)
            pnStrength4.Top = lblSatNum4.Top - pnStrength4.Height - 2
            lblSatSNR4.Text = oSat.SNR
            lblSatSNR4.Top = pnStrength4.Top - lblSatSNR4.Height - 2
        Else
            lblSatNum4.Text = "XX"
            pnStrength4.BackColor = pnSatalite.BackColor
            pnStrength4.Height = 1
            pnStrength4.Top = lblSatNum4.Top - pnStrength4.Height - 2
            lblSatSNR4.Text = ""
            lblSatSNR4.Top = pnStrength4.Top - lblSatSNR4.Height - 2

        End If
        If nNumSat >= 5 + mnSatOffset Then

            oSat = moSatelites.Item(5 + mnSatOffset)
            lblSatNum5.Text = oSat.ID
            pnStrength5.BackColor = SatBackColor(oSat.Active)
            pnStrength5.Height = SatHeight(oSat.SNR)
            pnStrength5.Top = lblSatNum5.Top - pnStrength5.Height - 2
            lblSatSNR5.Text = oSat.SNR
            lblSatSNR5.Top = pnStrength5.Top - lblSatSNR5.Height - 2
        Else
            lblSatNum5.Text = "XX"
            pnStrength5.BackColor = pnSatalite.BackColor
            pnStrength5.Height = 1
            pnStrength5.Top = lblSatNum5.Top - pnStrength5.Height - 2
            lblSatSNR5.Text = ""
            lblSatSNR5.Top = pnStrength5.Top - lblSatSNR5.Height - 2

        End If
        If nNumSat >= 6 + mnSatOffset Then

            oSat = moSatelites.Item(6 + mnSatOffset)
            lblSatNum6.Text = oSat.ID
            pnStrength6.BackColor = SatBackColor(oSat.Active)
            pnStrength6.Height = SatHeight(oSat.SNR)
            pnStrength6.Top = lblSatNum6.Top - pnStrength6.Height - 2
            lblSatSNR6.Text = oSat.SNR
            lblSatSNR6.Top = pnStrength6.Top - lblSatSNR6.Height - 2
        Else
            lblSatNum6.Text = "XX"
            pnStrength6.BackColor = pnSatalite.BackColor
            pnStrength6.Height = 1
            pnStrength6.Top = lblSatNum6.Top - pnStrength6.Height - 2
            lblSatSNR6.Text = ""
            lblSatSNR6.Top = pnStrength6.Top - lblSatSNR6.Height - 2

        End If
        If nNumSat >= 7 + mnSatOffset Then

            oSat = moSatelites.Item(7 + mnSatOffset)
            lblSatNum7.Text = oSat.ID
            pnStrength7.BackColor = SatBackColor(oSat.Active)
            pnStrength7.Height = SatHeight(oSat.SNR)
            pnStrength7.Top = lblSatNum7.Top - pnStrength7.Height - 2
            lblSatSNR7.Text = oSat.SNR
            lblSatSNR7.Top = pnStrength7.Top - lblSatSNR7.Height - 2
        Else
            lblSatNum7.Text = "XX"
            pnStrength7.BackColor = pnSatalite.BackColor
            pnStrength7.Height = 1
            pnStrength7.Top = lblSatNum7.Top - pnStrength7.Height - 2
            lblSatSNR7.Text = ""
            lblSatSNR7.Top = pnStrength7.Top - lblSatSNR7.Height - 2

        End If
        If nNumSat >= 8 + mnSatOffset Then

            oSat = moSatelites.Item(8 + mnSatOffset)
            lblSatNum8.Text = oSat.ID
            pnStrength8.BackColor = SatBackColor(oSat.Active)
            pnStrength8.Height = SatHeight(oSat.SNR)
            pnStrength8.Top = lblSatNum8.Top - pnStrength8.Height - 2
            lblSatSNR8.Text = oSat.SNR
            lblSatSNR8.Top = pnStrength8.Top - lblSatSNR8.Height - 2
        Else
            lblSatNum8.Text = "XX"
            pnStrength8.BackColor = pnSatalite.BackColor
            pnStrength8.Height = 1
            pnStrength8.Top = lblSatNum8.Top - pnStrength8.Height - 2
            lblSatSNR8.Text = ""
            lblSatSNR8.Top = pnStrength8.Top - lblSatSNR8.Height - 2

        End If
        If nNumSat >= 9 + mnSatOffset Then

            oSat = moSatelites.Item(9 + mnSatOffset)
            lblSatNum9.Text = oSat.ID
            pnStrength9.BackColor = SatBackColor(oSat.Active)
            pnStrength9.Height = SatHeight(oSat.SNR)
            pnStrength9.Top = lblSatNum9.Top - pnStrength9.Height - 2
            lblSatSNR9.Text = oSat.SNR
            lblSatSNR9.Top = pnStrength9.Top - lblSatSNR9.Height - 2
        Else
            lblSatNum9.Text = "XX"
            pnStrength9.BackColor = pnSatalite.BackColor
            pnStrength9.Height = 1
            pnStrength9.Top = lblSatNum9.Top - pnStrength9.Height - 2
            lblSatSNR9.Text = ""
            lblSatSNR9.Top = pnStrength9.Top - lblSatSNR9.Height - 2

        End If
        If nNumSat >= 10 + mnSatOffset Then

            oSat = moSatelites.Item(10 + mnSatOffset)
            lblSatNum10.Text = oSat.ID
            pnStrength10.BackColor = SatBackColor(oSat.Active)
            pnStrength10.Height = SatHeight(oSat.SNR)
            pnStrength10.Top = lblSatNum10.Top - pnStrength10.Height - 2
            lblSatSNR10.Text = oSat.SNR
            lblSatSNR10.Top = pnStrength10.Top - lblSatSNR10.Height - 2
        Else
            lblSatNum10.Text = "XX"
            pnStrength10.BackColor = pnSatalite.BackColor
            pnStrength10.Height = 1
            pnStrength10.Top = lblSatNum10.Top - pnStrength10.Height - 2
            lblSatSNR10.Text = ""
            lblSatSNR10.Top = pnStrength10.Top - lblSatSNR10.Height - 2

        End If

    End Sub

    ''' <summary>
    ''' Returns green for an active satellite and blue for any other; the bars use it for their
    ''' colour.
    ''' </summary>
    Function SatBackColor(ByVal i_bolActive As Boolean) As System.Drawing.Color

        If i_bolActive = True Then
            SatBackColor = Drawing.Color.Green
        Else
            SatBackColor = Drawing.Color.Blue
        End If

    End Function
    ''' <summary>
    ''' Scales an SNR onto the vertical room left in pnSatalite, clamped at SNR 99. With a panel
    ''' height of 200 and a label height of 20, nExtra is 155: SNR 45 gives 45/99 × 155 ≈ 70.45,
    ''' which rounds to 70, and SNR 120 clamps to 155.
    ''' </summary>
    Function SatHeight(ByVal i_nSNR As Integer) As Integer
        Dim nExtra As Integer
        Dim pSNR As Double
        ' Zero or negative SNR gets one pixel, the same height as an empty slot, so the bar keeps
        ' a positive height.
        If i_nSNR <= 0 Then
            Return 1
        End If

        nExtra = pnSatalite.Height - lblSatNum1.Height * 2 - 5
        ' The / operator on two integers gives a Double in Visual Basic, so 45/99 stays at about
        ' 0.4545 instead of truncating to 0.
        pSNR = (i_nSNR / 99)
        If pSNR > 1 Then
            pSNR = 1
        End If
        ' CInt rounds to the nearest integer, and an exact .5 goes to the even neighbour.
        SatHeight = CInt((nExtra * pSNR))

    End Function
    ''' <summary>
    ''' moOptions is built first from PictureBox1's size, because the port number shown in
    ''' NumericUpDown1 is read from it a few lines later.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        moOptions = New GALBERA_Options(PictureBox1.Width, PictureBox1.Height)

        ' If copying the PTSDK common file fails, the form closes and Load returns before the keys
        ' are registered or the timer starts. Closing then runs with moKeyboard and moPower still
        ' Nothing, which its Nothing checks allow.
        If ShouldUsePTSDK() = True Then
            If CopyCommonPTSDKCommonFile() = False Then
                Me.Close()
                Return

            End If
            moPower = New PsionTeklogix.Power.PowerManagement

        End If

        ' Records the starting back colour before any later colour change.
        meFormStartColor = Me.BackColor
        NumericUpDown1.Value = moOptions.pnComPort

        UpdateSpeedLabel()

        ' These seven keys must match the seven that Closing unregisters and the cases handled in
        ' moKeyboard_KeyPressed.
        moKeyboard = New HotKeys

        moKeyboard.Register(Keys.Up)
        moKeyboard.Register(Keys.Down)
        moKeyboard.Register(Keys.Left)
        moKeyboard.Register(Keys.Right)
        moKeyboard.Register(Keys.F1)
        moKeyboard.Register(Keys.F3)
        moKeyboard.Register(Keys.F5)

        Me.Text = "PT GPS " + "v" + AppVersionNumber(2)

        ' The timer is enabled last, after the options and the keyboard object exist.
        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Stops the GPS first, then aborts any map load, then releases each object. Each release is
    ''' guarded by a Nothing test and followed by setting the field to Nothing, so this also runs
    ''' through after an early exit from Load.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        GPSStop()
        If Not moMapquest Is Nothing Then
            moMapquest.Abort()
        End If
        moMapquest = Nothing
        If Not moKeyboard Is Nothing Then
            moKeyboard.UnRegister(Keys.Up)
            moKeyboard.UnRegister(Keys.Down)
            moKeyboard.UnRegister(Keys.Left)
            moKeyboard.UnRegister(Keys.Right)
            moKeyboard.UnRegister(Keys.F1)
            moKeyboard.UnRegister(Keys.F3)
            moKeyboard.UnRegister(Keys.F5)

        End If

        moKeyboard = Nothing

        If Not moPower Is Nothing Then
            moPower.Dispose()

        End If
        moPower = Nothing

        If Not moOptions Is Nothing Then
            ' The port number from the spinner is copied into the options before Save, so the next
            ' Load shows the same port.
            moOptions.pnComPort = CInt(NumericUpDown1.Value)

            moOptions.Save()
        End If
        moOptions = Nothing

        If Not moBmpZoom Is Nothing Then
            moBmpZoom.Dispose()
        End If
        moBmpZoom = Nothing

        If Not moLargeMapBitmap Is Nothing Then
            moLargeMapBitmap.Dispose()
        End If
        moLargeMapBitmap = Nothing

        moLastSatUpdate = Nothing

    End Sub


    ''' <summary>
    ''' Only the stopped and running states act. In any other state a click just shows a message,
    ''' and neither GPSStart nor GPSStop is called.
    ''' </summary>
    Private Sub cmdGPSStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGPSStartStop.Click
        Select Case menuFormState
            Case eFormState.eFormState_Stopped
                GPSStart()
            Case eFormState.eFormState_Running
                GPSStop()

            Case Else
                MsgBox("Please Wait")
        End Select
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim osps As OpenNETCF.IO.Serial.Port
        Dim yData As Byte
        ' The port name is fixed here and does not come from the options. The baud rate does,
        ' while ByteSize is 8 to match the 8N1 framing set below.
        osps = New OpenNETCF.IO.Serial.Port("COM5:")

        osps.Settings.BaudRate = CType(moOptions.pnBuadRate, OpenNETCF.IO.Serial.BaudRates)
        osps.Settings.ByteSize = 8
        osps.Settings.Parity = OpenNETCF.IO.Serial.Parity.None
        osps.Settings.StopBits = OpenNETCF.IO.Serial.StopBits.One
        osps.Open()

        ' This loop runs on the form's thread and polls the port. It leaves through Cancel on a box
        ' showing received data, or when nothing has come in for the wait time set in the options.
        Dim ntimer As New FreqTimer
        ntimer.Reset()
        Do

            If osps.InBufferCount > 0 Then
                ' Each block read is shown as two-digit hex pairs separated by spaces; for
                ' example, a byte of value 10 becomes "0A ".
                Dim data() As Byte = osps.Input
                Dim str As String = ""

                For Each yData In data
                    str = str + Hex(yData).PadLeft(2, "0"c) + " "
                Next


                ' OK keeps polling. The timer reset that follows makes the wait time count from
                ' the last block received, not from the first open.
                If MsgBox(str, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Do
                End If
                Me.Refresh()
                ntimer.Reset()
            ElseIf ntimer.GetElapseTime > moOptions.pnTotalWaitTime Then
                MsgBox("No data received")
                Exit Do
            Else
                ' Empty polls sleep 250 ms each. The form is only refreshed after a data box is
                ' closed.
                Threading.Thread.Sleep(250)
            End If

        Loop

        ' Both exits from the loop, Cancel and timeout, reach this close and dispose.
        osps.Close()
        osps.Dispose()
        osps = Nothing

    End Sub

    ''' <summary>
    ''' Records the press point and the current offsets. MouseMove recomputes the offsets from these
    ''' originals on each move rather than adding up small steps.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        mbolIsDragging = True
        moDraggingStart.X = e.X
        moDraggingStart.Y = e.Y
        mnOffsetXOrig = mnOffsetX
        mnOffsetYOrig = mnOffsetY

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If mbolIsDragging = False Then
            Return
        End If
        ' Dragging right or down lowers the offset. With original offsets (100, 50), a press at
        ' (30, 40) and a move to (50, 30), the new offsets are X = 100 − 20 = 80 and Y = 50 + 10 =
        ' 60.
        mnOffsetX = mnOffsetXOrig - (e.X - moDraggingStart.X)

        mnOffsetY = mnOffsetYOrig - (e.Y - moDraggingStart.Y)
        ' The map is redrawn on every move event while the drag lasts.
        DrawMapImage()
    End Sub
    ''' <summary>
    ''' Ends the drag. The zeroed start point is not read again until the next MouseDown overwrites
    ''' it.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        mbolIsDragging = False
        moDraggingStart.X = 0
        moDraggingStart.Y = 0

    End Sub

    ''' <summary>
    ''' Hot keys act only while the map view is selected, which SetFormView marks through
    ''' mnuMap.Checked. sender carries the key code, hence the CInt cast.
    ''' </summary>
    Private Sub moKeyboard_KeyPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles moKeyboard.KeyPressed

        If mnuMap.Checked = False Then
            Return
        End If
        Select Case CInt(sender)
            Case Keys.F1
                ZoomIn()

            Case Keys.F3
                ZoomOut()

            Case Keys.Up
                ' Each arrow press shifts the pan by 5 pixels: Up and Left subtract from the
                ' offset, while Down and Right add to it.
                mnOffsetY = mnOffsetY - 5
                DrawMapImage()

            Case Keys.Down
                mnOffsetY = mnOffsetY + 5
                DrawMapImage()

            Case Keys.Left
                mnOffsetX = mnOffsetX - 5
                DrawMapImage()

            Case Keys.Right
                mnOffsetX = mnOffsetX + 5
                DrawMapImage()

            Case Keys.F5
                ManualRefreshMap()

        End Select

    End Sub

    Private Sub mnuRefreshMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefreshMap.Click
        ManualRefreshMap()
    End Sub

    Private Sub mnuAbortLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbortLoad.Click
        ' Only aborts a load object that exists. Unlike Closing, this handler leaves moMapquest
        ' set.
        If Not moMapquest Is Nothing Then
            moMapquest.Abort()
        End If

    End Sub

    Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
        ZoomIn()
    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        ZoomOut()

    End Sub

    Private Sub ListBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyUp
        If e.KeyData = Keys.Enter Then
            ' SelectedIndex is −1 when no row is selected, so Enter then does nothing.
            If ListBox1.SelectedIndex >= 0 Then
                MsgBox(ListBox1.SelectedItem)
            End If
        End If

    End Sub
#Region "MenuItems"
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' The dialog edits the shared moOptions object. After OK, the speed label is refreshed, and
    ''' export is restarted only if its type now differs from the running one, with the stop before
    ''' the start.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Dim fOptions As fGALBERA_Options

        fOptions = New fGALBERA_Options(moOptions)

        If fOptions.ShowDialog() = Windows.Forms.DialogResult.OK Then
            UpdateSpeedLabel()
            If penuCurrentExportType <> moOptions.penuExportType Then
                ExportStop()
                ExportStart()

            End If

        End If
        ' The dialog is disposed whether it returned OK or not.
        fOptions.Dispose()
        fOptions = Nothing


    End Sub

    ''' <summary>
    ''' The view menu items all go through SetFormView, which also keeps the check marks and the map
    ''' menu in step.
    ''' </summary>
    Private Sub mnuMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMap.Click
        SetFormView(eFormDisplayMode.eFormDisplayMode_Map)

    End Sub

    Private Sub mnuDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDebug.Click
        SetFormView(eFormDisplayMode.eFormDisplayMode_Log)

    End Sub

    Private Sub mnuSatalite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSatalite.Click
        SetFormView(eFormDisplayMode.eFormDisplayMode_Satalite)

    End Sub
    Private Sub mnuSatalitePOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSatalitePOS.Click
        SetFormView(eFormDisplayMode.eFormDisplayMode_SatalitePOS)

    End Sub
    Private Sub mnuSataliteDOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSataliteDOP.Click
        SetFormView(eFormDisplayMode.eFormDisplayMode_SataliteDOP)

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim oAbout As fAbout

        oAbout = New fAbout
        oAbout.ShowDialog()

        oAbout.Dispose()
        oAbout = Nothing


    End Sub
    Private Sub mnuShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHelp.Click
        Dim oHelp As fGALBERA_Help

        oHelp = New fGALBERA_Help
        oHelp.ShowDialog()

        oHelp.Dispose()
        oHelp = Nothing


    End Sub


#End Region

    ''' <summary>
    ''' Applies one colour to the form and five of its panels. pnSatalite is not among them, so its
    ''' colour, which UpdateSatPos copies to empty bars, does not change here.
    ''' </summary>
    Private Sub SetFormBackColor(ByVal i_eColor As System.Drawing.Color)
        pnGPSControls.BackColor = i_eColor
        pnStartStop.BackColor = i_eColor
        pnDebug.BackColor = i_eColor
        pnMap.BackColor = i_eColor
        pnSatalitePOS.BackColor = i_eColor
        pnSatelliteDOP.BackColor = i_eColor
        Me.BackColor = i_eColor

    End Sub

    ''' <summary>
    ''' Marks the start time that StateChanged measures from, and shows "NA" until that measurement
    ''' arrives.
    ''' </summary>
    Private Sub StateChangeStart()
        mdLastStateChangeTime = Now()
        txtStateChangeDuration.Text = "NA"

    End Sub
    Private Sub StateChanged(ByVal i_sMessage As String)
        Dim dDuration As Double
        Dim sDuraction As String

        ' Gives minutes since the last StateChangeStart as a Double, shown to two decimals; 90
        ' seconds gives "1.50".
        dDuration = (Now.Subtract(mdLastStateChangeTime).TotalMinutes)

        sDuraction = dDuration.ToString("0.00")

        AddDebug("State Change " + i_sMessage)
        AddDebug("Time Since Last Change " + sDuraction + " minutes")

        txtStateChangeDuration.Text = sDuraction

    End Sub
    ''' <summary>
    ''' Stacks the start/stop panel, then the GPS controls, then a display area that fills the rest
    ''' of the form. Every view panel gets pnDebug's bounds, so SetFormView can switch views by
    ''' visibility alone.
    ''' </summary>
    Private Sub PlaceFormObjects()

        ' Sets the size of the form and their cotents

        If IsWinCE() = True Then

            Me.WindowState = FormWindowState.Maximized
            ' On Windows CE the form is maximized, the top panel starts 24 pixels down, and 25
            ' pixels are left free at the bottom of the display area.
            pnStartStop.Top = 24
        Else
            WindowState = FormWindowState.Normal
            MinimizeBox = False
            pnStartStop.Top = 0
        End If

        pnStartStop.Left = 0
        pnStartStop.Width = Me.Width

        pnGPSControls.Top = pnStartStop.Top + pnStartStop.Height
        ' Centres the controls; with a form width of 240 and a panel width of 200, Left is 20.
        pnGPSControls.Left = CInt((Me.Width - pnGPSControls.Width) / 2)

        ' Set out the display window
        pnDebug.Left = 0
        pnDebug.Top = pnGPSControls.Top + pnGPSControls.Height
        pnDebug.Width = Me.Width - 2 * pnDebug.Left
        If IsWinCE() = True Then
            pnDebug.Height = Me.Height - pnDebug.Top - 25
        Else
            pnDebug.Height = Me.Height - pnDebug.Top

        End If

        ' Set out the listbox
        ListBox1.Left = 5
        ListBox1.Top = 0
        ' With Top at 0 the list fills its parent's full height, and Left 5 leaves a 5-pixel
        ' margin on each side.
        ListBox1.Height = ListBox1.Parent.Height - 2 * ListBox1.Top
        ListBox1.Width = ListBox1.Parent.Width - 2 * ListBox1.Left

        ' Set out the Map
        pnMap.Width = pnDebug.Width
        pnMap.Height = pnDebug.Height
        pnMap.Top = pnDebug.Top
        pnMap.Left = pnDebug.Left

        ' Set out the satalites
        pnSatalite.Width = pnDebug.Width
        pnSatalite.Height = pnDebug.Height
        pnSatalite.Top = pnDebug.Top
        pnSatalite.Left = pnDebug.Left

        ' Set out the satalite position

        pnSatalitePOS.BackColor = Me.BackColor
        pnSatalitePOS.Width = pnDebug.Width
        pnSatalitePOS.Height = pnDebug.Height
        pnSatalitePOS.Top = pnDebug.Top
        pnSatalitePOS.Left = pnDebug.Left

        pnSatelliteDOP.BackColor = Me.BackColor
        pnSatelliteDOP.Width = pnDebug.Width
        pnSatelliteDOP.Height = pnDebug.Height
        pnSatelliteDOP.Top = pnDebug.Top
        pnSatelliteDOP.Left = pnDebug.Left

        ' Width is also taken from the height, which makes the sky-plot area square and then
        ' centres it. With a panel of 240 by 182, the square is 180 and its Left is 30.
        pnStats.Height = pnSatalitePOS.Height - 2
        pnStats.Width = pnSatalitePOS.Height - 2
        pnStats.Top = 0
        pnStats.Left = CInt((pnSatalitePOS.Width - pnStats.Width) / 2)


        picSats.Top = 0
        picSats.Left = 0
        ' picSats fills the square, so the sky plot's rings stay circular.
        picSats.Width = pnStats.Width
        picSats.Height = pnStats.Height

        PictureBox1.Top = 0
        PictureBox1.Left = 0
        PictureBox1.Width = PictureBox1.Parent.Width
        PictureBox1.Height = PictureBox1.Parent.Height

        atxMapStatus.Left = 0
        ' Pins the map status box to the bottom of its parent at full width.
        atxMapStatus.Top = atxMapStatus.Parent.Height - atxMapStatus.Height

        atxMapStatus.Width = atxMapStatus.Parent.Width


    End Sub

    ''' <summary>
    ''' Hides all five view panels and clears their check marks, then shows only the requested one.
    ''' The map menu is enabled only in map mode, and a mode not listed leaves every panel hidden.
    ''' </summary>
    Private Sub SetFormView(ByVal i_eDisplaymode As eFormDisplayMode)

        pnMap.Visible = False
        pnDebug.Visible = False
        pnSatalite.Visible = False
        pnSatalitePOS.Visible = False

        mnuDebug.Checked = False
        mnuMap.Checked = False
        mnuSatalite.Checked = False
        mnuMainMap.Enabled = False
        mnuSatalitePOS.Checked = False
        pnSatelliteDOP.Visible = False
        mnuSataliteDOP.Checked = False

        Select Case i_eDisplaymode

            Case eFormDisplayMode.eFormDisplayMode_Log

                pnDebug.Visible = True
                mnuDebug.Checked = True
            Case eFormDisplayMode.eFormDisplayMode_Map

                pnMap.Visible = True
                mnuMap.Checked = True
                mnuMainMap.Enabled = True

            Case eFormDisplayMode.eFormDisplayMode_Satalite
                pnSatalite.Visible = True
                mnuSatalite.Checked = True

            Case eFormDisplayMode.eFormDisplayMode_SatalitePOS
                pnSatalitePOS.Visible = True
                mnuSatalitePOS.Checked = True

            Case eFormDisplayMode.eFormDisplayMode_SataliteDOP
                pnSatelliteDOP.Visible = True
                mnuSataliteDOP.Checked = True

        End Select
    End Sub

    ''' <summary>
    ''' Only stores the update and asks for a repaint; the drawing happens later in picSats_Paint.
    ''' </summary>
    Private Sub DisplaySatellites(ByVal oUpdateSat As UpdateSatellite)
        moUpdateSat = oUpdateSat
        picSats.Invalidate()

    End Sub


    ''' <summary>
    ''' Draws a polar sky plot: the centre is straight overhead, the outer ring is the horizon, and
    ''' rings are placed by the cosine of elevation. Nothing is drawn until DisplaySatellites has
    ''' stored an update, but the points come from moSatelites.
    ''' </summary>
    Private Sub picSats_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picSats.Paint
        Dim nAngle As Double
        Dim nDia As Double
        Dim nSatSx As Integer
        Dim nSatSy As Integer
        Dim oSat As Satellite
        Dim oBorderColor As Drawing.Pen
        Dim oFilledBrush As Drawing.Pen

        If moUpdateSat Is Nothing Then
            Exit Sub
        End If
        Dim oPen As New Drawing.Pen(Drawing.Color.DarkBlue)

        Dim ogrSat As Drawing.Graphics = e.Graphics

        Dim nCenterX As Integer = CInt(picSats.Width / 2)
        Dim nCenterY As Integer = CInt(picSats.Height / 2)

        ' The radius uses the shorter side less 20, leaving 10 pixels on each side; a 200 × 200
        ' box gives a radius of 90.
        Dim nRad As Double = (Min(picSats.Height, picSats.Width) - 20) / 2

        ' These angles are elevations of 0°, 90°, 60° and 30°. With a radius of 90 they give rings
        ' of 90, about 0, 45 and about 77.9 pixels.
        Dim daAngle() As Double = {0, PI / 2, PI / 3, PI / 6}


        For Each nAngle In daAngle

            nDia = Cos(nAngle) * nRad

            ogrSat.DrawEllipse( _
                                oPen, _
                                     CInt(Fix(nCenterX - nDia)), _
                                     CInt(Fix(nCenterY - nDia)), _
                                        CInt(Fix(2 * nDia)), _
                                        CInt(Fix(2 * nDia)))
        Next
        ' The small cross marks the centre, where a satellite at 90° elevation lands.
        ogrSat.DrawLine(oPen, nCenterX - 3, nCenterY, nCenterX + 3, nCenterY)
        ogrSat.DrawLine(oPen, nCenterX, nCenterY - 3, nCenterX, nCenterY + 3)

        oBorderColor = New Drawing.Pen(Drawing.Color.LightGoldenrodYellow)
        oFilledBrush = New Drawing.Pen(Drawing.Color.LightGreen)
        Dim oFont As New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
        Dim oTextBrush As New SolidBrush(Drawing.Color.Black)

        For Each oSat In moSatelites

            ' Azimuth runs clockwise from the top. y subtracts the cosine term because screen y
            ' grows downward. With a radius of 90, elevation 60 and azimuth 90, the point is 45
            ' pixels right of centre at centre height.
            nDia = Cos(oSat.Elevation * PI / 180) * nRad

            nSatSx = CInt(Fix(nCenterX + nDia * Sin(oSat.Azimuth * PI / 180)))
            nSatSy = CInt(Fix(nCenterY - nDia * Cos(oSat.Azimuth * PI / 180)))
            ' Both kinds are drawn as 4-pixel squares with a pen, differing only in colour, with
            ' the given point as the top-left corner.
            If oSat.Active = True Then
                ogrSat.DrawRectangle(oFilledBrush, nSatSx, nSatSy, 4, 4)
            Else
                ogrSat.DrawRectangle(oBorderColor, nSatSx, nSatSy, 4, 4)

            End If

            ' The ID is written 5 pixels right of and below the square's corner.
            ogrSat.DrawString(oSat.ID.ToString, oFont, _
                                              oTextBrush, nSatSx + 5, nSatSy + 5)
        Next

        ' The pens, font and brush are created on each paint and released here. The early exit
        ' above happens before any of them exist.
        oTextBrush.Dispose()
        oFont.Dispose()
        oFilledBrush.Dispose()
        oBorderColor.Dispose()
        oPen.Dispose()

    End Sub


End Class
