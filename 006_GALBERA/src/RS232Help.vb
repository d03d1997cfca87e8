''' <summary>
''' Fills the serial settings combo boxes of the options dialog and reads the chosen value back. The
''' numbers follow the port settings: Parity 0 None to 4 Space, StopBits 0 one, 1 one and a half, 2 two.
''' </summary>
Public Class RS232Help

    ''' <summary>
    ''' One combo entry: the text shown and the number it stands for.
    ''' </summary>
    Public Class Item
        Public psText As String
        Public pnValue As Long
        Public Sub New(ByVal i_sText As String, ByVal i_nValue As Long)
            psText = i_sText
            pnValue = i_nValue
        End Sub
        Public Overrides Function ToString() As String
            Return psText
        End Function
    End Class

    ''' <summary>
    ''' Fills the combo with the items and selects the one holding the value, or nothing if none does.
    ''' </summary>
    Private Shared Sub Fill(ByVal i_oCombo As ComboBox, ByVal i_nValue As Long, ByVal ParamArray i_oItems() As Item)
        i_oCombo.Items.Clear()
        i_oCombo.SelectedIndex = -1
        For Each oItem As Item In i_oItems
            i_oCombo.Items.Add(oItem)
            If oItem.pnValue = i_nValue Then i_oCombo.SelectedIndex = i_oCombo.Items.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' The number of the selected item; -1 when nothing is selected.
    ''' </summary>
    Private Shared Function ItemValue(ByVal i_oItem As Object) As Long
        If TypeOf i_oItem Is Item Then Return CType(i_oItem, Item).pnValue
        Return -1
    End Function

    Public Class Buad
        Public Shared Sub FillAndSetIndexByValue(ByVal i_oCombo As ComboBox, ByVal i_nValue As Long)
            Dim oItems As New List(Of Item)
            For Each nRate As Long In New Long() {1200, 2400, 4800, 9600, 19200, 38400, 57600, 115200}
                oItems.Add(New Item(CStr(nRate), nRate))
            Next
            Fill(i_oCombo, i_nValue, oItems.ToArray())
        End Sub
        Public Shared Function Value(ByVal i_oItem As Object) As Long
            Return ItemValue(i_oItem)
        End Function
    End Class

    Public Class DataBits
        Public Shared Sub FillAndSetIndexByValue(ByVal i_oCombo As ComboBox, ByVal i_nValue As Long)
            Fill(i_oCombo, i_nValue, New Item("5", 5), New Item("6", 6), New Item("7", 7), New Item("8", 8))
        End Sub
        Public Shared Function Value(ByVal i_oItem As Object) As Long
            Return ItemValue(i_oItem)
        End Function
    End Class

    Public Class Parity
        Public Shared Sub FillAndSetIndexByValue(ByVal i_oCombo As ComboBox, ByVal i_nValue As Long)
            Fill(i_oCombo, i_nValue, New Item("None", 0), New Item("Odd", 1), New Item("Even", 2), New Item("Mark", 3), New Item("Space", 4))
        End Sub
        Public Shared Function Value(ByVal i_oItem As Object) As Long
            Return ItemValue(i_oItem)
        End Function
    End Class

    Public Class StopBits
        Public Shared Sub FillAndSetIndexByValue(ByVal i_oCombo As ComboBox, ByVal i_nValue As Long)
            Fill(i_oCombo, i_nValue, New Item("1", 0), New Item("1.5", 1), New Item("2", 2))
        End Sub
        Public Shared Function Value(ByVal i_oItem As Object) As Long
            Return ItemValue(i_oItem)
        End Function
    End Class
End Class
