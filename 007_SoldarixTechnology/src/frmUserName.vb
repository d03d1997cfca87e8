' This form lets a user either pick their name from the current supplier's users who have no
' fingerprint rows, or type a new first and last name, and then moves on to the mobile number
' screen. Each time the form is activated, BindUserData opens the shared connection and hands a
' reader to the list. The list pulls rows one at a time through lstUsers_RowAdding, and
' lstUsers_DataLoaded then shows the list tab or the name entry tab. The Next button checks a
' typed name with isUserAlreadyExist, or loads the selected user, and stores the result in
' Globals.g_User.
Imports System.Data.SqlServerCe
Imports ZendaRa
Imports Soldarix.Technology.Code
Imports ZendaRa.Code.Helpers
Imports Microsoft.WindowsMobile.Status
Imports Soldarix.Technology.Code.Utilities.General.HelperClasses
Imports OpenNETCF
Public Class frmUserName

    'control variables
    Private m_ShiftPressed As Boolean = False
    ''' <summary>
    ''' Raises Changed when the system's current date-time property changes, which keeps the clock
    ''' label current through Time_Changed.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(Microsoft.WindowsMobile.Status.SystemProperty.CurrentDateTime)
    ''' <summary>
    ''' Shared reader: BindUserData opens it and lstUsers_RowAdding reads one row per call, so it
    ''' must stay open while the list loads. isUserAlreadyExist also reassigns it.
    ''' </summary>
    Private m_Reader As SqlCeDataReader
    Private m_Mapping As Resco.Controls.AdvancedList.Mapping

    ''' <summary>
    ''' Shared connection: BindUserData opens it, while Deactivate and the Finally block of
    ''' isUserAlreadyExist close it.
    ''' </summary>
    Private conn As New SqlCeConnection

    ''' <summary>
    ''' Holds the text of matching users that the duplicate-name warning shows. It is cleared only
    ''' in Activated, and isUserAlreadyExist appends to it rather than resetting it.
    ''' </summary>
    Dim strResults As String = Nothing

    ''' <summary>
    ''' Runs whenever the form comes to the front, so the user list is queried again on every return
    ''' to this screen.
    ''' </summary>
    Private Sub frmUserName_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.SuspendLayout()

        'display date and time
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

        'bind init dataset from external database
        BindUserData()

        ' When the supplier dropdown is at index 0, the list tab is hidden and the user goes
        ' straight to name entry.
        If frmSupplier.ddlSuppliers.SelectedIndex = 0 Then
            TabPage3.Visible = False
            tabName.SelectedTab = TabPage4
            txtFirstName.Focus()
        End If

        strResults = Nothing

        Me.ResumeLayout()

    End Sub

    Private Sub frmUserName_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        ' Releases the connection BindUserData opened; the next activation opens it again.
        conn.Close()

    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        customKeyboard1.HideSipKeyboard(Me)

        ' Setting -1 first means the assignment to 0 is always a change of value, even if layout 0
        ' was already active.
        customKeyboard1.ActiveLayoutIndex = -1
        customKeyboard1.ActiveLayoutIndex = 0

        'initialise screen
        tabName.BackgroundImage = New Bitmap(Utilities.General.AppBgTabVGAPath)
        ' Load starts on the list tab; Activated and lstUsers_DataLoaded may switch to the entry
        ' tab afterwards.
        TabPage3.Visible = True
        tabName.SelectedTab = TabPage3

        'set form images
        imgLogo.Image = New Bitmap(Utilities.General.AppLogoPathSmlTxt)
        imgBack.Image = New Bitmap(Utilities.General.AppBtnBackPath)
        imgNext.Image = New Bitmap(Utilities.General.AppBtnNextPath)

    End Sub

    ''' <summary>
    ''' Guid.Empty marks that no user is selected, so imgNext_Click skips the user lookup.
    ''' </summary>
    Public Sub ResetForm()

        'reset global variables
        Globals.g_User.user_guid = Guid.Empty

        'reset form
        txtFirstName.Text = Nothing
        txtLastName.Text = Nothing

        imgNext.Visible = False

        TabPage3.Visible = True
        tabName.SelectedTab = TabPage3

    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub BindUserData()

        ' Wait cursor while querying; the Finally block restores the default cursor.
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        'define variables
        Dim strSql As String = Nothing

        Try

            'set up connection
            conn.ConnectionString = Utilities.AppConfig.conn_sigsafe.ToString
            ' Left open after this method returns, because lstUsers_RowAdding keeps reading
            ' m_Reader through this connection.
            conn.Open()

            'clear previous items
            lstUsers.DataRows.Clear()

            TabPage3.Visible = True
            tabName.SelectedTab = TabPage3

            'set up command for procedure
            strSql = "SELECT    last_name + ', ' + first_name AS full_name, user_guid "
            strSql += "FROM     tblUsers "
            ' Only users of the current supplier who have no row in tblFingerPrints are listed.
            strSql += "WHERE    supplier_guid=@supplier_guid AND user_guid NOT IN (SELECT DISTINCT user_guid FROM tblFingerPrints) "
            strSql += "ORDER BY last_name "

            Dim cmd As New SqlCeCommand(strSql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@supplier_guid", Globals.g_Supplier.supplier_guid.ToString)
            m_Reader = cmd.ExecuteReader
            ' The mapping is built from the reader's columns, so each row created in
            ' lstUsers_RowAdding can place its fields.
            m_Mapping = New Resco.Controls.AdvancedList.Mapping(m_Reader)

            ' The list then asks for rows through lstUsers_RowAdding until that handler cancels.
            lstUsers.LoadDataManually()

        Catch ex As Exception

            ' Any failure, including a failed Open, is rethrown wrapped with a message naming this
            ' step.
            Throw New SoldarixException("Error binding the username list", ex)

        Finally

            Cursor.Current = Cursors.Default


        End Try

    End Sub

    Private Sub frmUserName_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        customKeyboard1.HideSipKeyboard(Me)

    End Sub

    Private Sub customKeyboard1_KeyboardKeyUp(ByVal sender As Object, ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs) Handles customKeyboard1.KeyboardKeyUp

        ' Only layout 0 gets custom handling; keys on layouts 1 and 2 pass through unchanged.
        Select Case customKeyboard1.ActiveLayoutIndex

            Case 0
                HandleKeyboard0(e)
            Case 1
            Case 2

        End Select

    End Sub

    Private Sub HandleKeyboard0(ByVal e As Resco.Controls.Keyboard.KeyPressedEventArgs)

        ' Backspace is applied by hand to whichever name box has focus, and Handled stops the
        ' keyboard's default action.
        If e.Key.KeyText.Equals("Backspace") Then
            If Me.txtFirstName.Focused Then Backspace(Me.txtFirstName)
            If Me.txtLastName.Focused Then Backspace(Me.txtLastName)
            e.Handled = True
        ElseIf e.Key.KeyText.Equals("Shift") Then
            m_ShiftPressed = Not m_ShiftPressed
            e.Handled = True
        ElseIf e.Key.KeyText.Equals("Enter") Then
            e.Handled = True
        Else
            ' Shift works once: the next character is uppercased and shift is cleared, and any
            ' other character is lowercased. The KeyUp handlers later apply proper case to the
            ' whole text.
            If m_ShiftPressed Then
                e.Key.KeyText = e.Key.KeyText.ToUpper
                m_ShiftPressed = False
            Else
                e.Key.KeyText = e.Key.KeyText.ToLower
            End If
        End If

    End Sub

    Private Sub Backspace(ByVal aTextBox As TextBox)

        Dim position As Integer
        If aTextBox.Text = Nothing Or aTextBox.Text.Length = 0 Then Return

        ' Removes the character before the caret, e.g. text "Anna" with caret at 2 becomes "Ana"
        ' with caret at 1. A caret at 0 leaves the text unchanged.
        position = aTextBox.SelectionStart
        If position = 0 Then Return

        aTextBox.SuspendLayout()
        aTextBox.Text = aTextBox.Text.Remove(position - 1, 1)
        aTextBox.SelectionStart = position - 1
        aTextBox.ResumeLayout()

    End Sub

    Private Sub tabName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabName.SelectedIndexChanged
        ' Index 1 is the name entry tab, so the caret goes to the first name box.
        If tabName.SelectedIndex = 1 Then txtFirstName.Focus()
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()
        frmSupplier.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Returns True when strResults is non-empty after reading rows with the same first name, last
    ''' name and supplier. The supplier guid comes from Globals.g_User here, not from
    ''' Globals.g_Supplier. The connection is closed in Finally.
    ''' </summary>
    Private Function isUserAlreadyExist(ByVal first_name As String, ByVal last_name As String) As Boolean

        'define variables
        Dim strSql As String = Nothing

        Try

            strSql = "SELECT    last_name + ', ' + first_name AS full_name, mobile "
            strSql += "FROM     tblUsers "
            strSql += "WHERE    first_name=@first_name AND last_name=@last_name AND supplier_guid=@supplier_guid"

            Dim cmd As New SqlCeCommand(strSql, conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@first_name", first_name)
            cmd.Parameters.AddWithValue("@last_name", last_name)
            cmd.Parameters.AddWithValue("@supplier_guid", Globals.g_User.supplier_guid)
            m_Reader = cmd.ExecuteReader

            Do While m_Reader.Read
                ' Each match adds "last, first", then ", mobile" when a mobile is present, then a
                ' line break.
                strResults += m_Reader("full_name").ToString
                If Not String.IsNullOrEmpty(m_Reader("mobile").ToString) Then strResults = strResults & ", " & m_Reader("mobile").ToString
                strResults += vbCrLf
            Loop

            If Not String.IsNullOrEmpty(strResults) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

            Throw New SoldarixException("Error binding the existing user list", ex)

        Finally
            conn.Close()
            Cursor.Current = Cursors.Default
        End Try

    End Function

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click

        Beep()

        ' Index 1 means the user typed a name; any other tab means they picked from the list.
        If tabName.SelectedIndex = 1 Then

            ' Both names are required before the duplicate check runs.
            If txtFirstName.Text.Length <= 0 Or txtLastName.Text.Length <= 0 Then

                ''''Show message to user '''''''''''''''''''''''''''
                Dim myMessages As New Message(Utilities.AppConfig.messagesXmlFile)
                'show appropriate messagebox
                MessageBox.Show(myMessages.GetMessage("MainMessage", 17), My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub

            End If

            ' The check uses trimmed names, while the untrimmed text is what gets stored below.
            If isUserAlreadyExist(txtFirstName.Text.Trim, txtLastName.Text.Trim) Then

                MessageBox.Show("A user exists already with this name. Please try aborting and re-scanning your fingerprint, selecting your name (if available) or enter a unique name." & vbCrLf & vbCrLf & strResults, My.Resources.application_name, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                Exit Sub

            End If

            Globals.g_User.first_name = txtFirstName.Text
            Globals.g_User.last_name = txtLastName.Text
            Globals.g_User.client_id = Globals.g_Device.client_id
            ' Guid.Empty marks this as a new user without a stored record.
            Globals.g_User.user_guid = Guid.Empty

        Else

            ' The list path needs at least one row and a selection.
            If lstUsers.DataRows.Count > 0 And lstUsers.DataRows.SelectedCount > 0 Then

                ' user_guid was set in lstUsers_RowSelect; the full user record is loaded in its
                ' place.
                If Not Globals.g_User.user_guid = Guid.Empty Then

                    Dim dal As New ClientHandler
                    Globals.g_User = dal.GetUser(Globals.g_User.user_guid)

                End If

            Else

                MessageBox.Show("Please ensure you have selected or entered your name.", _
                    My.Resources.application_name, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning, _
                    MessageBoxDefaultButton.Button1)

                Exit Sub

            End If

        End If

        'check if fingerprint reader is started or not
        Win32.Upek.ScanningManager.isShutDown = False

        'show mobile number screen
        frmUserMobile.Show()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Assigning Text moves the caret, so its position is saved and restored around the proper-case
    ''' reformat.
    ''' </summary>
    Private Sub txtFirstName_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.KeyUp

        Dim position As Integer = txtFirstName.SelectionStart
        txtFirstName.Text = Utilities.General.ToProperCase(txtFirstName.Text)
        txtFirstName.SelectionStart = position

    End Sub

    Private Sub txtLastName_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLastName.KeyUp

        Dim position As Integer = txtLastName.SelectionStart
        txtLastName.Text = Utilities.General.ToProperCase(txtLastName.Text)
        txtLastName.SelectionStart = position

    End Sub

    ''' <summary>
    ''' Any edit to either name reveals the Next button, which ResetForm hides.
    ''' </summary>
    Private Sub txtFirstName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.TextChanged
        imgNext.Visible = True
    End Sub

    Private Sub txtLastName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLastName.TextChanged
        imgNext.Visible = True
    End Sub

    Private Sub lstUsers_DataLoaded(ByVal sender As Object, ByVal e As Resco.Controls.AdvancedList.DataLoadedEventArgs) Handles lstUsers.DataLoaded

        ' An empty result hides the list tab and opens name entry.
        If lstUsers.DataRows.Count > 0 Then
            TabPage3.Visible = True
            tabName.SelectedTab = TabPage3
        Else
            TabPage3.Visible = False
            tabName.SelectedTab = TabPage4
        End If

    End Sub

    Private Sub lstUsers_RowAdding(ByVal sender As Object, ByVal e As Resco.Controls.AdvancedList.RowAddingEventArgs) Handles lstUsers.RowAdding

        ' Supplies one row per call from the shared reader; once the reader is exhausted, Cancel
        ' ends loading.
        If m_Reader.Read() Then
            e.Row = New Resco.Controls.AdvancedList.Row(m_Mapping)
            e.Row.SetData(m_Reader)
            e.Row.SelectedTemplateIndex = 1
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub lstUsers_RowSelect(ByVal sender As Object, ByVal e As Resco.Controls.AdvancedList.RowEventArgs) Handles lstUsers.RowSelect

        Beep()

        ' The guid is parsed from the row's user_guid text and read by imgNext_Click.
        Globals.g_User.user_guid = New Guid(e.DataRow("user_guid").ToString)
        imgNext.Visible = True

    End Sub
End Class
