' Collects a mobile number for g_User as one step in a sequence of forms, going back to
' frmUserName or on to frmFingerRegister. A clock label is refreshed each time the form is
' activated and whenever the system time changes. Keys from the on-screen keyboard's first layout
' pass through HandleKeyboard0, which edits the text box itself for Backspace, toggles a one-shot
' Shift flag and swallows Enter. The Next image stays hidden after ResetForm until the text
' changes, and its click only moves on when the box is not empty.
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports ZendaRa

Public Class frmUserMobile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raises Changed when the system time property changes, which drives Time_Changed so the clock
    ''' label stays current without a timer.
    ''' </summary>
    Dim WithEvents _statetime As New SystemState(SystemProperty.Time)
    Dim m_Reader As SqlCeDataReader

    Dim m_Mapping As Resco.Controls.AdvancedList.Mapping
    Dim conn As New SqlCeConnection

    ''' <summary>
    ''' Set by Shift and cleared by the next character key, so Shift affects only one character;
    ''' every other character key is lowercased.
    ''' </summary>
    Dim m_ShiftPressed As Boolean = False

    Private Sub frmUserMobile_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        txtMobileNumber.Focus()

        ' Refills the box from g_User on each activation, so coming back from a later form shows
        ' the number entered earlier.
        If Not String.IsNullOrEmpty(g_User.mobile) Then
            txtMobileNumber.Text = g_User.mobile
        End If

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CustomKeyboard1.HideSipKeyboard(Me)
        ' Setting -1 and then 0 forces a real layout change, so layout 0 is applied even if it was
        ' already the active index.
        CustomKeyboard1.ActiveLayoutIndex = -1
        CustomKeyboard1.ActiveLayoutIndex = 0

        Me.tabName.BackgroundImage = New Bitmap(Code.Utilities.General.AppBgTabVGAPath)
        Me.imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(Code.Utilities.General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnNextPath)

        txtMobileNumber.Focus()

    End Sub

    ''' <summary>
    ''' Clearing the text raises TextChanged, which shows imgNext, so hiding it has to come after
    ''' the clear.
    ''' </summary>
    Public Sub ResetForm()
        g_User.user_guid = Guid.Empty
        Me.txtMobileNumber.Text = Nothing
        imgNext.Visible = False
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed

        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

    End Sub

    Private Sub frmUserMobile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Hide CustomKeyboard if deactivate frmUserName
        Me.CustomKeyboard1.HideSipKeyboard(Me)
    End Sub

    Private Sub customKeyboard1_KeyboardKeyUp(ByVal sender As Object, ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs) Handles CustomKeyboard1.KeyboardKeyUp
        Dim index As Integer = CustomKeyboard1.ActiveLayoutIndex
        If index = 0 Then
            HandleKeyboard0(e)
        End If
    End Sub

    Private Sub HandleKeyboard0(ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs)
        If e.Key.KeyText.Equals("Backspace") Then

            If txtMobileNumber.Focused Then
                Backspace(txtMobileNumber)
            End If

            e.Handled = True
        ElseIf e.Key.KeyText.Equals("Shift") Then 'Shift key was pressed
            ' Pressing Shift twice cancels it.
            m_ShiftPressed = Not m_ShiftPressed
            e.Handled = True
        Else

            If e.Key.KeyText.Equals("Enter") Then
                e.Handled = True
                Exit Sub
            End If

            ' The case change is written back into e.Key.KeyText, and this key is left unhandled,
            ' unlike Backspace, Shift and Enter.
            If m_ShiftPressed Then
                e.Key.KeyText = e.Key.KeyText.ToUpper()
                m_ShiftPressed = False
            Else
                e.Key.KeyText = e.Key.KeyText.ToLower()
            End If

        End If
    End Sub

    Private Sub Backspace(ByVal aTextBox As TextBox)

        If aTextBox.Text = Nothing Or aTextBox.Text.Length = 0 Then
        End If

        ' Deletes the character to the left of the caret and puts the caret back in place. For
        ' example, with "0712" and the caret at 3, the text becomes "072" and the caret moves to
        ' 2.
        Dim si As Integer = aTextBox.SelectionStart
        If si = 0 Then
            'Nothing to backspace
            Return
        End If
        aTextBox.SuspendLayout()
        aTextBox.Text = aTextBox.Text.Remove(si - 1, 1)
        aTextBox.SelectionStart = si - 1
        aTextBox.ResumeLayout()
    End Sub

    Private Sub tabName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabName.SelectedIndexChanged
        txtMobileNumber.Focus()
    End Sub

    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmUserName.Show()
        Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgNext.Click

        Beep()

        ' An empty number shows message 17 from the MainMessage group and stays on this form.
        If txtMobileNumber.Text.Length <= 0 Then
            Dim _message As New Message(Code.Utilities.AppConfig.messagesXmlFile)
            MessageBox.Show(_message.GetMessage("MainMessage", 17), My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            g_User.mobile = Me.txtMobileNumber.Text
        End If

        ZendaRa.Code.Helpers.Win32.Upek.ScanningManager.isShutDown = False

        frmFingerRegister.Show()
        Hide()

    End Sub

    Private Sub txtMobileNumber_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMobileNumber.KeyUp
        Dim pos As Integer = txtMobileNumber.SelectionStart
        txtMobileNumber.SelectionStart = pos
    End Sub

    Private Sub txtMobileNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMobileNumber.TextChanged
        ' Any edit, including clearing, makes Next visible; ResetForm hides it again afterwards.
        imgNext.Visible = True
    End Sub
End Class
