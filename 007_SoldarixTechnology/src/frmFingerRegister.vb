Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports ZendaRa.Code.Helpers.Win32.Upek
Imports Innovatrics.IEngine
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' Step 4 of the registration: the new user lays the same finger on the sensor three times. Each
''' good print becomes one template in FingerPrintTemplateDetails, which frmSignature imports as
''' ANSI and stores as the user's three tblFingerPrints rows.
''' </summary>
Partial Public Class frmFingerRegister

    Private Const FINGERPRINT_COUNT As Integer = 3

    Private WithEvents _statetime As New SystemState(SystemProperty.Time)

    Private Delegate Sub RegisterFingerPrintDelegate()

    ''' <summary>
    ''' The sensor keeps only a raw pointer to the callback, so the delegate is held here for as
    ''' long as the form lives.
    ''' </summary>
    Private _fingerprint_available As DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler

    ''' <summary>
    ''' How many of the three templates are taken. ResetForm sets it back to 0.
    ''' </summary>
    Private _fingerprint_num As Integer = 0

#Region " Form Events "

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
            imgBack.Image = New Bitmap(General.AppBtnBackPath)
            imgNext.Image = New Bitmap(General.AppBtnNextPath)

            If InitSensor(General._bwsensor_register) Then
                AddHandler General._bwsensor_register.RunWorkerCompleted, AddressOf ScanFingerPrint_RunWorkerCompleted
            End If
            _fingerprint_available = New DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler(AddressOf ReceivedFingerprint)
        Catch ex As Exception
            Throw New SoldarixException("Error initialising UPEK Sensor on page load (frmFingerRegister)", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reading goes on only while prints are missing, so coming back from frmPurposeVisit keeps the
    ''' three templates taken.
    ''' </summary>
    Private Sub frmFingerRegister_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        If _fingerprint_num < FINGERPRINT_COUNT Then
            StartSensor(_fingerprint_available, General._bwsensor_register)
        End If
    End Sub

    Private Sub frmFingerRegister_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        StopSensor()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    ''' <summary>
    ''' Drops the three templates, so the next registration starts with the first print. Called by
    ''' frmFirstTime and frmSignature, also before the form was ever shown.
    ''' </summary>
    Public Sub ResetForm()
        _fingerprint_num = 0
        ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template1 = Nothing
        ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template2 = Nothing
        ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template3 = Nothing
        pbFingerPrint.Image = Nothing
        imgNext.Visible = False
        lblMessage.Text = PromptText()
    End Sub

#End Region

#Region " Sensor (shared with frmEvacuationFingerRegister) "

    ''' <summary>
    ''' Powers the sensor and reads its version as frmStart does, since every sensor call branches
    ''' on the version. True for an older sensor, which scans in the form's own background worker:
    ''' the form then adds its RunWorkerCompleted handler, once, from Page_Load.
    ''' </summary>
    Friend Shared Function InitSensor(ByVal worker As OpenNETCF.ComponentModel.BackgroundWorker) As Boolean
        ScanningManager.powerUPEKSensor()
        ScanningManager.UPEKSensorVersion = CInt(ScanningManager.GetUPEKSensorVersion())
        ScanningManager.Quality = 50

        If ScanningManager.UPEKSensorVersion >= 5 Then Return False

        ScanningManager.Timeout = 5000
        worker.WorkerReportsProgress = True
        worker.WorkerSupportsCancellation = True
        AddHandler worker.DoWork, AddressOf ScanFingerPrint_DoWork
        Return True
    End Function

    Private Shared Sub ScanFingerPrint_DoWork(ByVal sender As Object, ByVal e As OpenNETCF.ComponentModel.DoWorkEventArgs)
        ' This runs on the worker thread, so it must not touch any controls.
        If CType(sender, OpenNETCF.ComponentModel.BackgroundWorker).CancellationPending Then
            e.Cancel = True
        Else
            e.Result = ScanningManager.ScanFinger()
        End If
    End Sub

    ''' <summary>
    ''' Starts reading: the newer reader calls back through callback, older sensors scan in the
    ''' worker's loop.
    ''' </summary>
    Friend Shared Sub StartSensor(ByVal callback As DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler, ByVal worker As OpenNETCF.ComponentModel.BackgroundWorker)
        Select Case ScanningManager.UPEKSensorVersion
            Case Is >= 5
                ' ReadCapturedFingerprint loads the bitmap from this same file, through GDI+, which
                ' takes no backslash paths here.
                ScanningManager.UpekReader.FileName = General.AppPath & "/Library/Images/FingerPrint.bmp"
                If ScanningManager.IsOpened = False Then
                    If ScanningManager.UpekReader.OpenReader() = DorsaVel.RCPC.MM_OK Then
                        ScanningManager.IsOpened = True
                    Else
                        ScanningManager.UpekReader.CloseReader()
                    End If
                End If

                ' Only the file callback is used: a print that came through both callbacks would be
                ' taken twice.
                ScanningManager.UpekReader.UnRegisterFingerPrintAvailableMemoryEvent()
                ScanningManager.UpekReader.RegisterFingerPrintAvailableEvent(callback)

                If ScanningManager.IsOpened And ScanningManager.IsReading = False Then
                    If ScanningManager.UpekReader.StartReading(True) = DorsaVel.RCPC.MM_OK Then
                        ScanningManager.IsReading = True
                    Else
                        MessageBox.Show("Error opening reading from the sensor. Please try again or re-boot.", "Fingerprint Sensor", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
                    End If
                End If

            Case Is <= 5
                ScanningManager.isShutDown = False
                If worker.IsBusy = False Then worker.RunWorkerAsync()
        End Select
    End Sub

    ''' <summary>
    ''' Prints stop coming to the form: the callback is detached, or the worker's loop ends after
    ''' its current scan.
    ''' </summary>
    Friend Shared Sub StopSensor()
        Select Case ScanningManager.UPEKSensorVersion
            Case Is >= 5
                ScanningManager.UpekReader.UnRegisterFingerPrintAvailableEvent()
            Case Is <= 5
                ScanningManager.isShutDown = True
        End Select
    End Sub

    ''' <summary>
    ''' Reads the newer reader's capture file into FingerPrintBMP and rates it. A copy is kept so
    ''' the file stays free for the sensor's next write.
    ''' </summary>
    Friend Shared Function ReadCapturedFingerprint() As Bitmap
        Dim bmp As Bitmap
        Using captured As New Bitmap(ScanningManager.UpekReader.FileName)
            bmp = New Bitmap(captured)
        End Using
        ScanningManager.FingerQuality = ScanningManager.calculateQuality(bmp)
        ScanningManager.FingerPrintBMP = bmp
        Return bmp
    End Function

    ''' <summary>
    ''' The last print as a bitmap: the newer reader's file image, or an older sensor's raw buffer
    ''' converted by IDKit.
    ''' </summary>
    Friend Shared Function CapturedBitmap() As Bitmap
        If ScanningManager.UPEKSensorVersion >= 5 Then
            Return ScanningManager.FingerPrintBMP
        End If
        Return General._idkit.ConvertRaw2Bmp(ScanningManager.FingerPrint, UpekTouchChip.XMAX, UpekTouchChip.YMAX)
    End Function

    ''' <summary>
    ''' Shows a print in a finger form's picture box. Calls from the sensor's thread are marshalled
    ''' onto the UI thread first.
    ''' </summary>
    Friend Shared Sub DisplayFingerPrintImage(ByVal pb As PictureBox, ByVal bmp As Bitmap)
        If pb.InvokeRequired Then
            pb.Invoke(New Action(Of PictureBox, Bitmap)(AddressOf DisplayFingerPrintImage), pb, bmp)
        Else
            pb.Image = bmp
        End If
    End Sub

    Private Sub ScanFingerPrint_RunWorkerCompleted(ByVal sender As Object, ByVal e As OpenNETCF.ComponentModel.RunWorkerCompletedEventArgs)
        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        Else
            If e.Cancelled Then Exit Sub
            ' 0 means a finger was captured into ScanningManager.FingerPrint.
            If Convert.ToInt32(e.Result.ToString()) = 0 Then
                RegisterFingerPrint()
            End If
            ' The loop goes on until the three prints are taken or Back sets isShutDown.
            If ScanningManager.isShutDown = False And _fingerprint_num < FINGERPRINT_COUNT Then
                If General._bwsensor_register.IsBusy = False Then General._bwsensor_register.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sensor callback, which may run off the UI thread. Display and registration marshal
    ''' themselves through Invoke.
    ''' </summary>
    Public Sub ReceivedFingerprint()
        DisplayFingerPrintImage(pbFingerPrint, ReadCapturedFingerprint())

        ' As on frmStart, a print at or under the minimum quality is dropped and the user asked
        ' again.
        If ScanningManager.FingerQuality > ScanningManager.Quality Then
            RegisterFingerPrint()
        Else
            General.UpdateControlText(Me, lblMessage, "Poor image, please try again. " & PromptText())
        End If
    End Sub

    ''' <summary>
    ''' Turns the last print into an ANSI template and keeps it in the next free slot, showing
    ''' frmFingerProgress ("n of 3") while it works.
    ''' </summary>
    Public Sub RegisterFingerPrint()
        If InvokeRequired Then
            Me.Invoke(New RegisterFingerPrintDelegate(AddressOf RegisterFingerPrint), New Object() {})
            Exit Sub
        End If

        ' Prints arriving after the third are ignored.
        If _fingerprint_num >= FINGERPRINT_COUNT Then Exit Sub

        Try
            Beep()
            Cursor.Current = Cursors.WaitCursor

            Dim myb As Bitmap = CapturedBitmap()
            DisplayFingerPrintImage(pbFingerPrint, myb)

            frmFingerProgress.Show()
            frmFingerProgress.UpdateFingerPrintNum(_fingerprint_num + 1)
            frmFingerProgress.UpdateProgressBar(20)

            Dim probe As New Fingerprint(myb)
            frmFingerProgress.UpdateProgressBar(60)
            Dim template As Byte() = probe.ExportTemplate(TemplateFormat.Ansi)

            Select Case _fingerprint_num
                Case 0
                    ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template1 = template
                Case 1
                    ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template2 = template
                Case 2
                    ZendaRa.Code.FingerPrintTemplateDetails.fingerprint_template3 = template
            End Select
            _fingerprint_num += 1

            frmFingerProgress.UpdateProgressBar(100)
            frmFingerProgress.Hide()
            Me.BringToFront()

            If _fingerprint_num >= FINGERPRINT_COUNT Then
                StopSensor()
                lblMessage.Text = "Fingerprints registered, press next to continue"
                imgNext.Visible = True
            Else
                lblMessage.Text = PromptText()
            End If
        Catch ex As Exception
            Throw New SoldarixException("Error registering the fingerprint", ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Function PromptText() As String
        If _fingerprint_num = 0 Then
            Return "Touch your finger on the sensor (1 of 3)"
        End If
        Return "Touch the same finger again (" & (_fingerprint_num + 1).ToString & " of 3)"
    End Function

#End Region

#Region " Buttons "

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        StopSensor()
        frmUserMobile.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Next is shown only once the three templates are taken.
    ''' </summary>
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        StopSensor()
        frmPurposeVisit.Show()
        Me.Hide()
    End Sub

#End Region

End Class
