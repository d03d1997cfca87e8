' Shared helpers for a Windows CE or Pocket PC application. GetOSPlatform combines the
' SystemParametersInfo platform type string with Environment.OSVersion into a Platform value.
' CopyCommonPTSDKCommonFile and IsWinCE build on that value, the first to choose which SDK library
' variant to place beside the executable. The minimize, restore and to-top helpers all obtain a
' native window handle through GetFormHandle's temporary-title lookup. Other members handle
' reboot, single-instance detection through a named mutex, color parsing, function-key numbering,
' byte-stream reading and placeholder substitution in template text.
Imports System.IO

Module GeneralLib

    ''' <summary>
    ''' Values produced by GetOSPlatform; Unknown is returned whenever no type and version
    ''' combination matches.
    ''' </summary>
    Public Enum Platform
        PocketPC2000
        PocketPC2002
        PocketPC2003
        WindowsMobile5
        WindowsMobile6
        WinCE3
        WinCE4
        WinCE5
        WinCE6
        Unknown
    End Enum

#Region " Barcode constants and declarations "
    Declare Function hhpConnect Lib "hhpImgrSdk" (ByVal connectType As Integer, ByVal pStruct As IntPtr) As Integer
#End Region

#Region "Win32 declarations"
    ''' <summary>
    ''' The value GetLastError reports after CreateMutex when a mutex with that name was already
    ''' present; AppIsAlreadyRunning tests for it.
    ''' </summary>
    Private Const ERROR_ALREADY_EXISTS As Integer = 183

    Private Const SW_MINIMIZE As Integer = 6
    ''' <summary>
    ''' ShowWindow command used by FormRestore.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_SHOW As Integer = 5

    ''' <summary>
    ''' SystemParametersInfo action that writes the platform type name into the supplied string
    ''' buffer; GetOSPlatform reads it.
    ''' </summary>
    Private Const SPI_GETPLATFORMTYPE As Integer = 257
    Private Const SPI_GETPLATFORMNAME As Integer = 260

    Private Declare Function FindWindow Lib "CoreDll" Alias "FindWindow" (ByVal className As String, ByVal WindowsName As String) As IntPtr
    Private Declare Function ShowWindow Lib "CoreDll" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Private Declare Function SetForegroundWindow Lib "CoreDll" (ByVal hwnd As IntPtr) As Boolean
    Private Declare Sub SwitchToThisWindow Lib "CoreDll" (ByVal hwnd As IntPtr, ByVal fAltTab As Boolean)

    ''' <summary>
    ''' GetOSPlatform passes a space-filled string as pvParam and its length as uiParam, then reads
    ''' the result back out of that same string.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "CoreDll" ( _
        ByVal uiAction As Integer, ByVal uiParam As Integer, _
        ByVal pvParam As String, ByVal fWinIni As Integer) _
        As Integer

    ''' <summary>
    ''' determine if this is
    ''' already running
    ''' </summary>
    ''' <param name="lpMutexAttributes"></param>
    ''' <param name="bInitiaOwner"></param>
    ''' <param name="lpName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Declare Function CreateMutex Lib "CoreDll" ( _
        ByRef lpMutexAttributes As Integer, _
        ByVal bInitiaOwner As Integer, _
        ByVal lpName As String) As Integer


    ''' <summary>
    ''' Gives the last error from the
    ''' last API call
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Declare Function GetLastError Lib "CoreDll" () As Integer
#End Region

#Region "Win32 power state declarations and constants"

    ''' <summary>
    ''' ColdBoot passes a named power state with no flags, while WarmBoot passes no name and the
    ''' POWER_STATE_RESET flag.
    ''' </summary>
    Private Declare Function SetSystemPowerState Lib _
    "coredll.dll" (ByVal psState() As Char, _
    ByVal StateFlags As Integer, _
    ByVal Options As Integer) As Integer

    ' Constants used to reboot.
    Private Const POWER_STATE_RESET As Integer = &H800000

#End Region

#Region "Common Dll functions"

    ''' <summary>
    ''' Makes sure PtxSdkCommon.dll exists in the application folder by copying the
    ''' platform-specific build under that name. WinCE6 reuses the WinCE5 build. Platforms with no
    ''' case here, such as WinCE3 or Unknown, name no source file, so the existence check reports
    ''' the OS as unsupported and the function returns False.
    ''' </summary>
    Public Function CopyCommonPTSDKCommonFile() As Boolean
        Dim sFilename As String
        Dim sOrgFile As String

        sFilename = AppPath() & "PtxSdkCommon.dll"
        sOrgFile = ""

        ' An existing copy is kept as is and is never replaced, even if the platform has changed.
        If File.Exists(sFilename) = True Then
            'Verified file exist
            Return True
        End If

        Select Case GetOSPlatform()
            Case Platform.PocketPC2003
                sOrgFile = AppPath() & "PtxSdkCommonWM2003.dll"
            Case Platform.WinCE4
                sOrgFile = AppPath() & "PtxSdkCommonWinCE4.dll"
            Case Platform.WinCE5
                sOrgFile = AppPath() & "PtxSdkCommonWinCE5.dll"
            Case Platform.WindowsMobile5
                sOrgFile = AppPath() & "PtxSdkCommonWM5.dll"
            Case Platform.WindowsMobile6
                sOrgFile = AppPath() & "PtxSdkCommonWM6.dll"
            Case Platform.WinCE6
                sOrgFile = AppPath() & "PtxSdkCommonWinCE5.dll"
        End Select

        If File.Exists(sOrgFile) = False Then
            'File not found
            Call MsgBox("OS not supported")
            Return False
        End If

        Try
            ' Copy does not overwrite, so it throws if the destination appeared after the check;
            ' any failure is shown to the user and reported as False.
            File.Copy(sOrgFile, sFilename)

        Catch er As Exception
            MsgBox("Error coping SDK: " & er.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Basic function to cold boot the unit
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ColdBoot()

        ' The state is requested by name, with zero flags and options.
        Dim ca() As Char = New String("ResetCold").ToCharArray()

        SetSystemPowerState(ca, 0, 0)

    End Sub

    ''' <summary>
    ''' Basic function to reboot the unit
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WarmBoot()

        SetSystemPowerState(Nothing, POWER_STATE_RESET, 0)

    End Sub

    ''' <summary>
    ''' Determine if the operating system is
    ''' a Windows CE operating system (non-
    ''' Pocket PC version)
    ''' </summary>
    ''' <returns>True = Windows CE</returns>
    ''' <remarks></remarks>
    Public Function IsWinCE() As Boolean

        ' True only for the four WinCE values; PocketPC, Windows Mobile and Unknown all give
        ' False.
        Select Case GetOSPlatform()

            Case Platform.WinCE3, Platform.WinCE4, Platform.WinCE5, Platform.WinCE6
                Return True

            Case Else

                Return False

        End Select

    End Function

    ''' <summary>
    ''' Gets the platform of the OS
    ''' </summary>
    ''' <returns>
    ''' Platform.XXXX
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetOSPlatform() As Platform
        Dim OSVer As System.OperatingSystem
        Dim iRet As Integer
        Dim sPlatformType As String
        Dim [cChar] As Char
        Dim sTmpStr As String
        Dim sRetStr As String

        ' This space-filled string is the output buffer, and its length is what the call is told
        ' it may fill.
        sTmpStr = "                                   "
        sRetStr = ""
        OSVer = Environment.OSVersion

        iRet = SystemParametersInfo( _
            SPI_GETPLATFORMTYPE, sTmpStr.Length(), _
            sTmpStr, 0)

        ' If the call fails, sRetStr stays empty and the Case Else best guess below decides using
        ' only the major version.
        If iRet <> 0 Then

            'visit each character and break on the null char or chr(0)
            For Each [cChar] In sTmpStr
                ' Stops at the native terminator, so leftover buffer characters after it are not
                ' included in the type name.
                If [cChar] = Chr(0) Then Exit For
                If Asc([cChar]) = 0 Then Exit For
                sRetStr = sRetStr & [cChar]
            Next

        End If

        sPlatformType = sRetStr
        ' Each inner Select that finds no match exits to the final Unknown return, since VB cases
        ' do not fall through. For example, "PocketPC" with version 5.1 gives WindowsMobile5, and
        ' 5.2 gives WindowsMobile6.
        Select Case sPlatformType
            Case "PocketPC"
                Select Case OSVer.Version.Major
                    Case 3
                        Return Platform.PocketPC2002
                    Case 4
                        Return Platform.PocketPC2003
                    Case 5
                        Select Case OSVer.Version.Minor
                            Case 1
                                Return Platform.WindowsMobile5
                            Case Else
                                Return Platform.WindowsMobile6
                        End Select
                    Case Else
                        ' An unexpected Pocket PC major version is shown to the user, and the
                        ' function then returns Unknown.
                        MsgBox(OSVer.Version.Major)
                End Select
            Case "WinCE"
                Select Case OSVer.Version.Major
                    Case 3
                        Return Platform.WinCE3
                    Case 4
                        Return Platform.WinCE4
                End Select
            ' Device-specific type strings are mapped by major version alone.
            Case "PXA255"
                Select Case OSVer.Version.Major
                    Case 3
                        Return Platform.WinCE3
                    Case 4
                        Return Platform.WinCE4
                End Select
            Case "BOHICA"
                Select Case OSVer.Version.Major
                    Case 5
                        Return Platform.WinCE5
                End Select
            Case "7545"
                Select Case OSVer.Version.Major
                    Case 5
                        Return Platform.WinCE5
                    Case 6
                        Return Platform.WinCE6
                End Select
            ' Best guess from the version alone: 3 is PocketPC2000, 5 is WinCE5 and 6 is WinCE6; a
            ' major version of 4 or any other value yields Unknown.
            Case Else
                'unable to determine
                'make best guess
                Select Case OSVer.Version.Major
                    Case 3
                        Return Platform.PocketPC2000
                    Case 5
                        Return Platform.WinCE5
                    Case 6
                        Return Platform.WinCE6
                End Select
        End Select

        Return Platform.Unknown

    End Function

    Public Function AppVersionNumber() As String

        Return System.Reflection.Assembly. _
            GetExecutingAssembly.GetName().Version.ToString

    End Function

    Public Function AppVersionNumber(ByVal i_nNumberPlaces As Integer) As String
        Dim sVersion As String = System.Reflection.Assembly. _
            GetExecutingAssembly.GetName().Version.ToString
        Dim asVersion() As String = sVersion.Split(New Char() {"."})
        Dim sRet As String
        Dim i As Integer

        sRet = asVersion(0)

        For i = 1 To i_nNumberPlaces - 1
            sRet &= "." & asVersion(i)
        Next

        Return sRet

    End Function

    ''' <summary>
    ''' Returns the executing assembly's folder with a trailing backslash, so callers can append a
    ''' file name directly, as CopyCommonPTSDKCommonFile does.
    ''' </summary>
    Public Function AppPath() As String
        Dim sPath As String

        sPath = System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly. _
            GetExecutingAssembly.Location)

        If sPath.EndsWith("\") = False Then
            sPath = sPath & "\"
        End If

        Return sPath

    End Function

    ''' <summary>
    ''' Requests initial ownership of a mutex with this name and never closes the handle, so the
    ''' name stays held for the life of the process. A second process using the same name gets
    ''' ERROR_ALREADY_EXISTS and sees True.
    ''' </summary>
    Public Function AppIsAlreadyRunning(ByVal i_sUniqID As String) As Boolean
        Dim lInit As Integer = 0

        CreateMutex(lInit, 1, i_sUniqID)

        If GetLastError() = ERROR_ALREADY_EXISTS Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' FindWindow matches by title, so the form is briefly given an unusual title, looked up, and
    ''' then given back its own title. A zero handle means no window matched; the three callers
    ''' below skip their native call in that case.
    ''' </summary>
    Public Function GetFormHandle(ByVal i_oForm As Form) As IntPtr
        Dim sName As String
        Dim hndle As IntPtr

        sName = i_oForm.Text
        i_oForm.Text = "jtk![MinimizeForm]abc123"

        hndle = FindWindow(Nothing, i_oForm.Text)

        i_oForm.Text = sName

        Return hndle

    End Function

    ''' <summary>
    ''' Change the window state of a form
    ''' </summary>
    ''' <param name="i_oForm"></param>
    ''' <remarks></remarks>
    Public Sub FormMinimize(ByVal i_oForm As Form)
        Dim oHandle As IntPtr
        oHandle = GetFormHandle(i_oForm)
        ' Passes command 0 to ShowWindow, not the SW_MINIMIZE constant.
        If oHandle.ToInt32 <> 0 Then
            ShowWindow(oHandle, 0)
        End If
    End Sub

    Public Sub FormRestore(ByVal i_oForm As Form)
        Dim oHandle As IntPtr
        oHandle = GetFormHandle(i_oForm)
        If oHandle.ToInt32 <> 0 Then
            ShowWindow(oHandle, SW_RESTORE)
        End If
    End Sub

    Public Sub FormToTop(ByVal i_oForm As Form)
        Dim nHwnd As IntPtr

        nHwnd = GetFormHandle(i_oForm)
        If nHwnd.ToInt32() <> 0 Then
            SetForegroundWindow(nHwnd)
        End If
    End Sub


#End Region

#Region "Color translator"

    ''' <summary>
    ''' Convert the color name to a color
    ''' 
    ''' Supported: White
    ''' Supported: Yellow
    ''' Supported: Red
    ''' Supported: Blue
    ''' Supported: Black
    ''' Supported: Green
    ''' Supported: Orange
    ''' Supported: Other 6 hexdeximal
    ''' (RRGGBB, see FromARGB)
    ''' </summary>
    ''' <param name="i_sColorName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TranslateColor(ByVal i_sColorName As String) As Drawing.Color
        ' Names match case-insensitively because of ToLower. Any other six-character string is
        ' read as RRGGBB hex pairs; for example, "FF8000" gives 255, 128, 0. Six non-hex
        ' characters make CInt throw, and every other input falls back to Silver.
        Dim sColor As String = i_sColorName.ToLower

        Select Case sColor
            Case "white"
                Return Color.White

            Case "yellow"
                Return Color.Yellow

            Case "red"
                Return Color.Red

            Case "blue"
                Return Color.Blue

            Case "black"
                Return Color.Black


            Case "green"
                Return Color.Green

            Case "orange"
                Return Color.Orange

            Case Else

                'check if the sColor is 6 values
                If sColor.Length = 6 Then
                    Dim oColor As Color
                    oColor = Color.FromArgb( _
                        CInt("&h" & sColor.Substring(0, 2)), _
                        CInt("&h" & sColor.Substring(2, 2)), _
                        CInt("&h" & sColor.Substring(4, 2)))

                    Return oColor

                End If

                Return Color.Silver

        End Select

    End Function

#End Region

#Region "Key conversion"

    ''' <summary>
    ''' Maps virtual-key codes 112 to 135 to function keys 1 to 24, and 240 to 245 to 25 to 30. For
    ''' example, 115 gives 4 and 242 gives 27; any other code gives -1.
    ''' </summary>
    Public Function ConvertSystemKeyToFKey(ByVal i_nKeyValue As Integer) As Integer
        If i_nKeyValue >= 112 And i_nKeyValue <= 135 Then
            Return (i_nKeyValue - 112) + 1

        ElseIf i_nKeyValue >= 240 And i_nKeyValue <= 245 Then
            Return (i_nKeyValue - 240) + 25

        End If

        Return -1

    End Function

    ''' <summary>
    ''' Inverse of ConvertSystemKeyToFKey. For example, 4 gives 115 and 27 gives 242. Out-of-range
    ''' numbers return 112 instead of signalling an error.
    ''' </summary>
    Public Function ConvertSystemKeyFromFKey(ByVal i_nKeyValue As Integer) As Integer

        If i_nKeyValue >= 1 And i_nKeyValue <= 24 Then
            Return (i_nKeyValue - 1) + 112

        ElseIf i_nKeyValue >= 25 And i_nKeyValue <= 30 Then
            Return (i_nKeyValue - 25) + 240

        End If

        Return 112

    End Function

#End Region

#Region "File functions"

    ''' <summary>
    ''' Reads from the stream's current position to its end, converting each byte with Chr and
    ''' appending it to the result. Returns Nothing instead of an empty string when no bytes remain.
    ''' </summary>
    Public Function ReadToEndBinaryReader(ByVal i_oFile As BinaryReader) As String
        Dim i As Byte
        Dim sRet As String = ""

        Do While i_oFile.BaseStream.Position <> i_oFile.BaseStream.Length
            i = i_oFile.ReadByte
            sRet &= Chr(i)
        Loop

        If sRet = "" Then
            Return Nothing
        End If

        Return sRet

    End Function

#End Region

#Region "Variables replacement"

    ''' <summary>
    ''' Replaces every "[!" &amp; i_sVariable placeholder, up to the next "]", with i_sValue. One
    ''' character after the name is skipped, and a number after that sets a width; the value is
    ''' left-padded with i_cFiller to reach it but never truncated. For example, "A[!X:5]B" with X
    ''' set to "42" and filler "0" becomes "A00042B". A missing "]" ends the search.
    ''' </summary>
    Public Function ReplaceVariable(ByVal i_sFile As String, _
            ByVal i_sVariable As String, _
            ByVal i_sValue As String, ByVal i_cFiller As Char) As String
        Dim nStart As Integer
        Dim nSize As Integer
        Dim nSize2 As Integer
        Dim nEnd As Integer
        Dim sVal As String
        Dim sRet As String = i_sFile
        Dim sPart1 As String
        Dim sPart2 As String
        Dim sVariable As String

        sVariable = "[!" & i_sVariable
        nStart = InStr(1, sRet, sVariable)

        Do While nStart > 0
            sVal = i_sValue

            nEnd = InStr(nStart, sRet, "]")
            If nEnd <= 0 Then Exit Do

            ' With a one-character separator right before "]", nSize is 0 and no width is read.
            nSize = nEnd - (nStart + sVariable.Length + 1)
            If nSize > 0 Then
                sPart1 = sRet.Substring(nStart + sVariable.Length, nSize)
                If IsNumeric(sPart1) Then
                    nSize2 = CInt(sPart1)

                    If nSize2 - sVal.Length > 0 Then
                        sVal = New String(i_cFiller, nSize2 - sVal.Length) & sVal
                    End If

                End If
            End If

            ' InStr positions are 1-based but Substring is 0-based: nStart - 1 keeps the text
            ' before "[", and Substring(nEnd) starts just after "]".
            sPart1 = sRet.Substring(0, nStart - 1)
            sPart2 = sRet.Substring(nEnd)

            sRet = sPart1 & sVal & sPart2

            ' Searching resumes after the inserted value, so a value that itself contains the
            ' placeholder is not expanded again.
            nStart = InStr(nStart + sVal.Length, sRet, sVariable)

        Loop

        Return sRet

    End Function

#End Region

End Module
