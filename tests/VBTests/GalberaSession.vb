Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GALBERA

''' <summary>
''' GALBERA's main window run in-process as a user would: options saved to GALBERA.txt before it loads,
''' its COMn: pointed at the GPS receiver stand-in (stubs/GpsReceiver, on a socat pty), its handlers
''' called as the buttons and menus call them.
''' </summary>
Public Class GalberaSession
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Private Shared mnCount As Integer
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Form As GALBERA_Main
    Public ExportDir As String = Path.Combine(Path.GetTempPath(), "galbera-test-" & Process.GetCurrentProcess().Id & "-" & mnCount)
    Public ReceiverLog As New List(Of String)
    Private moReceiver As Process

    Private Shared Function FindRoot() As String
        Dim d As New DirectoryInfo(Path.GetDirectoryName(GetType(GalberaSession).Assembly.Location))
        While Not File.Exists(Path.Combine(d.FullName, "Soldarix.sln"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    ''' <param name="setup">changes the options before the window loads</param>
    ''' <param name="portNumber">the COMn: the receiver stand-in is reached at (0: no receiver)</param>
    Public Sub New(Optional ByVal setup As Action(Of GALBERA_Options) = Nothing, Optional ByVal portNumber As Integer = 1)
        mnCount += 1
        Dim oOptions As New GALBERA_Options(240, 154)
        File.Delete(oOptions.ConfigFile())
        oOptions = New GALBERA_Options(240, 154)
        Directory.CreateDirectory(ExportDir)
        oOptions.psExportPath = ExportDir
        oOptions.pnComPort = Math.Max(portNumber, 1)
        oOptions.pnTotalWaitTime = 1000
        If setup IsNot Nothing Then setup(oOptions)
        oOptions.Save()
        If portNumber > 0 Then StartReceiver(portNumber)
        Form = New GALBERA_Main()
        Form.Show()
        Pump(Function() Not CType(Member("Timer1"), Windows.Forms.Timer).Enabled)
    End Sub

    Private Sub StartReceiver(ByVal i_nPort As Integer)
        Dim sLink As String = ExportDir & "/gps"
        Environment.SetEnvironmentVariable("GPS_PORT_COM" & i_nPort, sLink)
        Dim oInfo As New ProcessStartInfo("bash", String.Format("""{0}/stubs/GpsReceiver/gps-receiver.sh"" ""{1}"" 200", Root, sLink))
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardError = True
        moReceiver = Process.Start(oInfo)
        AddHandler moReceiver.ErrorDataReceived, Sub(o, e)
                                                     SyncLock ReceiverLog
                                                         If e.Data IsNot Nothing Then ReceiverLog.Add(e.Data)
                                                     End SyncLock
                                                 End Sub
        moReceiver.BeginErrorReadLine()
        Pump(Function() ReceiverSaid("playing"))
    End Sub

    Public Function ReceiverSaid(ByVal i_sText As String) As Boolean
        SyncLock ReceiverLog
            Return ReceiverLog.Exists(Function(s) s.Contains(i_sText))
        End SyncLock
    End Function

    ''' <summary>Runs the window's message loop until the condition holds; fails the test after the timeout.</summary>
    Public Shared Sub Pump(ByVal i_oCondition As Func(Of Boolean), Optional ByVal i_nSeconds As Integer = 20)
        Dim dEnd As Date = Now.AddSeconds(i_nSeconds)
        While Not i_oCondition()
            If Now > dEnd Then Throw New TimeoutException("condition not met in " & i_nSeconds & " s")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>A field or property of the object, private ones too.</summary>
    Public Shared Function Member(ByVal o As Object, ByVal i_sName As String) As Object
        Dim oProp As PropertyInfo = o.GetType().GetProperty(i_sName, Flags)
        If oProp IsNot Nothing Then Return oProp.GetValue(o, Nothing)
        Return o.GetType().GetField(i_sName, Flags).GetValue(o)
    End Function

    Public Function Member(ByVal i_sName As String) As Object
        Return Member(Form, i_sName)
    End Function

    Public Function Text(ByVal i_sControl As String) As String
        Return CType(Member(i_sControl), Control).Text
    End Function

    ''' <summary>Calls a method of the object by name and argument count, private ones too.</summary>
    Public Shared Function CallM(ByVal o As Object, ByVal i_sName As String, ByVal ParamArray args() As Object) As Object
        For Each oMethod As MethodInfo In o.GetType().GetMethods(Flags)
            If oMethod.Name = i_sName AndAlso oMethod.GetParameters().Length = args.Length Then Return oMethod.Invoke(o, args)
        Next
        Throw New MissingMethodException(i_sName)
    End Function

    ''' <summary>Runs a click or menu handler of the window, as the control raises it.</summary>
    Public Sub Click(ByVal i_sHandler As String)
        CallM(Form, i_sHandler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>A key press as the message loop hands it to the message filters (the hot keys).</summary>
    Public Shared Sub Key(ByVal i_eKey As Keys)
        Application.FilterMessage(Message.Create(IntPtr.Zero, &H100, New IntPtr(i_eKey), IntPtr.Zero))
    End Sub

    ''' <summary>The GPS log, newest first.</summary>
    Public Function Log() As List(Of String)
        Dim oLog As New List(Of String)
        For Each oItem As Object In CType(Member("ListBox1"), ListBox).Items
            oLog.Add(CStr(oItem))
        Next
        Return oLog
    End Function

    Public Sub WaitLog(ByVal i_sStart As String)
        Try
            Pump(Function() Log().Exists(Function(s) s.StartsWith(i_sStart)))
        Catch ex As TimeoutException
            Throw New TimeoutException("not logged: " & i_sStart & "; log: " & String.Join(" | ", Log().Take(20)) & "; receiver: " & String.Join(" | ", ReceiverLog))
        End Try
    End Sub

    ''' <summary>When a form of type T opens (a modal dialog), runs the action on it.</summary>
    Public Shared Sub OnDialog(Of T As Form)(ByVal i_oAction As Action(Of T))
        OnDialog(Function(f) TypeOf f Is T, Sub(f) i_oAction(CType(f, T)))
    End Sub

    Public Shared Sub OnDialog(ByVal i_oMatch As Func(Of Form, Boolean), ByVal i_oAction As Action(Of Form))
        Dim oTimer As New Windows.Forms.Timer()
        oTimer.Interval = 50
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If oForm.Visible AndAlso i_oMatch(oForm) Then
                                            oTimer.Dispose()
                                            i_oAction(oForm)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>Runs the window's message loop for a while.</summary>
    Public Shared Sub Wait(ByVal i_nMilliseconds As Integer)
        Dim dEnd As Date = Now.AddMilliseconds(i_nMilliseconds)
        Pump(Function() Now > dEnd)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
        If moReceiver IsNot Nothing Then
            Process.Start("kill", CStr(moReceiver.Id)).WaitForExit()
            moReceiver.WaitForExit(5000)
        End If
        Try
            Directory.Delete(ExportDir, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
