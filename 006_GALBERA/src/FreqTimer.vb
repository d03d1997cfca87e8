''' <summary>
''' Measures elapsed milliseconds with the high-resolution performance counter. The constructor
''' turns the counter frequency into ticks per millisecond and calls Reset, which records the start
''' tick. GetElapseTime and HasTimeElapsed both compare the current tick with that start. Both sleep
''' methods busy-wait on HasTimeElapsed instead of yielding the thread. Any failed counter call
''' throws ApplicationException.
''' </summary>
Public Class FreqTimer
	<Runtime.InteropServices.DllImport("coredll.dll", EntryPoint := "QueryPerformanceCounter")> _
	Overloads Shared Function QueryPerformanceCounter(ByRef perfCounter As Long) As Integer
	End Function

	<Runtime.InteropServices.DllImport("coredll.dll", EntryPoint := "QueryPerformanceFrequency")> _
	Overloads Shared Function QueryPerformanceFrequency(ByRef frequency As Long) As Integer
	End Function

	Dim m_frequency As Long
	Dim m_start As Long

	Sub New()

		If QueryPerformanceFrequency(m_frequency) = 0 Then
			Throw New ApplicationException
		End If
		' Convert to ms.
		m_frequency /= 1000

		' Reset the counter.
		Reset()

	End Sub

	Sub Reset()
		If QueryPerformanceCounter(m_start) = 0 Then
			Throw New ApplicationException
		End If

	End Sub

	Function GetElapseTime() As Long
		Dim nEnd As Long

		If QueryPerformanceCounter(nEnd) = 0 Then
			Throw New ApplicationException
		End If

		Return (nEnd - m_start) \ m_frequency

	End Function

	Function HasTimeElapsed(ByVal i_nMilliSecs As Long) As Boolean
		Dim nEnd As Long

		If QueryPerformanceCounter(nEnd) = 0 Then
			Throw New ApplicationException
		End If

		' The milliseconds are scaled up to ticks rather than the ticks divided down, so no
		' truncation occurs. For example, at 3000 ticks per millisecond, 2 ms is reached at 6000
		' ticks.
		Return i_nMilliSecs * m_frequency <= (nEnd - m_start)

	End Function

	Sub SleepNoInterupts(ByVal i_nMilliSecs As Long)
		Reset()

		Do Until HasTimeElapsed(i_nMilliSecs)
		Loop

	End Sub

	''' <summary>
	''' Uses a fresh timer, so other instances' start ticks are untouched, and pumps pending
	''' messages once before spinning.
	''' </summary>
	Shared Sub SleepNoInteruptsStatic(ByVal i_nMilliSecs As Long)
		Dim oTimer As New FreqTimer
		oTimer.Reset()
		Application.DoEvents()

		Do Until oTimer.HasTimeElapsed(i_nMilliSecs)
		Loop
	End Sub
End Class
