' Reads and writes registry values through the Microsoft.Win32 registry classes. A generic get and
' set pair picks the root from the RegKey enum. Fixed setters cover the Today skin, TCP/IP
' parameters and base hue, and PrintKeys dumps key contents to message boxes. Each method opens
' its key, works on it and closes it before returning.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports ZendaRa.Code.Helpers.Win32

Namespace Code
Public Class RegistryManager

    Enum RegKey
        HKCU = 1
        HKLM = 2
        ''' <summary>
        ''' CurrentUser has the same value as HKCU, so both methods treat the two alike.
        ''' </summary>
        CurrentUser = HKCU
    End Enum

    ''' <summary>
    ''' &amp;HFFFF is the Win32 broadcast handle, so a message sent to it goes to all top-level
    ''' windows.
    ''' </summary>
    Public Shared HWND_BROADCAST As IntPtr = New IntPtr(&HFFFF)
    Public Const WM_WININICHANGE As Integer = &H1A
    Public Const SPI_SETDESKTOPWALLPAPER As Integer = &H14

    Public Shared Sub setTheme(ByVal location As String)
        Dim key As String = "Software\Microsoft\Today"
        Dim myTempKey As RegistryKey = Registry.CurrentUser
        ' The key is opened writable. If it is missing, it is created and the writable key
        ' returned by CreateSubKey is used.
        Dim myKey As RegistryKey = myTempKey.OpenSubKey(key, True)
        If myKey Is Nothing Then
            myKey = myTempKey.CreateSubKey(key)
        End If

        myKey.SetValue("Skin", location)

        myKey.Close()


        ' The broadcast happens after the key is closed, so the new Skin value is already written
        ' when windows get the change notice.
        CoreDLL.SendMessage(HWND_BROADCAST, WM_WININICHANGE, 242, 0)

    End Sub

    Public Shared Sub setTCIPParms()

        Dim key As String = "Comm\Tcpip\Parms"
        Dim myTempKey As RegistryKey = Registry.LocalMachine
        Dim myKey As RegistryKey = myTempKey.OpenSubKey(key, True)
        ' The value kind is DWord, so the strings are stored as numbers; for example, MTU is
        ' stored as 1300.
        myKey.SetValue("MTU", "1300", RegistryValueKind.DWord)
        myKey.SetValue("EnablePMTUDiscovery", "0", RegistryValueKind.DWord)
        myKey.Close()
    End Sub
    Public Shared Sub setBaseHue(ByVal val As Integer)

        Dim key As String = "Software\Microsoft\Color"
        Dim myTempKey As RegistryKey = Registry.LocalMachine
        Dim myKey As RegistryKey = myTempKey.OpenSubKey(key, True)
        If myKey Is Nothing Then
            myKey = myTempKey.CreateSubKey(key)
        End If

        ' No kind is given, so BaseHue is stored as a string; for example, 200 is written as the
        ' text 200.
        myKey.SetValue("BaseHue", val.ToString)

        myKey.Close()
    End Sub

    Public Shared Function getRegistry(ByVal key As String, ByVal name As String, ByVal RegKey As RegKey) As String
        Dim _RegKey As RegistryKey

        If RegKey = RegKey.HKCU Then
            _RegKey = Registry.CurrentUser
        ElseIf RegKey = RegKey.HKLM Then
            _RegKey = Registry.LocalMachine
        Else
            Return Nothing
        End If

        Dim myKey As RegistryKey = Nothing
        Try
            myKey = _RegKey.OpenSubKey(key)
            If Not myKey Is Nothing Then
                ' A missing value makes GetValue return Nothing, so ToString throws and the catch
                ' returns Nothing. An unknown RegKey, a missing key and a missing value therefore
                ' all give Nothing, and Finally closes any key that was opened.
                Return myKey.GetValue(name).ToString()
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If Not myKey Is Nothing Then myKey.Close()
        End Try
    End Function

    Public Shared Sub setRegistry(ByVal key As String, ByVal name As String, ByVal value As String, ByVal RegKey As RegKey)

        Dim Reg As RegistryKey = Registry.CurrentUser
        ' Any RegKey other than HKLM, including values outside the enum, writes under CurrentUser,
        ' whereas getRegistry returns Nothing for those.
        If RegKey = RegKey.HKLM Then Reg = Registry.LocalMachine
        Dim myKey As RegistryKey = Reg.OpenSubKey(key, True)
        If myKey Is Nothing Then
            myKey = Reg.CreateSubKey(key)
        End If

        myKey.SetValue(name, value)

        myKey.Close()

    End Sub

    ''' <summary>
    ''' Shows at most 10 subkey names, then at most 10 value names, each in its own message box.
    ''' </summary>
    Public Shared Sub PrintKeys(ByVal rkey As RegistryKey)
        Dim s As String
        Dim valueNames As String() = rkey.GetValueNames()
        Dim subkeys As String() = rkey.GetSubKeyNames()

        Dim maxPrintNum As Integer

        ' Print subkeys
        maxPrintNum = 0
        ' The heading box appears even when the list is empty, and the counter is reset before the
        ' second list.
        MsgBox("Subkeys of " & rkey.Name)
        For Each s In subkeys
            MsgBox(s)
            maxPrintNum += 1
            If maxPrintNum >= 10 Then Exit For
        Next
        ' Print value names
        maxPrintNum = 0
        MsgBox("Value Names of " & rkey.Name)
        For Each s In valueNames
            MsgBox(s)
            maxPrintNum += 1
            If maxPrintNum >= 10 Then Exit For
        Next
    End Sub 'PrintKeys
End Class
End Namespace
