Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports Soldarix.Technology.Code.Utilities

Public Class frmPurposeVisit


    ''' <summary>
    ''' Changed is handled by Time_Changed to refresh the clock label; created with the form, so it
    ''' is wired before the form first shows.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(CType(37, SystemProperty))


#Region " Form & Control Events "

    Private Sub frmPurposeVisit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If General.AppUserState = General.UserState.Sponsor Then
            ' ResetForm puts back the plain title without the name.
            Me.lblMsg.Text = g_User.first_name & ", " & "What is the purpose of your visit?"
        End If

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        ' imgNext is shown only after a purpose is checked, so returning to this form keeps the
        ' list and its check; after ResetForm hides it, the next activation reloads the list.
        If Not Me.imgNext.Visible Then
            BindJobPurposeData()
        End If

    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(General.AppBtnNextPath)

    End Sub

    Public Sub ResetForm()

        Me.imgNext.Visible = False
        Me.imgBack.Visible = True

        Me.ResetJobPurpose()

        '-- Refresh title
        Me.lblMsg.Text = "What is the purpose of your visit?"

    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

#End Region

    ''' <summary>
    ''' Clears the designer's sample rows and loads rows from the lookup. If the lookup returns no
    ''' rows, nothing can be checked and Next stays hidden.
    ''' </summary>
    Private Sub BindJobPurposeData()

        Dim oLookupHandler As New LookupHandler

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        '-- Clear items
        Me.lvJobPurpose.Items.Clear()

        '-- Load items
        Dim lstDBLookupData As List(Of DataEntities.tblVisitType) = oLookupHandler.GetAllVisitType

        For Each _tblVisitType As DataEntities.tblVisitType In lstDBLookupData
            Dim lvItem As New ListViewItem
            lvItem.Tag = _tblVisitType.visit_type_id
            lvItem.Text = _tblVisitType.visit_name

            lvItem.BackColor = Color.White
            lvItem.ForeColor = Color.FromArgb(0, 85, 150)

            Me.lvJobPurpose.Items.Add(lvItem)
        Next

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub ResetJobPurpose()

        With Me.lvJobPurpose
            For Each item As ListViewItem In .Items

                item.Checked = False
                item.Selected = False
                item.BackColor = Color.White
                item.ForeColor = Color.FromArgb(0, 85, 150)

            Next
        End With

    End Sub

#Region " Buttons "

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click

        Beep()

        If General.AppUserState = General.UserState.Sponsor Then
            frmSupplier.Show()
        ElseIf General.AppUserState = General.UserState.EditMode Then
            frmHSChanged.Show()
        Else
            frmFingerRegister.Show()
        End If

        ' Hide rather than Close keeps this instance and its checked item for when the visitor
        ' comes back.
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click

        Beep()

        '-- Ensure a visit purpose has been selected
        If g_VisitType.visit_type_id > 0 Then
            frmPPE.Show()
            Me.Hide()
        Else
            MessageBox.Show("Please ensure you have selected a visit purpose", "Visit Purpose", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If

    End Sub

#End Region

#Region " ListView Specific "

    ''' <summary>
    ''' With OneClick activation, a tap on the row text checks the item, which runs the ItemCheck
    ''' handling.
    ''' </summary>
    Private Sub lvJobPurpose_ItemActivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvJobPurpose.ItemActivate

        Beep()

        '-- Check items
        For Each selectedRow As Integer In Me.lvJobPurpose.SelectedIndices
            Dim item As ListViewItem = Me.lvJobPurpose.Items(selectedRow)
            If (item.Selected) Then item.Checked = True
        Next

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the state changes, so e.CurrentValue is the state before the tap.
    ''' Checking one row unchecks every other row, which keeps the choice to a single purpose.
    ''' </summary>
    Private Sub lvJobPurpose_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvJobPurpose.ItemCheck

        'ListView MultiSelect does not work so we need to handle our own checks on ItemCheck event

        With Me.lvJobPurpose

            For Each item As ListViewItem In .Items

                If item.Index = e.Index Then     '---Find out which Listview Item User clicked ON

                    If e.CurrentValue = CheckState.Unchecked Then   '--- Was it Unchecked before User Clicked

                        item.ForeColor = Color.FromArgb(0, 164, 228) '---set ItemCheck Color
                        item.Focused = False '---remove blue selection border
                        item.Selected = False  '---unselect Item

                        Me.imgNext.Visible = True '---enable NEXT button

                        ' Tag holds the visit_type_id set in BindJobPurposeData.
                        g_VisitType.visit_type_id = Convert.ToInt32(item.Tag.ToString)


                    Else '--- Was it checked before the User clicked
                        item.Selected = False  '---unselect Item
                        item.Focused = False '---remove blue selection border
                        item.BackColor = Color.White  '---unset ItemCheck Backcolor
                        item.ForeColor = Color.FromArgb(0, 85, 150) '---unset ItemCheck Color

                        ' Only the row holding the chosen purpose clears it: the uncheck of the
                        ' previous row while another row is checked keeps the new choice.
                        If g_VisitType.visit_type_id = Convert.ToInt32(item.Tag.ToString) Then
                            Me.imgNext.Visible = False '---disable NEXT button
                            g_VisitType.visit_type_id = 0
                        End If

                    End If

                Else '--- For all other ListViewItems that was not checked
                    If item.Checked Then '--- Was it checked before the User clicked
                        item.BackColor = Color.White  '---unset ItemCheck Backcolor
                        item.ForeColor = Color.FromArgb(0, 85, 150) '---unset ItemCheck Color
                        item.Checked = False  '---uncheck the ListviewItem
                    End If

                    item.Selected = False  '---unselect Item
                    item.Focused = False '---remove blue selection border

                End If

            Next item

        End With

    End Sub

#End Region

End Class
