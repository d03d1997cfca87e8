' Runs a job-safety check where the user answers two yes/no questions. The Next handler records
' the answers on the shared g_UserLocation object and opens a follow-up form chosen from
' g_User.user_type_id, g_Location and g_Supplier. Back clears both flags and returns to frmPPE.
' ResetForm sets both answers back to No and clears the same flags. The date/time label is
' refreshed when the form is activated and whenever the _statetime system-state value changes.
Imports System.Data.SqlServerCe
Imports DorsaVelNet.Misc.Collections.Generic
Imports System.IO.File
Imports ZendaRa
Imports DorsaVelNet
Imports Soldarix.DataEntities
Imports Soldarix.Technology.Code.Utilities
Imports OpenNETCF.WindowsCE
Imports Microsoft.WindowsMobile.Status


Public Class frmJobSafety
    ''' <summary>
    ''' Raises Changed when the monitored system-state property changes, which drives Time_Changed.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(CType(37, SystemProperty))
    Private Sub frmJobSafety_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(Code.Utilities.General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(Code.Utilities.General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(Code.Utilities.General.AppBtnNextPath)
    End Sub

    ''' <summary>
    ''' Defaults both answers to No, so a reused form instance never starts already agreed;
    ''' g_UserLocation must already exist here, whereas imgNext_Click creates it when it is Nothing.
    ''' </summary>
    Public Sub ResetForm()
        Me.rbQ1No.Checked = True
        Me.rbQ2No.Checked = True
        g_UserLocation.is_jobsafety = False
        g_UserLocation.is_inducted = False
    End Sub
    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        Me.lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")

    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        ' Clearing both flags before leaving means going back never keeps an earlier agreement.
        g_UserLocation.is_jobsafety = False
        g_UserLocation.is_inducted = False
        Beep()
        My.Forms.frmPPE.Show()
        Me.Hide()
        Exit Sub
    End Sub
    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        'Validate user answers.
        Beep()
        Dim messages As New ZendaRa.Message(AppConfig.messagesXmlFile)
        Try
            Dim frm As Form
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            Select Case g_User.user_type_id
                Case 1
                    g_User.user_type_id = 1
                Case 5
                    g_User.user_type_id = 5
                Case 3
                    g_User.user_type_id = 3
                Case 4
                    g_User.user_type_id = 4
            End Select

            ' The destination is chosen up front; every accepting branch below shows it, except
            ' the type-2 branch that diverts to frmRiskAssessment.
            If g_Location.use_BREEAM = True Then
                frm = My.Forms.frmBREEAM
            Else
                frm = My.Forms.frmSignature
            End If

            ' VB gives And precedence over Or, so this reads (Q1 Yes And Q2 Yes) Or type 4; a
            ' type-4 user passes even with both answers No, and then sees the warning below.
            If rbQ1Yes.Checked = True And rbQ2Yes.Checked = True Or g_User.user_type_id = 4 Then
                If IsNothing(g_UserLocation) Then
                    g_UserLocation = New tblUserLocations
                End If
                ' The flags store the actual answers, so a type-4 user who answered No keeps them
                ' False.
                g_UserLocation.is_jobsafety = rbQ1Yes.Checked
                g_UserLocation.is_inducted = rbQ2Yes.Checked
                g_UserLocation.user_guid = g_User.user_guid
                g_UserLocation.location_id = g_Location.location_id

                ' A user_type_id that matches no case falls through, leaving this form shown with
                ' no message.
                Select Case g_User.user_type_id

                    Case 2
                        ' This groups as (visit type 1 And not manager-reviewed) Or no method
                        ' statement Or no risk assessment; for example, visit type 2 with a
                        ' missing risk assessment still goes to frmRiskAssessment.
                        If (g_VisitType.visit_type_id = 1) And (g_Supplier.is_manager_reviewed = False) _
                                Or (g_Supplier.is_method_statement = False) Or (g_Supplier.is_risk_assessment = False) Then
                            'Load Risk Assessment module
                            My.Forms.frmRiskAssessment.Show()
                            Me.Hide()
                            Exit Sub
                        Else
                            'Run Signature
                            frm.Show()
                            Me.Hide()
                            Exit Sub
                        End If


                    Case 1, 3, 5
                        'Run Signature
                        frm.Show()
                        Me.Hide()
                        Exit Sub

                    Case 4
                        MessageBox.Show("IMPORTANT NOTE: You are not allowed to enter the site without agreeing to the site rules. Please contact the site manager for assistance.", "Health and Safety", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        'Run Signature
                        frm.Show()
                        Me.Hide()
                        Exit Sub

                End Select
            Else
                MessageBox.Show("You must agree to the above questions or you may not enter site. Please contact the site manager for assistance.", "Health and Safety", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                'Do not continue. User needs to have this resolved before working on site (i.e. is_inducted & is_jobsafety = false).
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception shows its full text plus the configured FormError message, and Finally
            ' still restores the cursor.
            MessageBox.Show(ex.ToString & messages.GetMessage("MainMessage", ZendaRa.Message.eMessage.FormError), My.Resources.application_name)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the navigation handlers, this one does not hide the current form.
    ''' </summary>
    Private Sub btnSiteRules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSiteRules.Click
        'Displays location - site rules.
        My.Forms.frmHS.Show()
    End Sub
End Class
