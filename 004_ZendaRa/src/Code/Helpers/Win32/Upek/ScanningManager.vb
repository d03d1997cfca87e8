Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32.Upek
    ''' <summary>
    ''' The fingerprint sensor's state, shared by every form. Sensors of version 5 and above deliver
    ''' prints to the reader's callbacks; older ones are polled through ScanFinger.
    ''' </summary>
    Public NotInheritable Class ScanningManager

        Public Shared UpekReader As New DorsaVel.ClsUpek()
        Public Shared UPEKSensorVersion As Integer

        Public Shared IsOpened As Boolean
        Public Shared IsReading As Boolean
        Public Shared isShutDown As Boolean

        ''' <summary>
        ''' Quality is the least FingerQuality (0 to 100) a print must beat to be used. Timeout is in
        ''' milliseconds.
        ''' </summary>
        Public Shared Quality As Integer
        Public Shared Timeout As Integer
        Public Shared FingerQuality As Integer

        ''' <summary>
        ''' The last scanned print: an image, and its grey levels one byte a pixel, XMAX across and
        ''' YMAX down, row by row from the top.
        ''' </summary>
        Public Shared FingerPrintBMP As Bitmap
        Public Shared FingerPrint As Byte()

        ' Blocks of BlockSize pixels square whose grey levels spread at least RidgeContrast count
        ' as covered by ridges.
        Private Const BlockSize As Integer = 8
        Private Const RidgeContrast As Double = 16

        Private Sub New()
        End Sub

        Public Shared Function GetUPEKSensorVersion() As String
            Dim version As String = "0"
            DorsaVel.ClsUpek.GetSensorVersion(version)
            Return version
        End Function

        ''' <summary>
        ''' Powers the sensor on. True when the power call succeeded.
        ''' </summary>
        Public Shared Function powerUPEKSensor() As Boolean
            Dim power As New DorsaVel.WAP.TalsaliaPowerMgmt()
            Return power.SetPower(DorsaVel.WAP.PeripheralTypes.FingerPrint, DorsaVel.WAP.Manufacturers.Upek, DorsaVel.WAP.Interfaces.SSB_FingerPrint, True) = 0
        End Function

        ''' <summary>
        ''' Waits for one finger and keeps it in FingerPrint and FingerPrintBMP. Returns 0 when a
        ''' print better than Quality was taken, the reader's error code when none was, and
        ''' STERR_FAINT_FINGER when the print was too poor.
        ''' </summary>
        Public Shared Function ScanFinger() As Integer
            Dim err As DorsaVel.RCPC = UpekReader.GrabSingleFinger(True)
            If err <> DorsaVel.RCPC.RCPC_OK Then
                Return CInt(err)
            End If

            Dim print As New Bitmap(UpekTouchChip.XMAX, UpekTouchChip.YMAX, PixelFormat.Format32bppArgb)
            Using stream As New MemoryStream(File.ReadAllBytes(UpekReader.FileName))
                Using captured As New Bitmap(stream)
                    FingerQuality = calculateQuality(captured)

                    ' The capture is centred on a blank sensor-sized image, shrunk first if larger.
                    Dim scale As Double = Math.Min(1.0, Math.Min(print.Width / captured.Width, print.Height / captured.Height))
                    Dim w As Integer = CInt(captured.Width * scale)
                    Dim h As Integer = CInt(captured.Height * scale)
                    Using g As Graphics = Graphics.FromImage(print)
                        g.Clear(Color.White)
                        g.DrawImage(captured, New Rectangle((print.Width - w) \ 2, (print.Height - h) \ 2, w, h))
                    End Using
                End Using
            End Using

            FingerPrintBMP = print
            FingerPrint = GreyLevels(print)

            If FingerQuality > Quality Then
                Return UPEKStatusFlag.STERR_OK
            End If
            Return UPEKStatusFlag.STERR_FAINT_FINGER
        End Function

        ''' <summary>
        ''' The share of the image (0 to 100) covered by ridges: blocks whose grey levels spread
        ''' enough to show ridges and valleys, out of all whole blocks.
        ''' </summary>
        Public Shared Function calculateQuality(ByVal bmp As Bitmap) As Integer
            Dim grey As Byte() = GreyLevels(bmp)
            Dim across As Integer = bmp.Width \ BlockSize
            Dim down As Integer = bmp.Height \ BlockSize
            If across = 0 OrElse down = 0 Then
                Return 0
            End If

            Dim covered As Integer = 0
            For by As Integer = 0 To down - 1
                For bx As Integer = 0 To across - 1
                    Dim sum As Double = 0
                    Dim sumSquares As Double = 0
                    For y As Integer = by * BlockSize To by * BlockSize + BlockSize - 1
                        For x As Integer = bx * BlockSize To bx * BlockSize + BlockSize - 1
                            Dim v As Double = grey(y * bmp.Width + x)
                            sum += v
                            sumSquares += v * v
                        Next
                    Next
                    Dim n As Integer = BlockSize * BlockSize
                    Dim mean As Double = sum / n
                    If Math.Sqrt(Math.Max(0, sumSquares / n - mean * mean)) >= RidgeContrast Then
                        covered += 1
                    End If
                Next
            Next
            Return CInt(covered * 100 / (across * down))
        End Function

        ''' <summary>
        ''' One grey level a pixel, row by row from the top.
        ''' </summary>
        Private Shared Function GreyLevels(ByVal bmp As Bitmap) As Byte()
            Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim argb(data.Stride * bmp.Height - 1) As Byte
            Marshal.Copy(data.Scan0, argb, 0, argb.Length)
            bmp.UnlockBits(data)

            Dim grey(bmp.Width * bmp.Height - 1) As Byte
            For y As Integer = 0 To bmp.Height - 1
                For x As Integer = 0 To bmp.Width - 1
                    Dim i As Integer = y * data.Stride + x * 4
                    grey(y * bmp.Width + x) = CByte((argb(i + 2) * 299 + argb(i + 1) * 587 + argb(i) * 114) \ 1000)
                Next
            Next
            Return grey
        End Function

    End Class
End Namespace
