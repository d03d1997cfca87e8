' Shows the personal protective equipment list for the current location and makes the user check
' every mandatory item before moving on. BindPPEData fills lvPPE with the location's required
' items first, each marked "(*)", followed by the remaining items. Activating an item toggles its
' check. The ItemCheck handler then recolours the item and reveals imgNext. imgNext_Click opens
' frmJobSafety only when every "(*)" item is checked. The imgNext visibility flag also controls
' whether Activated reloads the list.
Imports System.Collections.Generic
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports ZendaRa
Imports OpenNETCF.WindowsCE.Hardware
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE

Public Class frmPPE

    ''' <summary>
    ''' Raises Changed as the system time's seconds value changes, which keeps lblDateTime current
    ''' through Time_Changed while the form is open.
    ''' </summary>
    Private WithEvents _statetime As SystemState = New SystemState(SystemProperty.TimeSeconds)


    Private Sub frmPPE_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        ' The list is rebuilt only while imgNext is hidden. Once any item has been checked,
        ' returning to the form keeps the existing list and its checks instead of reloading them.
        ' ResetForm hides imgNext so that the next activation reloads.
        If imgNext.Visible = False Then
            Call BindPPEData()
        End If
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(General.AppBtnNextPath)
        lvPPE.Items.Clear()
    End Sub

    ''' <summary>
    ''' Unchecking items here raises lvPPE_ItemCheck for each checked item, which restores their
    ''' default colours.
    ''' </summary>
    Public Sub ResetForm()
        imgNext.Visible = False
        Call ResetPPE()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub BindPPEData()

        Dim mobileHandler As New DeviceSpecHandler
        Dim mylistPPE As New List(Of DataEntities.tblPPE)

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        'Clear all items
        lvPPE.Items.Clear()

        'Get the lists PPE 
        Dim tblPPE As List(Of DataEntities.tblPPE)
        tblPPE = mobileHandler.GetAllPPE

        'LOCATIONS PPE
        Dim tblLocationPPE As List(Of DataEntities.tblLocationPPE)
        tblLocationPPE = mobileHandler.GetAllLocationPPE_for_Location(Globals.g_Location.location_id)

        ' Items are matched by ppe_id. For example, if the location requires ids 3 and 5 out of
        ' ids 1 to 6, the list shows 3(*) and 5(*), then 1, 2, 4 and 6.
        For Each _locationPPE As DataEntities.tblLocationPPE In tblLocationPPE
            For Each PPEItem As DataEntities.tblPPE In tblPPE
                If _locationPPE.ppe_id = PPEItem.ppe_id Then
                    Dim l As New ListViewItem
                    l.Tag = PPEItem.ppe_id
                    l.Text = PPEItem.ppe_item & "(*)"
                    l.ImageIndex = 0
                    l.BackColor = Color.White
                    l.ForeColor = Color.FromArgb(0, 85, 150)
                    lvPPE.Items.Add(l)
                    'Create a list of ppe that has been added to the required location ppe list
                    mylistPPE.Add(PPEItem)

                End If
            Next
        Next

        'Remove from the list of PPEItems the ones that was added during the filtering operation
        'to prevent duplication of ppe items
        For Each _PPEItem As DataEntities.tblPPE In mylistPPE
            ' The removed entries are the same objects taken from tblPPE, so only the unmarked
            ' items are left for the second pass.
            tblPPE.Remove(_PPEItem)
        Next

        'Add rest of items to the listview
        For Each _PPEItem As DataEntities.tblPPE In tblPPE
            Dim l As New ListViewItem
            l.Tag = _PPEItem.ppe_id
            l.Text = _PPEItem.ppe_item
            l.ImageIndex = 0
            l.BackColor = Color.White
            l.ForeColor = Color.FromArgb(0, 85, 150)
            lvPPE.Items.Add(l)
        Next

        ' Restores the wait cursor set at the start of loading.
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ResetPPE()
        '###
        'Unselect all the items in the lvPPE
        '###
        For Each x As ListViewItem In lvPPE.Items
            x.Selected = False
            x.Checked = False
            x.ForeColor = Color.FromArgb(0, 85, 150)
        Next
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmPurposeVisit.Show()
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()

        Dim message As New Message(AppConfig.messagesXmlFile)
        Dim checkItems As Boolean

        'Check for all the Mandatory PPE
        checkItems = True
        For Each checkingitem As ListViewItem In lvPPE.Items
            ' Mandatory items are recognised only by the "(*)" text added in BindPPEData, so both
            ' places must use the same marker.
            If checkingitem.Text.Contains("(*)") And checkingitem.Checked = False Then
                checkItems = False
                Exit For
            End If
        Next

        If checkItems = True Then
            frmJobSafety.Show()
            Me.Hide()
        Else
            MessageBox.Show("You must wear all the PPE marked with an (*) to enter site. You are not allowed access to this site. Please contact the Site Manager.", _
                                        "Select Your PPE", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End If

    End Sub

    Private Sub lvPPE_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPPE.ItemActivate
        Beep()
        ' Changing Checked raises lvPPE_ItemCheck, which applies the colour and imgNext changes.
        For Each itemindex As Integer In lvPPE.SelectedIndices
            Dim item As ListViewItem = lvPPE.Items(itemindex)
            If item.Selected = True Then
                If item.Checked Then
                    item.Checked = False
                Else
                    item.Checked = True
                End If
            End If
        Next

    End Sub

    Private Sub lvPPE_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvPPE.ItemCheck
        Dim item As ListViewItem = lvPPE.Items(e.Index)
        '1st click
        If e.CurrentValue = CheckState.Unchecked Then
            item.ForeColor = Color.FromArgb(0, 164, 228)
            item.Focused = False
            item.Selected = False
            imgNext.Visible = True
        Else
            item.Selected = False
            item.Focused = False
            item.BackColor = Color.White
            item.ForeColor = Color.FromArgb(0, 85, 150)
        End If

    End Sub

End Class
