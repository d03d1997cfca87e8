''' <summary>
''' Asks for the marker written with the next export. OK keeps the text in MarkerValue.
''' </summary>
Public Class fNamePrompt
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtMarker As System.Windows.Forms.TextBox
    Friend WithEvents lblMarker As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    Public Sub New(ByVal i_sMarker As String)
        MyBase.New()
        InitializeComponent()
        ' The caller's marker fills the box, so pressing OK without editing returns it unchanged.
        txtMarker.Text = i_sMarker
    End Sub

    Private Sub InitializeComponent()
        Me.lblMarker = New System.Windows.Forms.Label
        Me.txtMarker = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblMarker.Location = New System.Drawing.Point(8, 8)
        Me.lblMarker.Size = New System.Drawing.Size(200, 20)
        Me.lblMarker.Text = "Marker :"
        Me.txtMarker.Location = New System.Drawing.Point(8, 30)
        Me.txtMarker.Size = New System.Drawing.Size(200, 23)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(8, 62)
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(136, 62)
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.Text = "Cancel"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(216, 94)
        Me.Controls.Add(Me.lblMarker)
        Me.Controls.Add(Me.txtMarker)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Text = "Marker"
    End Sub

    Public ReadOnly Property MarkerValue() As String
        Get
            ' The text is read after the dialog has closed, and it holds whatever was typed, even
            ' when Cancel ended the dialog.
            Return txtMarker.Text
        End Get
    End Property
End Class
