' Shows the users present at the current location as an evacuation roll call, lets the operator
' tick them off, and hands over to the fingerprint registration form. The public
' is_evacuation_inprocess flag links the handlers: Activated fills the list only while the flag is
' False and then sets it, so returning to this form keeps the existing ticks. ResetForm clears the
' flag, so the next activation reloads the list. The Next image stays hidden until a list item's
' check state changes. A system clock notification keeps the time label current without polling.
Imports Soldarix.DataEntities
Imports OpenNETCF.WindowsCE
Imports ZendaRa.Code.Helpers
Imports Soldarix.Technology.Code.Utilities
Imports Microsoft.WindowsMobile.Status

Public Class frmEvacuation

    Dim WithEvents _statetime As New SystemState(SystemProperty.LocaleTime)
    ''' <summary>
    ''' Public, so other forms can read or set it; within this class ResetForm is the only place
    ''' that sets it back to False.
    ''' </summary>
    Public is_evacuation_inprocess As Boolean = False


    ''' <summary>
    ''' Runs on each activation, so location and time are refreshed every time, while the user list
    ''' is reloaded only when no evacuation is in process.
    ''' </summary>
    Private Sub frmEvacuation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        BindDetails()
        If is_evacuation_inprocess = False Then
            BindEvacData()
            imgNext.Visible = False 'then enable next button if at least one checkbox  is activated
            is_evacuation_inprocess = True
        End If
    End Sub

    Private Sub frmEvacuation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        imgNext.Image = New Bitmap(General.AppBtnNextPath)
        BindEvacuationTypeData()
    End Sub

    ''' <summary>
    ''' Raised by the LocaleTime system state whenever the device clock changes; it uses the same
    ''' format as BindDetails.
    ''' </summary>
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Public Sub ResetForm()
        imgNext.Visible = False
        is_evacuation_inprocess = False
    End Sub


#Region "Bind data to UI"

    Private Sub BindDetails()
        lblLocation.Text = g_Location.location_name
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm") 'get local datetime from device and remove seconds and millisec.

        ' Clears the scanner manager's shutdown flag each time the form is activated.
        Win32.Upek.ScanningManager.isShutDown = False
    End Sub

    Private Sub BindEvacuationTypeData()
        Dim obj As New LookupHandler
        ddlEvacType.DataSource = obj.GetAllEvacuationType
        ddlEvacType.DisplayMember = "evac_type_name"
        ddlEvacType.ValueMember = "evac_type_id"
    End Sub

    ''' <summary>
    ''' Rebuilds the list from GetPresetUsers for the current location; each row shows the full name
    ''' and the last login time, and Tag holds the user guid as a string.
    ''' </summary>
    Private Sub BindEvacData()
        Cursor.Current = Cursors.WaitCursor 'Total pause
        Cursor.Show()

        Dim obj As New ClientHandler
        Dim lst As List(Of tblUsers) = obj.GetPresetUsers(g_Location.location_id)

        ' Clearing first means a reset replaces every row and drops all ticks instead of
        ' appending.
        lvEvac.Items.Clear()
        Dim lvItem As ListViewItem
        For Each user As tblUsers In lst
            lvItem = New ListViewItem
            lvItem.Text = user.first_name & " " & user.last_name
            lvItem.Tag = user.user_guid.ToString()
            lvItem.BackColor = Color.White
            lvItem.ForeColor = Color.FromArgb(0, 85, 150)
            lvItem.SubItems.Add(Convert.ToDateTime(user.LastLogin).ToString("HH:mm"))

            lvEvac.Items.Add(lvItem)
        Next

        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "Event Handler - Screen Controls"

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click

        ' Back does nothing while the flag is False; with an empty list it leaves without asking,
        ' otherwise only after the user answers Yes.
        If is_evacuation_inprocess Then
            If lvEvac.Items.Count > 0 Then
                Dim query As DialogResult = MessageBox.Show("Evacuation is currently in process! Are you sure you want to do go back?", "Reset List", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                If query = DialogResult.Yes Then
                    ResetForm()
                    frmAdmin.Show()
                    Me.Hide()
                End If
            Else
                ResetForm()
                frmAdmin.Show()
                Me.Hide()
            End If

        End If
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        is_evacuation_inprocess = True
        frmEvacuationFingerRegister.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Fires on any check-state change, including an uncheck, so once shown Next stays visible
    ''' until ResetForm hides it.
    ''' </summary>
    Private Sub lvEvac_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvEvac.ItemCheck
        imgNext.Visible = True
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Starts True, so an empty list counts as fully evacuated; for example, three rows with
        ' one unchecked set it to False and the stronger warning is shown.
        Dim success As Boolean = True
        For Each item As ListViewItem In lvEvac.Items
            If item.Checked = False Then
                success = False
            End If
        Next
        Dim query As DialogResult
        If success = True Then
            query = MessageBox.Show("This will reset and create a new evacuation list. Are you sure you want to do this?", "Reset List", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            query = MessageBox.Show("There are Individuals who are still not evacuated! Are you sure you want reset and create a new list?", "Reset List", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If


        ' Only the list is rebuilt; the flag and the visibility of Next are left as they are.
        If query = DialogResult.Yes Then
            BindEvacData()
        End If
    End Sub


#End Region

End Class
