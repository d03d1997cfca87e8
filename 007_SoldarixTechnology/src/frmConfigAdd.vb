' Collects a new location's name, perimeter and optional GPS coordinates into the shared
' g_Location record, then returns to frmConfig. Two radio buttons switch the coordinate boxes
' between GPS-fed updates and the values already held in g_Location. A system-state watcher
' refreshes the clock label. Both navigation buttons hide this form and show frmConfig, so the
' form instance is reused rather than closed.
Imports Microsoft.WindowsMobile
Imports Microsoft.WindowsMobile.Status
Imports Microsoft.WindowsMobile.Forms
Imports Microsoft.WindowsMobile.Samples.Location

Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports Soldarix.Technology.Code.General


Public Class frmConfigAdd

#Region "Page Methods"

  ''' <summary>
  ''' Declared WithEvents so its Changed event drives Time_Changed; the clock label is set nowhere
  ''' else in this form.
  ''' </summary>
  Private WithEvents _statetime As SystemState = New SystemState(CType(37, SystemProperty))

  Private Sub frmConfigAdd_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
  End Sub
  Private Sub frmConfigAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

  End Sub
  Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    'Put user code to initialize the page here
    InputPanel1.Enabled = True

    ' New Bitmap throws if the file at either path is missing, which aborts the rest of Load.
    imgLogo.Image = New Bitmap(AppLogoPathLrg)
    imgNext.Image = New Bitmap(AppBtnFinishPath)
  End Sub
  Private Sub Time_Changed(ByVal sender As System.Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
    ' Produces text such as "Mar 5, 14:07", in 24-hour time with no year.
    lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
  End Sub
  ''' <summary>
  ''' The soft input panel shows while the name box has focus and hides when focus leaves it.
  ''' </summary>
  Private Sub txtLocationName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocationName.GotFocus
    InputPanel1.Enabled = True
  End Sub
  Private Sub txtLocationName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocationName.LostFocus
    InputPanel1.Enabled = False
  End Sub
#End Region ' Page Methods
  
#Region "GPS Methods"

  ' Delegate prototype to call methods from different threads.
  Private Delegate Sub ControlUpdater(ByVal c As Control, ByVal s As String)
  ''' <summary>
  ''' Position updates are handled through Invoke with the ControlUpdater delegate so the text
  ''' changes run on the form's thread. Updates are ignored while rbEnable is unchecked, and each
  ''' coordinate is written only when its own valid flag is set, so one fix can update latitude but
  ''' not longitude.
  ''' </summary>
  Private Sub gps_LocationChanged(ByVal sender As Object, ByVal args As LocationChangedEventArgs)
    Dim updateControlDelegate As ControlUpdater = AddressOf UpdateControl
    Dim position As GpsPosition = args.Position
    If rbEnable.Checked = True Then
      ' Set latitude.
      If position.LatitudeValid Then
        Invoke(updateControlDelegate, New Object() {txtGPSlat, position.Latitude.ToString})
      End If

      ' Set longitude.
      If position.LongitudeValid Then
        Invoke(updateControlDelegate, New Object() {txtGPSLon, position.Longitude.ToString})
      End If
    End If
  End Sub
  Private Sub UpdateControl(ByVal c As Control, ByVal s As String)
    c.Text = s
  End Sub
#End Region ' GPS Methods

#Region "Navigation"
  Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click
    frmConfig.Show()
    Me.Hide()

  End Sub
  ''' <summary>
  ''' The empty name is checked first, then the perimeter; either failure shows a warning and leaves
  ''' g_Location untouched.
  ''' </summary>
  Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click
    Dim message As New ZendaRa.Message(AppConfig.messagesXmlFile)

    'check location name has something in it.
    If txtLocationName.Text.Length <= 0 Then
      MessageBox.Show(message.GetMessage("ConfigMessage", 8), My.Resources.application_name, _
          MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

      Exit Sub
    End If
    'check perimeter is a number.
    If Not IsNumeric(txtGPSPerim.Text) Then
      MessageBox.Show(message.GetMessage("MainMessage", 17), My.Resources.application_name, _
          MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

      Exit Sub
    End If
    g_Location.is_current = chkCurrent.Checked
    g_Location.location_name = txtLocationName.Text
    ' CInt rounds "50.6" to 51.
    g_Location.gps_perimeter = CInt(txtGPSPerim.Text)
    g_Location.client_id = g_Device.client_id

    'pop up the ask the user if they want to save gps coordinates

    If IsNumeric(txtGPSlat.Text) And IsNumeric(txtGPSLon.Text) Then
      Dim result As New DialogResult
      result = MessageBox.Show(message.GetMessage("ConfigMessage", 14), My.Resources.application_name, _
           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

      If result = Windows.Forms.DialogResult.Yes Then
        g_Location.gps_latitude = GPSManager.GetLatitude
        g_Location.gps_longitude = GPSManager.GetLongitude
      End If

    End If

    frmConfig.Show()
    Me.Hide()
  End Sub
#End Region

#Region "GPS Enable/Disable"
  ''' <summary>
  ''' Clearing the other button raises its CheckedChanged, which does nothing because that button is
  ''' now unchecked; this keeps the pair exclusive without looping.
  ''' </summary>
  Private Sub rbEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEnable.CheckedChanged
    If rbEnable.Checked = True Then
      rbDisable.Checked = False
      txtGPSLon.Text = "Searching..."
      txtGPSlat.Text = "Searching..."
    End If
  End Sub

  Private Sub rbDisable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDisable.CheckedChanged
    If rbDisable.Checked = True Then
      rbEnable.Checked = False
      ' Shows the coordinates already stored in g_Location in place of live GPS values.
      txtGPSLon.Text = g_Location.gps_longitude.ToString
      txtGPSlat.Text = g_Location.gps_latitude.ToString
    End If
  End Sub
#End Region

#Region "Soft Input Panel"
  Private Sub imgSIP_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.InputPanel1.Enabled = True
  End Sub
#End Region

End Class
