' Shows a health and safety statement in a browser control and blocks moving on to the job safety
' form until the acceptance checkbox is ticked. Loading sets the button images, hooks device date
' changes to refresh the date label, and starts a 200 ms timer whose tick fills the browser and
' then stops the timer. Activation re-enables the timer, so the statement is bound again each time
' the form returns. Deactivation clears the checkbox, so the user must accept again on every
' visit.
Imports OpenNETCF.Windows
Imports Microsoft.WindowsMobile.Status
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities

Public Class frmHS
    ''' <summary>
    ''' Delays binding until just after the form is shown. Activated restarts it, and BindHSInfo
    ''' stops it after one successful bind.
    ''' </summary>
    Private t As New System.Windows.Forms.Timer
    Private ds As DataSet

#Region "Menu Event Handling"

    Private Sub frmHS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        t.Enabled = True
    End Sub

    Private Sub frmHS_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.ResetForm()
    End Sub

#End Region

    Private Sub frmHS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        imgBack.Image = New Bitmap(General.AppBtnBackPath)
        imgNext.Image = New Bitmap(General.AppBtnNextPath)
        ' The device date property raises Changed when it changes, and Time_Changed rewrites the
        ' label in the same "MMM d, HH:mm" format.
        General._state = New SystemState(SystemProperty.DeviceDate)
        AddHandler General._state.Changed, AddressOf Time_Changed

        AddHandler t.Tick, AddressOf BindHSInfo
        ' 200 ms gives the form a moment to paint before the wait cursor and browser load begin.
        t.Interval = 200
        t.Enabled = True
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs)
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Public Sub ResetForm()
        Me.chkAccept.Checked = False
    End Sub

    Private Sub BindHSInfo()
        Try
            Dim v_html As String = Nothing
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            ' Location text wins when it is not empty. Otherwise HS.htm is read line by line, and
            ' if that file is absent v_html stays Nothing.
            If g_Location.hs_text.Length = 0 Then
                Dim hs_file As String = General.AppPath & "\Library\Config\HS.htm"
                If IO.File.Exists(hs_file) Then
                    Try
                        Using sr As IO.StreamReader = New IO.StreamReader(hs_file)
                            Dim linData As String
                            Do
                                linData = sr.ReadLine
                                ' ReadLine strips line breaks, so each line is followed by a
                                ' line break. The final Nothing adds nothing.
                                If linData IsNot Nothing Then v_html &= linData & vbCrLf
                            Loop Until (linData Is Nothing)
                            sr.Close()
                        End Using
                    Catch ex As Exception
                        ' A read failure shows a fixed message in the browser instead of raising
                        ' an error.
                        v_html = "<p>Sorry, there was an error loading the Health and Safety text</p>"
                    End Try
                End If
            Else
                v_html = g_Location.hs_text
            End If
            ' Without this, the tick would reload the browser every 200 ms.
            t.Enabled = False
            wwwBrowser.DocumentText = v_html

        Catch ex As Exception
            ' Wraps any other failure. Finally still restores the cursor.
            Throw New SoldarixException("Error loading the Health and Safety statement", ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub OnGetLocationsComplete(ByVal ar As IAsyncResult)
        If ar.IsCompleted Then
        End If
    End Sub


    ''' <summary>
    ''' Nothing compares equal to String.Empty in Visual Basic, so an empty first table loads HS.htm
    ''' by path. With rows present, the column count is shown instead, for example 5 columns gives
    ''' "&lt;p&gt;5&lt;/p&gt;".
    ''' </summary>
    Public Sub UpdateBrowser(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim vhtml As String = Nothing
        If ds.Tables(0).Rows.Count > 0 Then
            vhtml = "<p>" & ds.Tables(0).Columns.Count.ToString & "</p>"
        End If
        If vhtml = String.Empty Then
            wwwBrowser.Url = New Uri(General.AppPath & "\Library\Config\HS.htm")
        Else
            wwwBrowser.DocumentText = vhtml
        End If
    End Sub

    ''' <summary>
    ''' If the logo bitmap cannot be created, a form error text from the messages XML file is shown.
    ''' </summary>
    Private Sub BindDetails()
        Try
            imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        Catch ex As Exception
            Dim msg As New ZendaRa.Message(AppConfig.messagesXmlFile)
            MessageBox.Show(msg.GetMessage("MainMessage", ZendaRa.Message.eMessage.FormError), My.Resources.application_name)
        End Try
    End Sub

    ''' <summary>
    ''' Back and Next both lead forward to frmJobSafety, and only when the checkbox is ticked.
    ''' Otherwise a warning is shown and the form stays.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click
        If Me.chkAccept.Checked = True Then
            frmJobSafety.Show()
            Me.Hide()
        Else
            Dim msg As New ZendaRa.Message(Utilities.AppConfig.messagesXmlFile)
            MessageBox.Show("Please ensure you have accepted the Site Rules by clicking the checkbox below before continuing", "Health and Safety", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click
        If Me.chkAccept.Checked = True Then
            frmJobSafety.Show()
            Me.Hide()
        Else
            Dim msg As New ZendaRa.Message(Utilities.AppConfig.messagesXmlFile)
            MessageBox.Show("Please ensure you have accepted the Site Rules by clicking the checkbox below before continuing", My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

End Class
