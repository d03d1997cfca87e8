Partial Public Class fSerialList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lstPorts As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstPorts = New System.Windows.Forms.ListBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstPorts
        '
        Me.lstPorts.Location = New System.Drawing.Point(6, 6)
        Me.lstPorts.Name = "lstPorts"
        Me.lstPorts.Size = New System.Drawing.Size(224, 194)
        Me.lstPorts.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 219)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 26)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Select"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(160, 219)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(70, 26)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Cancel"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(83, 219)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 26)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Refresh"
        '
        'fSerialList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 254)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lstPorts)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fSerialList"
        Me.Text = "Port List"
        Me.ResumeLayout(False)

    End Sub

End Class
