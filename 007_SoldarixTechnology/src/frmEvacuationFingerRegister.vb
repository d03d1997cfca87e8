Imports System.IO
Imports System.Xml
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports ZendaRa.Code.Helpers.Win32.Upek
Imports Innovatrics.IEngine
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities

''' <summary>
''' The person confirming the roll call is identified by fingerprint, as frmStart identifies a
''' user signing in. The match becomes g_User, whose signature frmEvacuationSignature then takes.
''' </summary>
Partial Public Class frmEvacuationFingerRegister

    Private WithEvents _statetime As New SystemState(SystemProperty.Time)

    Private Delegate Sub SearchFingerPrintsDelegate()

    ''' <summary>
    ''' The sensor keeps only a raw pointer to the callback, so the delegate is held here for as
    ''' long as the form lives.
    ''' </summary>
    Private _fingerprint_available As DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler

    ''' <summary>
    ''' Set once a finger matched; the sensor is then left alone until Back or Next.
    ''' </summary>
    Private _is_identified As Boolean = False

#Region " Form Events "

    ''' <summary>
    ''' The admin menu can be reached without frmStart ever loading, so the sensor is set up here
    ''' too.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
            imgBack.Image = New Bitmap(General.AppBtnBackPath)
            imgNext.Image = New Bitmap(General.AppBtnNextPath)

            If frmFingerRegister.InitSensor(General._bwsensor_evacuation) Then
                AddHandler General._bwsensor_evacuation.RunWorkerCompleted, AddressOf ScanFingerPrint_RunWorkerCompleted
            End If
            _fingerprint_available = New DorsaVel.ClsUpek.OnFingerPrintAvailableEventHandler(AddressOf ReceivedFingerprint)
        Catch ex As Exception
            Throw New SoldarixException("Error initialising UPEK Sensor on page load (frmEvacuationFingerRegister)", ex)
        End Try
    End Sub

    Private Sub frmEvacuationFingerRegister_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lblLocation.Text = g_Location.location_name
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        If Not _is_identified Then
            frmFingerRegister.StartSensor(_fingerprint_available, General._bwsensor_evacuation)
        End If
    End Sub

    Private Sub frmEvacuationFingerRegister_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        frmFingerRegister.StopSensor()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    ''' <summary>
    ''' Each visit asks for the finger again, also when coming back from the signature.
    ''' </summary>
    Public Sub ResetForm()
        _is_identified = False
        pbFingerPrint.Image = Nothing
        imgNext.Visible = False
        lblMessage.Text = "Touch your finger on the sensor"
    End Sub

#End Region

#Region " Sensor "

    Private Sub ScanFingerPrint_RunWorkerCompleted(ByVal sender As Object, ByVal e As OpenNETCF.ComponentModel.RunWorkerCompletedEventArgs)
        If Not e.Error Is Nothing Then
            MessageBox.Show(e.Error.Message)
        Else
            If e.Cancelled Then Exit Sub
            ' 0 means a finger was captured into ScanningManager.FingerPrint.
            If Convert.ToInt32(e.Result.ToString()) = 0 Then
                SearchFingerPrints()
            End If
            ' The loop goes on until a finger matched or Back sets isShutDown.
            If ScanningManager.isShutDown = False And Not _is_identified Then
                If General._bwsensor_evacuation.IsBusy = False Then General._bwsensor_evacuation.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sensor callback, which may run off the UI thread. Display and search marshal
    ''' themselves through Invoke.
    ''' </summary>
    Public Sub ReceivedFingerprint()
        frmFingerRegister.DisplayFingerPrintImage(pbFingerPrint, frmFingerRegister.ReadCapturedFingerprint())

        ' As on frmStart, a print at or under the minimum quality is not searched.
        If ScanningManager.FingerQuality > ScanningManager.Quality Then
            SearchFingerPrints()
        Else
            General.UpdateControlText(Me, lblMessage, "Poor image, please touch your finger again")
        End If
    End Sub

    ''' <summary>
    ''' A valid match loads the user from tblUsers into g_User and shows Next; any other print
    ''' asks again.
    ''' </summary>
    Public Sub SearchFingerPrints()
        If InvokeRequired Then
            Me.Invoke(New SearchFingerPrintsDelegate(AddressOf SearchFingerPrints), New Object() {})
            Exit Sub
        End If

        ' A print arriving after the match changes nothing.
        If _is_identified Then Exit Sub

        Try
            lblMessage.Text = "Scanning..."
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            Beep()

            Dim myb As Bitmap = frmFingerRegister.CapturedBitmap()
            frmFingerRegister.DisplayFingerPrintImage(pbFingerPrint, myb)

            Dim probe As Fingerprint = New Fingerprint(myb)
            Dim matches As SearchResult = General._idkit.Find(probe)
            If matches.Best.Valid Then
                ' CustomData is the <user user_guid=... fingerprint_guid=...> element that
                ' General.LoadFingerPrints and frmSignature register with each user.
                Dim found As User = General._idkit.GetUser(matches.Best.Id)
                Dim foundXml As XmlDocument = New XmlDocument()
                foundXml.Load(New MemoryStream(found.CustomData))

                Dim client_handler As ClientHandler = New ClientHandler()
                g_User = client_handler.GetUser(New Guid(foundXml.DocumentElement.GetAttribute("user_guid")))

                _is_identified = True
                frmFingerRegister.StopSensor()
                lblMessage.Text = g_User.first_name & " " & g_User.last_name & ", press next to sign"
                imgNext.Visible = True
            Else
                lblMessage.Text = "Fingerprint not recognised, please try again"
            End If
        Catch ex As Exception
            Throw New SoldarixException("Error with scanning for fingerprint", ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region " Buttons "

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmFingerRegister.StopSensor()
        ResetForm()
        frmEvacuation.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Next is shown only once a finger matched, so g_User is the confirming person.
    ''' </summary>
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        ResetForm()
        frmEvacuationSignature.Show()
        Me.Hide()
    End Sub

#End Region

End Class
