Option Strict On
Imports System.IO
Imports System.Net
Imports System.Xml

''' <summary>
''' Downloads a map image from the Yahoo Maps image service on background threads, saves it as a GIF
''' file and reports progress through events. A request builds the query URL, then starts two
''' threads. The ping thread raises a start event, then a ping about every second while loading,
''' then a stop event. The worker thread asks the service for an image URL, copies that image to a
''' new file, and raises MapLoaded or MapLoadError. The loading flag refuses new requests until the
''' worker clears it; Abort sets a flag that both threads poll.
''' </summary>
Public Class YahooMap
    Public Event MapLoaded(ByVal sMapLoc As String)
    Public Event MapLoadError(ByVal sError As String)
    Public Event MapRetrieveStart()
    Public Event MapRetrieveStop()
    Public Event MapUpdatePing()

    Private mbolIsLoading As Boolean = False
    Private pstrOpeningAddress As String = ""
    Private moThread As Threading.Thread
    Private mowr As WebRequest
    Private mbolAbort As Boolean = False
    Private moThreadPing As Threading.Thread

    ''' <summary>
    ''' Any exception from aborting the request is ignored; a request interrupted this way usually
    ''' surfaces in the worker as MapLoadError.
    ''' </summary>
    Public Sub Abort()
        mbolAbort = True
        If mowr IsNot Nothing Then
            Try
                mowr.Abort()
            Catch ex As Exception

            End Try
        End If
    End Sub
    Public Function RequestNewMapASync(ByVal i_dblLong As Double, ByVal i_dblLat As Double, ByVal i_nZoom As Integer, ByVal i_nWidth As Integer, ByVal i_nHeight As Integer) As Boolean
        ' Rounds to four decimals with the invariant culture so the decimal separator is always
        ' '.', e.g. -122.419416 becomes "-122.4194".
        Return RequestNewMapASync(Math.Round(i_dblLong, 4).ToString(System.Globalization.CultureInfo.InvariantCulture), Math.Round(i_dblLat, 4).ToString(System.Globalization.CultureInfo.InvariantCulture), CType(i_nZoom, String), CType(i_nWidth, String), CType(i_nHeight, String))
    End Function

    Public Function RequestNewMapASync(ByVal i_sLong As String, ByVal i_sLat As String, ByVal i_sZoom As String, ByVal i_sWidth As String, ByVal i_sHeight As String) As Boolean

        ' Returns False and starts nothing while a load runs; only ExecuteGetMap clears this flag.
        If mbolIsLoading Then Return False
        mbolIsLoading = True
        mbolAbort = False

        pstrOpeningAddress = "http://api.local.yahoo.com/MapsService/V1/mapImage?"
        pstrOpeningAddress &= "appid=YOUR_APP_ID"
        pstrOpeningAddress &= "&longitude=" & i_sLong
        pstrOpeningAddress &= "&latitude=" & i_sLat
        pstrOpeningAddress &= "&zoom=" & i_sZoom
        pstrOpeningAddress &= "&image_type=gif"
        pstrOpeningAddress &= "&image_height=" & i_sHeight
        pstrOpeningAddress &= "&image_width=" & i_sWidth

        moThreadPing = New Threading.Thread(AddressOf ExecuteMapPing)
        moThreadPing.Start()

        moThread = New Threading.Thread(AddressOf ExecuteGetMap)
        moThread.Start()

        Return True

    End Function

    Private Sub ExecuteMapPing()
        RaiseEvent MapRetrieveStart()

        ' Ends once the worker clears the loading flag or Abort is called, so pings stop within
        ' about a second.
        While mbolIsLoading And Not mbolAbort
            Threading.Thread.Sleep(1000)
            RaiseEvent MapUpdatePing()
        End While

        RaiseEvent MapRetrieveStop()
        moThreadPing = Nothing
    End Sub

    Private Sub ExecuteGetMap()
        Dim sRetMapLoc As String = "\map.gif"
        Dim sPath As String
        Try

            Dim br As BinaryReader
            Dim fr As BinaryWriter
            Dim response As WebResponse

            ' Names the file after the current second; on a clash it appends _1, _2 and so on,
            ' re-reading the clock each time.
            sRetMapLoc = "\map_" & Format(Now, "yyyyMMddHHmmss") & ".gif"
            Dim nLoop As Integer = 0
            While IO.File.Exists(sRetMapLoc)
                nLoop += 1
                sRetMapLoc = "\map_" & Format(Now, "yyyyMMddHHmmss") & "_" & nLoop & ".gif"
            End While

            mowr = WebRequest.Create(pstrOpeningAddress)
            response = mowr.GetResponse

            ' GetResponse blocks, so an Abort made during the wait is honoured only here.
            If mbolAbort Then
                response.Close()
                Exit Try
            End If

            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.Load(response.GetResponseStream())
            ' Treats all the text in the XML reply as the image URL.
            sPath = xmlDoc.InnerText
            response.Close()

            mowr = WebRequest.Create(sPath)
            response = mowr.GetResponse

            If mbolAbort Then
                response.Close()
                Exit Try
            End If

            br = New BinaryReader(response.GetResponseStream())
            fr = New BinaryWriter(IO.File.Create(sRetMapLoc))
            ' Copying stops when ReadByte throws EndOfStreamException, which here means success;
            ' any other error closes the streams and rethrows to the outer handler.
            Try
                While True
                    fr.Write(br.ReadByte())
                End While
            Catch ex As EndOfStreamException

            Catch ex As Exception
                fr.Close()
                br.Close()
                response.Close()
                Throw
            End Try
            fr.Flush()
            fr.Close()

            br.Close()
            response.Close()


            RaiseEvent MapLoaded(sRetMapLoc)

        Catch ex As Exception
            RaiseEvent MapLoadError(ex.Message)
        End Try

        ' Runs after both success and failure; clearing the loading flag allows the next request
        ' and ends the ping loop.
        mowr = Nothing
        moThread = Nothing
        mbolIsLoading = False
    End Sub

End Class
