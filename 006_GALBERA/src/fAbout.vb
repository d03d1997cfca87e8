''' <summary>
''' Shows the program name and version.
''' </summary>
Public Class fAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAbout As System.Windows.Forms.Label
    ''' <summary>
    ''' Its DialogResult of OK closes the form when it is shown with ShowDialog.
    ''' </summary>
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' This is set after InitializeComponent, which creates lblAbout; before that call the
        ' field is still Nothing.
        lblAbout.Text = "PT GPS" & vbCrLf & "GPS position logger" & vbCrLf & "Version " & AppVersionNumber()
    End Sub

    Private Sub InitializeComponent()
        Me.lblAbout = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblAbout.Location = New System.Drawing.Point(8, 8)
        Me.lblAbout.Size = New System.Drawing.Size(200, 60)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(72, 76)
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.Text = "OK"
        Me.AcceptButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(216, 108)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.cmdOK)
        Me.Text = "About"
    End Sub
End Class
