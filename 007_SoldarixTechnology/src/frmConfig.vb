' Lets the user choose which stored location is current on the device. Each activation creates a
' fresh DeviceSpecHandler, fills the header labels and reloads the location list through that
' handler. Deactivation disposes the handler, so handler calls only work while the form is active.
' Picking a location, either by changing the selection or by pressing Edit, loads it into the
' shared g_Location, marks it current and saves it. The Finish image passes control to frmHome,
' and the Back image returns to frmAdmin.
Imports Soldarix.DataEntities
Imports Soldarix.Technology.Code

Imports OpenNETCF.WindowsCE
Imports Soldarix.Technology.Code.Utilities


Imports Microsoft.WindowsCE.Forms


Imports Microsoft.WindowsMobile.Status



Public Class frmConfig

    Public Shared objForm2 As Form

    ''' <summary>
    ''' Watches the device clock and raises Changed when the time moves, which keeps the date label
    ''' current without a timer.
    ''' </summary>
    Dim WithEvents _statetime As New SystemState(SystemProperty.Time)
    Dim locationHander As DeviceSpecHandler


    Private Sub frmConfig_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' A new handler is built on each activation because Deactivate disposes the previous one.
        locationHander = New DeviceSpecHandler
        Try
            Me.SuspendLayout()
            lblLocation.Text = g_Location.location_name
            lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
            Me.lblDeviceID.Text = DeviceManagement.GetDeviceID.ToString
            BindData()
            System.Windows.Forms.Cursor.Current = Cursors.Default
            frmSyncProgress.Hide()

            Me.ResumeLayout()
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.ResumeLayout()
            MsgBox("Sorry there was a problem loading the Locations. Please contact IT support.", vbExclamation + vbApplicationModal, My.Resources.application_name)
            Exit Sub
        End Try

    End Sub

    Private Sub frmConfig_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.locationHander.Dispose()
    End Sub

    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        objForm2 = Me
        Me.imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        Me.imgBack.Image = New Bitmap(General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(General.AppBtnFinishPath)
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub
#Region "Categories"

    Private Sub BindData()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim dataList As List(Of tblLocations) = Me.locationHander.GetAllLocation 'Call database query method
        ' Clearing the list resets SelectedIndex to -1, so the list has no selection unless some
        ' row is flagged current.
        ddlLocation.Items.Clear()

        Dim nIndex As Integer = 0
        For Each data As tblLocations In dataList
            'Set values to the listbox
            nIndex = Me.ddlLocation.Items.Add(New General.MyList(data.location_name, CType(data.location_id, String)))
            ' If several rows have is_current set, the last one keeps the selection. Setting
            ' SelectedIndex also fires ddlLocation_SelectedIndexChanged, which saves that location
            ' as current again.
            If data.is_current Then
                Me.ddlLocation.SelectedIndex = nIndex
            End If
        Next

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Private Sub ddlLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlLocation.SelectedIndexChanged
        ' Skips the -1 index that a cleared or empty list produces.
        If Me.ddlLocation.SelectedIndex < 0 Then Exit Sub
        Dim selected As General.MyList = CType(Me.ddlLocation.Items(Me.ddlLocation.SelectedIndex), General.MyList)
        ' ItemData holds the location id as text, so it is parsed back to Integer before the
        ' lookup.
        g_Location = Me.locationHander.GetLocation(Integer.Parse(selected.ItemData))
        g_Location.is_current = True
        Me.locationHander.SetLocationCurrent(g_Location)
    End Sub
#End Region

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Repeats the selection save so that frmConfigEdit opens with g_Location set to the chosen
        ' row.
        If Me.ddlLocation.SelectedIndex < 0 Then Exit Sub
        Dim selected As General.MyList = CType(Me.ddlLocation.Items(Me.ddlLocation.SelectedIndex), General.MyList)
        g_Location = Me.locationHander.GetLocation(Integer.Parse(selected.ItemData))
        g_Location.is_current = True
        Me.locationHander.SetLocationCurrent(g_Location)
        frmConfigEdit.Show()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        ' frmHome is shown only in the Config state. In any other state it is only brought forward
        ' and rebound.
        If (General.AppUserState = General.ApplicationUserState.Config) Then
            frmHome.Show()
        End If
        frmHome.BringToFront()
        frmHome.Focus()
        frmHome.BindLocation()
        objForm2.Activate()
        ' Lets pending window messages run before this form hides.
        Application.DoEvents()
        Me.Hide()
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        frmAdmin.Show()
        Me.Hide()
    End Sub

End Class
