' Lets the user choose the company they work for, either from a drop-down of suppliers or by
' typing a new name under the "Not in List" entry. It then records the choice in the shared
' g_Supplier and g_User objects and moves to the next form. A fresh ClientHandler is created on
' each activation and disposed on deactivation, and the list is filled through it. In the
' Extension user state the user's current supplier is preselected. A custom on-screen keyboard
' handles Backspace, Shift and letter case for the name box.
Imports Soldarix.Technology.Code
Imports Soldarix.Technology.Code.Utilities
Imports Soldarix.DataEntities

Public Class frmSupplier

    ''' <summary>
    ''' A one-shot flag: Shift toggles it, and the next character key is upper-cased and clears it.
    ''' </summary>
    Private m_ShiftPressed As Boolean = False

#Region "Time Code"

    ''' <summary>
    ''' Raised when the device's 24-hour time changes, so Time_Changed can refresh the clock label.
    ''' </summary>
    Private WithEvents _statetime As New Microsoft.WindowsMobile.Status.SystemState( _
    Microsoft.WindowsMobile.Status.SystemProperty.Time24)

#End Region

    ''' <summary>
    ''' Replaced on every activation and disposed on every deactivation, so it is only valid while
    ''' the form is active.
    ''' </summary>
    Private _supplierHandler As New ClientHandler

