' Captures a signature on a touch pad to confirm an evacuation, saves it as a GIF and records the
' evacuation through FinalHandler, plus one linked row per person checked off. Each activation
' puts back the sign-here background and hides the finish button. Tapping the pad clears that
' background and shows the button, so finishing needs at least one tap first. Finishing reads the
' list on frmEvacuation and turns recorded people green so later passes skip them. It then returns
' to frmAdmin when nobody is left, or to the list otherwise, using the shared g_User, g_Location
' and g_Device.
Imports System.Data.SqlServerCe
Imports System.IO
Imports Soldarix.DataEntities
Imports System.Drawing.Imaging
Imports Microsoft.WindowsMobile.Status
Imports ZendaRa.Code.Helpers.Win32.Upek
Imports Soldarix.Technology.Code.Utilities
Imports OpenNETCF.WindowsCE

Public Class frmEvacuationSignature

#Region "Properties"
    ''' <summary>
    ''' Folder for the saved signature file; the same last_signature.gif name is overwritten on
    ''' every finish.
    ''' </summary>
    Dim SignaturePath As String = General.AppPath & "/Library/Images/Signatures/"

#End Region

#Region "Events"

    Private Sub frmEvacuationSignature_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' The old background is disposed only after the new one is assigned, so the control never
        ' points at a disposed image.
        Dim oldBackground As Image = imgSignature.BackgroundImage
        imgSignature.BackgroundImage = New Bitmap(General.AppBgSignHerePath)
        If oldBackground IsNot Nothing Then oldBackground.Dispose()
        imgSignature.Clear()
        showNext(False)

        ScanningManager.isShutDown = False
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        lblLocation.Text = g_Location.location_name
        lblMessage.Text = g_User.first_name & ", please sign below to confirm successful evacuation"

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        imgLogo.Image = New Bitmap(General.AppLogoPathLrg)
        imgBack.Image = New Bitmap(General.AppBtnBackPath)
        imgNext.Image = New Bitmap(General.AppBtnFinishPath)
        imgSignature.BackgroundImage = New Bitmap(General.AppBgSignHerePath)

    End Sub

#End Region

#Region "Methods"
    Public Sub ResetForm()
        imgSignature.Clear()
        showNext(False)
    End Sub

    ''' <summary>
    ''' Watches the device clock so the date label stays current while the form is open.
    ''' </summary>
    Private WithEvents _statetime As SystemState = New SystemState(SystemProperty.Time)

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub
    Public Sub showNext(ByVal value As Boolean)

        If value Then
            imgNext.Visible = True
        Else
            imgNext.Visible = False
        End If

    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        imgSignature.BackgroundImage = New Bitmap(General.AppBgSignHerePath)
        imgSignature.Clear()
        showNext(False)
    End Sub

    ''' <summary>
    ''' The first tap removes the prompt image and enables finishing; later taps only keep the
    ''' button visible.
    ''' </summary>
    Private Sub imgSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgSignature.Click
        If Not imgSignature.BackgroundImage Is Nothing Then
            imgSignature.BackgroundImage = Nothing
        End If
        showNext(True)
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        Dim imagePath As String = "last_signature.gif"
        imagePath = Path.Combine(SignaturePath, imagePath)

        ' The pad image is written to disk as GIF and read back, so the stored signature bytes are
        ' GIF-encoded.
        Dim bmp As New Bitmap(imgSignature.ToBitmap)
        bmp.Save(imagePath, Imaging.ImageFormat.Gif)
        bmp.Dispose()

        Dim fs As New FileStream(imagePath, FileMode.Open)
        ' The VB array bound is an upper index, so Length - 1 gives exactly Length bytes; a
        ' 2048-byte file gives indices 0 to 2047.
        Dim bytes(CInt(fs.Length) - 1) As Byte
        fs.Read(bytes, 0, CInt(fs.Length))
        fs.Close()


        Dim evac As New tblEvacuation
        With evac
            .evac_guid = Guid.NewGuid
            .device_id = g_Device.device_id
            .location_id = g_Location.location_id
            ' The evacuation type comes from the selection on frmEvacuation, which must still hold
            ' its state.
            .evac_type_id = CInt(frmEvacuation.ddlEvacType.SelectedValue)
            .evac_date = DateTimeHelper.LocalTime
            .evac_signature = bytes
            .user_guid = g_User.user_guid
        End With
        Dim h As New FinalHandler
        h.InsertEvacuations(evac, True)

        'Loop through the listview and insert the tblevacuationusers record
        Dim allEvacuated As Boolean = True
        For Each li As ListViewItem In frmEvacuation.lvEvac.Items
            ' Green marks people recorded in an earlier pass. For example, with one checked item,
            ' one green item and one unchecked item, there is one insert, the unchecked item turns
            ' red and allEvacuated becomes False.
            If li.Checked AndAlso li.BackColor <> Color.Green Then
                Dim ev As New tblEvacuationUsers
                With ev
                    .evac_user_guid = Guid.NewGuid
                    .evac_guid = evac.evac_guid
                    .user_guid = New Guid(li.Tag.ToString)
                End With
                h.InsertEvacuationUsers(ev, True)
                li.BackColor = Color.Green
                li.ForeColor = Color.White
            ElseIf li.BackColor <> Color.Green Then
                'This pandeps have not been checked off as evacuated but have ben documented and
                'have not been evacuated
                li.ForeColor = Color.Red
                allEvacuated = False
            End If
        Next

        Cursor.Current = Cursors.Default

        If allEvacuated = True Then
            'Reset List
            MessageBox.Show("All Individuals registered on this device have safely evacuated this location", "Evacuation", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ' A full evacuation clears the list form before returning to admin.
            frmEvacuation.ResetForm()
            frmAdmin.Show()
            Me.Hide()
        Else
            MessageBox.Show("WARNING! There are Individuals who have not evacuated! Press OK to continue back to the evacuation list", "Reset List", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            ' Returning to the list lets remaining people be checked and signed for in a further
            ' pass.
            frmEvacuation.Show()
            Me.Hide()
        End If

    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click

        Beep()
        ' Going back keeps the current signature, though the next activation clears it.
        frmEvacuationFingerRegister.Show()
        Me.Hide()

    End Sub


#End Region

End Class
