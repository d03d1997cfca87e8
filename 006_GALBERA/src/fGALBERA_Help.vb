''' <summary>
''' Lists the hot keys of the Map view, as the Map menu names them.
''' </summary>
Public Class fGALBERA_Help
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstKeys As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The list is filled only after InitializeComponent has created lstKeys; its first entry
        ' is a heading line and each later entry describes one key.
        lstKeys.Items.Add("Map view keys:")
        lstKeys.Items.Add("F1 - Zoom In")
        lstKeys.Items.Add("F3 - Zoom Out")
        lstKeys.Items.Add("F5 - Refresh Map")
        lstKeys.Items.Add("Up / Down - Move Map Up / Down")
        lstKeys.Items.Add("Left / Right - Move Map Left / Right")
    End Sub

    Private Sub InitializeComponent()
        Me.lstKeys = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lstKeys.Location = New System.Drawing.Point(8, 8)
        Me.lstKeys.Size = New System.Drawing.Size(220, 110)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(82, 124)
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.Text = "OK"
        Me.AcceptButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(236, 156)
        Me.Controls.Add(Me.lstKeys)
        Me.Controls.Add(Me.cmdOK)
        Me.Text = "Key Commands"
    End Sub
End Class