#Region "Page Events"
    Private Sub frmSupplier_Activated(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.Activated

        ' A new handler is needed because Deactivate disposed the previous one.
        _supplierHandler = New ClientHandler

        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
        lblMessage.Text = "Who do you work for?"

        ' The list is kept between activations and reloaded only after ResetForm clears the
        ' selection to -1, or on first show.
        Dim selectedIndex As Integer = ddlSuppliers.SelectedIndex

        ' Bind suppliers if none is selected
        If selectedIndex = -1 Then
            BindSupplierData()
        End If
        Dim selectedSupplier As Soldarix.Technology.Code.Utilities.General.MyList
        ' In Extension state the user's existing supplier is preselected by comparing each entry's
        ' ItemData with the user's supplier GUID as a string.
        If (Utilities.General.AppUserState = Utilities.General.eUserState.Extension) Then

            For index As Integer = 0 To ddlSuppliers.Items.Count - 1
                selectedSupplier = ddlSuppliers.Items(index)
                If selectedSupplier.ItemData = g_User.supplier_guid.ToString Then
                    ddlSuppliers.SelectedIndex = index
                    ' Setting the counter to Count makes Next step it past the upper bound, which
                    ' ends the loop after the first match.
                    index = ddlSuppliers.Items.Count
                End If
            Next
            lblMessage.Text = g_User.first_name + ", Who do you work for?"
            imgNext.Visible = True
        End If

    End Sub

    Private Sub frmSupplier_Deactivate(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.Deactivate

        _supplierHandler.Dispose()

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        imgLogo.Image = New Bitmap(General.AppLogoPathSmlTxt)
        imgBack.Image = New Bitmap(General.AppBtnBackPath)
        imgNext.Image = New Bitmap(General.AppBtnNextPath)

        customKeyboard1.HideSipKeyboard(Me)
        ' The layout index ends at 0, which KeyboardKeyUp treats as the text keyboard.
        customKeyboard1.ActiveLayoutIndex = -1
        customKeyboard1.ActiveLayoutIndex = 0
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As Microsoft.WindowsMobile.Status.ChangeEventArgs) Handles _statetime.Changed

        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

    End Sub

    Public Sub ResetForm()
        txtSupplierName.Text = Nothing
        imgNext.Visible = False
        txtSupplierName.Visible = False
        lblSupplierText.Visible = False
        ' Clearing g_Supplier's GUID makes the next Next press with a typed name create a new
        ' GUID.
        g_User.supplier_guid = Guid.Empty
        g_Supplier.supplier_guid = Guid.Empty

        Try
            ' A selection of -1 makes the next activation rebind the list; any exception from this
            ' assignment is caught and ignored.
            ddlSuppliers.SelectedIndex = -1
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Bind the suppliers data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BindSupplierData()

        ' Entry 0 is always the "Not in List" item with Guid.Empty as ItemData; imgNext_Click
        ' relies on that index and SelectedIndexChanged relies on that value. Errors are rethrown
        ' wrapped in SoldarixException, and the cursor is reset either way.
        Dim lstSuppliers As List(Of tblSuppliers)
        Dim tblSupplier As tblSuppliers
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            lstSuppliers = Me._supplierHandler.GetAllSuppliers()
            ddlSuppliers.Items.Clear()
            ddlSuppliers.DisplayMember = "Name"
            ddlSuppliers.ValueMember = "ItemData"
            ddlSuppliers.Items.Add(New General.MyList("<-- Not in List -->", Guid.Empty.ToString))

            For Each tblSupplier In lstSuppliers
                ddlSuppliers.Items.Add(New General.MyList(tblSupplier.supplier_name, tblSupplier.supplier_guid.ToString))
            Next

        Catch ex As Exception
            Throw New SoldarixException("Error binding the suppliers data", ex)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub frmSupplier_Paint(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The system input panel is hidden on every repaint so only the custom keyboard is shown.
        customKeyboard1.HideSipKeyboard(Me)

    End Sub
#End Region

#Region "Custom SIP Events"

    Private Sub customKeyboard1_KeyboardKeyUp(ByVal sender As Object, ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs) _
        Handles customKeyboard1.KeyboardKeyUp

        ' Only layout 0 gets special handling; key-ups from layouts 1 and 2 are ignored here.
        Select Case customKeyboard1.ActiveLayoutIndex

            Case 0 ' Text Keyboard

                Me.HandleKeyboard0(e)

            Case 1
            Case 2

        End Select

    End Sub

    ''' <summary>
    ''' Backspace, Shift and Enter are marked handled. Backspace edits the name box itself, and only
    ''' when it has focus. Any other key is left unhandled, with its KeyText upper-cased once after
    ''' Shift and lower-cased otherwise.
    ''' </summary>
    Private Sub HandleKeyboard0(ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs)

        ' Handle backspace
        If e.Key.KeyText.Equals("Backspace") Then
            If txtSupplierName.Focused Then
                Backspace(txtSupplierName)
            End If
            e.Handled = True

            ' Handle the shift key
        ElseIf e.Key.KeyText.Equals("Shift") Then
            Me.m_ShiftPressed = Not Me.m_ShiftPressed
            e.Handled = True

            ' Handle the Enter key
        ElseIf e.Key.KeyText.Equals("Enter") Then
            e.Handled = True

            ' Handle adding characters to the string
        ElseIf Me.m_ShiftPressed Then
            e.Key.KeyText = e.Key.KeyText.ToUpper
            Me.m_ShiftPressed = False

        Else
            e.Key.KeyText = e.Key.KeyText.ToLower

        End If
    End Sub

    ''' <summary>
    ''' Deletes the character before the caret and moves the caret back one. For example, "Acme"
    ''' with the caret at 2 becomes "Ame" with the caret at 1. With the caret at 0, which includes
    ''' empty text, nothing changes.
    ''' </summary>
    Private Sub Backspace(ByVal aTextBox As TextBox)

        Dim UpSelStart As Integer
        Dim isEmpty As Boolean

        ' Find out if the string is empty
        isEmpty = aTextBox.Text = Nothing Or aTextBox.Text.Length = 0

        UpSelStart = aTextBox.SelectionStart
        If UpSelStart = 0 Then Exit Sub
        aTextBox.SuspendLayout()
        aTextBox.Text = aTextBox.Text.Remove(UpSelStart - 1, 1)
        aTextBox.SelectionStart = UpSelStart - 1
        aTextBox.ResumeLayout()

    End Sub

#End Region

#Region "Text Control Events"

    Private Sub txtSupplierName_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) _
       Handles txtSupplierName.KeyUp

        ' Assigning Text moves the caret, so its position is saved and restored around the
        ' proper-casing.
        Dim intIndex As Integer = txtSupplierName.SelectionStart
        txtSupplierName.Text = General.ToProperCase(txtSupplierName.Text)
        txtSupplierName.SelectionStart = intIndex

    End Sub

#End Region

#Region "Control Events"

    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles imgBack.Click
        Beep()
        ' User types 1 and 2 go back to frmSubContractorType, and 3 to 5 go back to frmUserType.
        ' Any other type leaves this form showing.
        Select Case g_User.user_type_id
            Case 1, 2
                frmSubContractorType.Show()
                Me.Hide()
            Case 3, 4, 5
                frmUserType.Show()
                Me.Hide()
        End Select
    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles imgNext.Click
        Beep()
        Dim messageHandler As New ZendaRa.Message(AppConfig.messagesXmlFile)
        Try
            Dim selectedSupp As Soldarix.Technology.Code.Utilities.General.MyList

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' No selection at all falls through to the "select or create" message.
            If Not ddlSuppliers.SelectedIndex = -1 Then

                ' Check if user enter supplier name manually and try to select from existing suppliers list
                If txtSupplierName.Text.Length > 0 And ddlSuppliers.SelectedIndex = 0 And _
                    Not (ddlSuppliers.FindStringExact(txtSupplierName.Text.ToString) = -1) Then
                    ' With "Not in List" chosen and a typed name exactly matching an entry's
                    ' display text, that entry is selected instead. That moves the index off 0, so
                    ' the existing-supplier branch below handles it.
                    ddlSuppliers.SelectedIndex = ddlSuppliers.FindStringExact(txtSupplierName.Text.ToString)
                    MessageBox.Show("This contractor already exists and has been selected from the list.", "Existing Contractor", MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If

                If txtSupplierName.Text.Length > 0 And ddlSuppliers.SelectedIndex = 0 Then
                    ' A new guid is made only when none exists or the name differs, so pressing Next
                    ' again after going back reuses the same new supplier. ResetForm clears it.
                    If g_Supplier.supplier_guid = Guid.Empty OrElse _
                        Not g_Supplier.supplier_name = txtSupplierName.Text.ToString Then
                        g_Supplier.supplier_guid = Guid.NewGuid
                        g_Supplier.supplier_name = txtSupplierName.Text.ToString
                        ' A new supplier starts with the device's client id, the local time as
                        ' acceptance date, and all three review flags false.
                        g_Supplier.client_id = g_Device.client_id
                        g_Supplier.acceptance_date = CType(OpenNETCF.WindowsCE.DateTimeHelper.LocalTime, DateTime?)
                        g_Supplier.is_manager_reviewed = False
                        g_Supplier.is_method_statement = False
                        g_Supplier.is_risk_assessment = False
                    End If

                    g_User.supplier_guid = g_Supplier.supplier_guid

                    ' SelfRegister, ClientSelfRegister and Submitter continue to frmUserName, and
                    ' Extension continues to frmPurposeVisit. The form is hidden whichever state
                    ' applies.
                    Select Case Utilities.General.AppUserState

                        Case General.eUserState.SelfRegister, General.eUserState.ClientSelfRegister, Utilities.General.eUserState.Submitter
                            frmUserName.Show()
                        Case General.eUserState.Extension
                            frmPurposeVisit.Show()
                    End Select
                    Me.Hide()

                ElseIf Not ddlSuppliers.SelectedIndex = 0 Then

                    selectedSupp = DirectCast(Me.ddlSuppliers.SelectedItem, General.MyList)
                    ' The full supplier record is loaded by the GUID parsed from the entry's
                    ' ItemData and replaces the shared g_Supplier object.
                    g_Supplier = _supplierHandler.GetSupplier(New Guid(selectedSupp.ItemData.ToString))

                    g_User.supplier_guid = g_Supplier.supplier_guid

                    Select Case Utilities.General.AppUserState

                        Case General.eUserState.SelfRegister, General.eUserState.ClientSelfRegister, Utilities.General.eUserState.Submitter
                            frmUserName.Show()
                        Case General.eUserState.Extension
                            frmPurposeVisit.Show()
                    End Select
                    Me.Hide()

                Else
                    ' Reached when "Not in List" is selected but the name box is empty.
                    MessageBox.Show("Please enter a Contractor Name.", "Enter a Contractor Name", MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                End If

            Else
                MessageBox.Show("Please select a Contractor or create a new one.", "Select a Contractor Name", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception
            ' Any exception shows a generic message read from the messages XML file, and the form
            ' stays open.
            MessageBox.Show(messageHandler.GetMessage("MainMessage", ZendaRa.Message.eMessage.FormError), My.Resources.application_name, MessageBoxButtons.OK, _
            MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub ddlSuppliers_SelectedIndexChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles ddlSuppliers.SelectedIndexChanged

        Dim selectedSupp As Soldarix.Technology.Code.Utilities.General.MyList

        ' Also runs when code sets SelectedIndex, for example in Activated or imgNext_Click. The
        ' -1 set by ResetForm is skipped here.
        If ddlSuppliers.SelectedIndex >= 0 Then

            selectedSupp = DirectCast(Me.ddlSuppliers.Items(Me.ddlSuppliers.SelectedIndex), General.MyList)

            imgNext.Visible = True
            ' Check if user selected "Not in list" and set focus to the supplier name
            If selectedSupp.ItemData.ToString = Guid.Empty.ToString() Then
                lblSupplierText.Visible = True
                txtSupplierName.Visible = True
                txtSupplierName.Focus()

            Else
                lblSupplierText.Visible = False
                txtSupplierName.Visible = False
            End If
        End If
    End Sub

#End Region

End Class
