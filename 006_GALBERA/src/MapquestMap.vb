' Downloads a MapQuest map image for a longitude, latitude and zoom on background threads and
' saves it as a GIF file. RequestNewMapASync builds the page URL and starts two threads: one
' raises MapRetrieveStart, then MapUpdatePing about once a second, then MapRetrieveStop; the other
' fetches the page, extracts the first map image URL and streams the image to disk. Both threads
' share mbolIsLoading and mbolAbort, so only one request runs at a time and Abort ends both. All
' events are raised on these worker threads.
Option Explicit On
Option Strict On

Imports System.Net
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.io

Public Class MapquestMap
    Public Event MapLoaded(ByVal sMapLoc As String)
    Public Event MapLoadError(ByVal sError As String)
    Public Event MapRetrieveStart()
    Public Event MapRetrieveStop()
    Public Event MapUpdatePing()

    ''' <summary>
    ''' Set while a request runs and cleared only at the end of ExecuteGetMap, which also ends the
    ''' ping loop.
    ''' </summary>
    Dim mbolIsLoading As Boolean = False
    Dim pstrOpeningAddress As String = ""
    Dim moThread As Thread
    Dim mowr As WebRequest
    Dim mbolAbort As Boolean = False
    Dim moThreadPing As Thread

    ''' <summary>
    ''' Cancels any web request in flight and ignores failures; the download thread also checks the
    ''' flag after each response arrives.
    ''' </summary>
    Public Sub Abort()
        mbolAbort = True
        If Not mowr Is Nothing Then
            Try
                mowr.Abort()
            Catch exAbort As Exception
            End Try
        End If
    End Sub

    Public Function RequestNewMapASync(ByVal i_dblLong As Double, ByVal i_dblLat As Double, ByVal i_nZoom As Integer) As Boolean
        ' Rounds to four decimals with invariant culture so the URL always uses a dot, e.g.
        ' 12.345678 becomes 12.3457.
        Return RequestNewMapASync(Math.Round(i_dblLong, 4).ToString(System.Globalization.CultureInfo.InvariantCulture), Math.Round(i_dblLat, 4).ToString(System.Globalization.CultureInfo.InvariantCulture), CStr(i_nZoom))
    End Function

    Public Function RequestNewMapASync(ByVal i_sLong As String, ByVal i_sLat As String, ByVal i_sZoom As String) As Boolean
        'Check to see if a map is loading first
        If mbolIsLoading Then Return False

        'Loading the map
        mbolIsLoading = True
        mbolAbort = False

        'Format the url for vehicle location
        pstrOpeningAddress = "http://www.mapquest.com/maps/map.adp?searchtype=address&formtype=address&latlongtype=decimal&latitude=" & i_sLat & "&longitude=" & i_sLong & "&zoom=" & i_sZoom

        moThreadPing = New Thread(AddressOf ExecuteMapPing)
        moThreadPing.Start()

        moThread = New Thread(AddressOf ExecuteGetMap)
        moThread.Start()

        Return True
    End Function

    Private Sub ExecuteMapPing()
        RaiseEvent MapRetrieveStart()
        While (mbolIsLoading And (Not mbolAbort))
            Thread.Sleep(1000)
            RaiseEvent MapUpdatePing()
        End While
        RaiseEvent MapRetrieveStop()
        moThreadPing = Nothing
    End Sub

    Private Sub ExecuteGetMap()
        Dim i_sFilename As String = "\map.gif"

        Try
            ' The name carries a timestamp to the second, so a second download within the same
            ' second would find the file and get suffix _1.
            i_sFilename = "\map_" & Format(Now, "yyyyMMddHHmmss") & ".gif"
            Dim nIndex As Integer = 0
            While File.Exists(i_sFilename)
                nIndex += 1
                i_sFilename = "\map_" & Format(Now, "yyyyMMddHHmmss") & "_" & CStr(nIndex) & ".gif"
            End While

            'Get the web page reference
            mowr = WebRequest.Create(pstrOpeningAddress)
            Dim i_oWebResponse As WebResponse = mowr.GetResponse()
            If mbolAbort Then i_oWebResponse.Close() : GoTo CloseStream

            Dim i_oStreamReader As New StreamReader(i_oWebResponse.GetResponseStream())
            Dim i_sHTMLSource As String = i_oStreamReader.ReadToEnd()
            i_oStreamReader.Close()
            i_oWebResponse.Close()

            'Get the source file
            Dim i_nURLStartLoc As Integer = InStr(i_sHTMLSource, "http://map.web.mapquest.com", CompareMethod.Binary)

            If i_nURLStartLoc <= 0 Then
                RaiseEvent MapLoadError("Could not find map:" & i_sFilename)
                GoTo CloseStream
            End If
            ' The image URL runs up to the next double quote; InStr is 1-based, hence the -1 for
            ' Substring.
            Dim i_nURLEndLoc As Integer = InStr(i_nURLStartLoc, i_sHTMLSource, Chr(34), CompareMethod.Binary)
            Dim i_sImageURL As String = i_sHTMLSource.Substring(i_nURLStartLoc - 1, i_nURLEndLoc - i_nURLStartLoc)

            mowr = WebRequest.Create(i_sImageURL)
            Dim i_oData As WebResponse = mowr.GetResponse()
            If mbolAbort Then i_oData.Close() : GoTo CloseStream

            Dim i_oBinaryReader As New BinaryReader(i_oData.GetResponseStream)
            Dim i_oBinaryWriter As New BinaryWriter(File.Create(i_sFilename))
            ' Copies in 4096-byte blocks until ReadBytes returns an empty array at end of stream.
            Dim i_abBuffer As Byte() = i_oBinaryReader.ReadBytes(4096)
            While i_abBuffer.Length > 0
                i_oBinaryWriter.Write(i_abBuffer)
                i_abBuffer = i_oBinaryReader.ReadBytes(4096)
            End While
            i_oBinaryWriter.Flush()
            i_oBinaryWriter.Close()
            i_oBinaryReader.Close()
            i_oData.Close()

            RaiseEvent MapLoaded(i_sFilename)
        Catch ex As Exception
            ' Reports the file name, not the exception text.
            RaiseEvent MapLoadError(i_sFilename)
        End Try

' Reached after success, error or abort; clearing mbolIsLoading allows the next request and stops
' the ping thread.
CloseStream:
        mowr = Nothing
        moThread = Nothing
        mbolIsLoading = False
    End Sub
End Class
