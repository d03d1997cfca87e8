' Runs a three-question yes/no check in the sign-in sequence, between frmJobSafety and
' frmSignature. The answers set three flags on the shared g_Supplier object only when all are Yes.
' Going back or resetting clears those flags. A SystemState watcher keeps the time label current.
Imports Microsoft.WindowsMobile.Status
Imports OpenNETCF.WindowsCE
Imports Soldarix.Technology.Code

Public Class frmRiskAssessment
    ''' <summary>
    ''' Set True each time the form is activated, and cleared again by ResetForm.
    ''' </summary>
    Public isRiskEnabled As Boolean = False


#Region "Form Events"
    ''' <summary>
    ''' Raises Changed when the watched system state changes, and Time_Changed then redraws the time
    ''' label.
    ''' </summary>
    Private WithEvents _statetime As New SystemState(CType(37, SystemProperty))
    Private Sub frmRiskAssessment_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.isRiskEnabled = True
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.imgLogo.Image = New Bitmap(Utilities.General.AppLogoPathSmlTxt)
        Me.imgBack.Image = New Bitmap(Utilities.General.AppBtnBackPath)
        Me.imgNext.Image = New Bitmap(Utilities.General.AppBtnNextPath)

    End Sub

    ''' <summary>
    ''' Sets every answer back to No and clears the shared flags so a new visitor starts fresh.
    ''' Suspending layout lets the three radio changes repaint once.
    ''' </summary>
    Public Sub ResetForm()
        Me.SuspendLayout()
        Me.rbQ1No.Checked = True
        Me.rbQ2No.Checked = True
        Me.rbQ3No.Checked = True
        Me.isRiskEnabled = False

        g_Supplier.is_risk_assessment = False
        g_Supplier.is_method_statement = False
        g_Supplier.is_manager_reviewed = False

        Me.ResumeLayout()
    End Sub

    Private Sub Time_Changed(ByVal sender As Object, ByVal args As ChangeEventArgs) Handles _statetime.Changed
        lblDateTime.Text = DateTimeHelper.LocalTime.ToString("MMM d, HH:mm")
    End Sub

#End Region

#Region "General Events"

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Beep()

        ' Clears the flags so that stepping back cannot leave an earlier pass recorded.
        g_Supplier.is_risk_assessment = False
        g_Supplier.is_method_statement = False
        g_Supplier.is_manager_reviewed = False

        frmJobSafety.Show()
        Me.Hide()
    End Sub

    Private Sub imgNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgNext.Click
        Beep()

        ' Only three Yes answers move on to the signature screen; any No keeps the user here and
        ' shows an error box.
        If (Me.rbQ1Yes.Checked = True And Me.rbQ2Yes.Checked = True And Me.rbQ3Yes.Checked = True) Then
            g_Supplier.is_risk_assessment = True
            g_Supplier.is_method_statement = True
            g_Supplier.is_manager_reviewed = True

            frmSignature.Show()
            Me.Hide()
        Else
            MessageBox.Show("As a contractor you must provide these documents before being allowed access to the site. Please contact the site manager for assistance.", "Bonafide Sub Contractor", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, _
                    MessageBoxDefaultButton.Button1)
        End If
    End Sub
#End Region
End Class
