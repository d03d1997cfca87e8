' Watches a list of virtual-key codes on a background thread, polling GetAsyncKeyState and raising
' KeyDown or KeyUp only when a key's pressed state changes. StartSearch launches SearchLoop and
' StopSearch clears the flag and waits for it to end. KeyDown and KeyUp are raised on that worker
' thread. moKeys is read there without locking, so keys should be added or cleared only while no
' search is running. FindPressedKey is separate and blocks the caller until some key is down.
Imports System.Threading

Class KeyTrap
    ''' <summary>
    ''' Holds one watched key and whether it was last seen down, so each press gives exactly one
    ''' KeyDown and one KeyUp.
    ''' </summary>
    Private Class KeyState
        Private mnKey As Integer
        Public pbIsKeyPressed As Boolean = False

        Public Sub New(ByVal i_nKeyValue As Integer)
            mnKey = i_nKeyValue
        End Sub

        Public ReadOnly Property Key() As Integer
            Get
                Return mnKey
            End Get
        End Property

    End Class

#Region "Events and Delegates"
    Public Delegate Sub KeyDownEventHandler(ByVal i_nKey As Integer)
    Public Delegate Sub KeyUpEventHandler(ByVal i_nKey As Integer)

    Public Event KeyDown As KeyDownEventHandler
    Public Event KeyUp As KeyUpEventHandler
#End Region

#Region "Class variables"
    Private moKeys As New ArrayList
    Private mnSleep As Integer

    Private Declare Function GetAsyncKeyState Lib "coredll" (ByVal nVirtKey As Integer) As Short

    Private moThread As Thread
    Private mbIsReading As Boolean = False

#End Region

#Region "Public properties"

    Public Property SleepTime() As Integer
        Get
            Return mnSleep
        End Get
        Set(ByVal Value As Integer)
            mnSleep = Value
        End Set
    End Property

    ''' <summary>
    ''' An out-of-range index returns 0 instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property KeyValue(ByVal i_nIndex As Integer) As Integer
        Get
            If i_nIndex >= 0 And i_nIndex < moKeys.Count Then
                Return CType(moKeys(i_nIndex), KeyState).Key
            End If

            Return 0

        End Get
    End Property
#End Region

#Region "Public methods"

    Public Sub AddKey(ByVal i_nKey As Integer)
        ' Zero or negative key codes are ignored.
        If i_nKey > 0 Then moKeys.Add(New KeyState(i_nKey))

    End Sub

    Public Sub ClearKeys()
        moKeys.Clear()
    End Sub

    Public Sub StartSearch()
        mbIsReading = True
        moThread = New Threading.Thread(New ThreadStart(AddressOf SearchLoop))
        moThread.Start()

    End Sub

    Public Sub StopSearch()
        mbIsReading = False
        If moThread Is Nothing = False Then
            ' Let the Search method finish before we dispose of the thread.
            If Not moThread Is Thread.CurrentThread Then moThread.Join()
            moThread = Nothing
        End If

    End Sub

    Private Sub SearchLoop()
        Dim nRet As Integer
        Dim oKeyState As KeyState

        Do While mbIsReading = True
            For Each oKeyState In moKeys
                nRet = GetAsyncKeyState(oKeyState.Key)

                If oKeyState.pbIsKeyPressed = True And nRet = 0 Then
                    oKeyState.pbIsKeyPressed = False
                    RaiseEvent KeyUp(oKeyState.Key)

                ElseIf oKeyState.pbIsKeyPressed = False And nRet <> 0 Then
                    oKeyState.pbIsKeyPressed = True
                    RaiseEvent KeyDown(oKeyState.Key)
                End If
            Next

            ' Set when StopSearch ran on this thread, so the loop exits without sleeping again.
            If moThread Is Nothing Then Exit Do
            ' mnSleep starts at 0, which only yields the thread and leaves the poll nearly
            ' continuous.
            Thread.Sleep(mnSleep)
        Loop
    End Sub

    Public Function FindPressedKey() As Integer
        Dim i As Integer
        Dim nRet As Integer

        Do


            For i = 1 To 255
                nRet = GetAsyncKeyState(i)
                ' Any nonzero state counts as pressed. Codes are scanned from 1 upward with no
                ' pause until one is found, so the lowest pressed code wins.
                If nRet Then
                    'found the key press
                    Return i
                End If

            Next

        Loop

    End Function

#End Region

End Class
