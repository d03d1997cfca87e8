' Dialog for choosing a serial port. The list is filled by SerialDetector.ListPortsOpenNetCF on
' load, and Button3 clears and refills it. Button1 closes with OK only when an item is selected,
' and Button2 closes with Cancel. Callers read SelectedPort afterwards, which returns the selected
' PortItem's Port, or "COM1:" when nothing is selected.
Partial Public Class fSerialList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub fSerialList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SerialDetector.ListPortsOpenNetCF(lstPorts.Items)

    End Sub

    ReadOnly Property SelectedPort() As String
        Get

            If lstPorts.SelectedIndex >= 0 Then
                Return CType(lstPorts.SelectedItem, SerialDetector.PortItem).Port
            Else
                Return "COM1:"
            End If

        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If lstPorts.SelectedIndex < 0 Then
            MsgBox("Please select a valid port.", MsgBoxStyle.Exclamation)

        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        lstPorts.Items.Clear()
        SerialDetector.ListPortsOpenNetCF(lstPorts.Items)
    End Sub
End Class
