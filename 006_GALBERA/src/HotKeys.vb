''' <summary>
''' Watches the registered keys for the whole program and raises KeyPressed with the key code as the
''' sender. It is a message filter, so the event comes on the UI thread, from the message loop, before
''' the focused control sees the key, which it then does not.
''' </summary>
Public Class HotKeys
    Implements IMessageFilter

    Public Event KeyPressed(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Const WM_KEYDOWN As Integer = &H100
    Private moKeys As New List(Of Keys)

    Public Sub Register(ByVal i_eKey As Keys)
        If moKeys.Contains(i_eKey) Then Return
        If moKeys.Count = 0 Then Application.AddMessageFilter(Me)
        moKeys.Add(i_eKey)
    End Sub

    Public Sub UnRegister(ByVal i_eKey As Keys)
        If Not moKeys.Remove(i_eKey) Then Return
        If moKeys.Count = 0 Then Application.RemoveMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg <> WM_KEYDOWN Then Return False
        Dim eKey As Keys = CType(m.WParam.ToInt32(), Keys)
        If Not moKeys.Contains(eKey) Then Return False
        RaiseEvent KeyPressed(CInt(eKey), EventArgs.Empty)
        Return True
    End Function
End Class
