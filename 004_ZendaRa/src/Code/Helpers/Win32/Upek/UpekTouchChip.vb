' Declares native entry points into tci.dll for a sensor device: reader listing and selection,
' initialization, opening and closing, capture windowing, image grabbing and quality checks,
' setting and chip-state control, self-test, and OEM field access. The class holds no state and
' cannot be inherited. Every member is either a constant or a Shared declaration with an empty
' body that the runtime binds to the library export of the same name. Each function returns an
' Integer whose meaning is defined by the native library, not by this code.
Imports System.Runtime.InteropServices

Namespace Code.Helpers.Win32.Upek
Public NotInheritable Class UpekTouchChip

    Public Const MAX_BAD_PIX As Integer = 50
    ''' <summary>
    ''' If one byte is used per position, a buffer covering the full XMAX by YMAX area needs 256 *
    ''' 360 = 92160 bytes.
    ''' </summary>
    Public Const YMAX As Integer = 360
    Public Const XMAX As Integer = 256

    Public Const SLEEP_MODE As Integer = 1
    Public Const IMAGING_MODE As Integer = 2

    Public Const TCS1A As Integer = 4
    Public Const TCS2A As Integer = 5
    Public Const TCS1C As Integer = 6
    Public Const TCS2C As Integer = 7

    Public Const MAX_NUM_READERS As Integer = 5
    ''' <summary>
    ''' The two flag values sit in separate bits, so they can be combined with Or (giving 3) in the
    ''' Integer flags argument of the OEM field functions.
    ''' </summary>
    Public Const OEM_FLAG_APPFIELD As Integer = 1
    Public Const OEM_FLAG_OEMFIELD As Integer = 2

    ''' <summary>
    ''' ByRef makes the structure go over as a pointer, so the library can fill in the caller's
    ''' variable.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STListReaders(ByRef p_RLS As ReaderListStruct) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STSelectReader(ByVal redernum As Integer) As Integer
    End Function

    ''' <summary>
    ''' Both arguments are raw pointers rather than delegates, so the marshaller converts nothing
    ''' and the caller must supply native addresses itself.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STInitialize(ByVal FingerPresent As IntPtr, ByVal FingerLeft As IntPtr) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STOpen(ByRef SensorInfo As SensorDescr) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STClose() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STTerminate() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STSetWindow(ByVal X0 As Integer, ByVal Y0 As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal DeltaX As Integer, ByVal DeltaY As Integer) As Integer
    End Function

    ''' <summary>
    ''' Byte arrays are passed as a pointer to their first element, so the caller must allocate
    ''' ImgBuf before the call. VB UInteger is 32 bits wide, so BufSize goes over as a 32-bit value.
    ''' The same applies to the other grab and check functions below.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STGrab(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGrabBestSett(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGrabSelSett(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger, ByVal SelSet As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGrabMosaic(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STImageQuality(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGrabNFD(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGrabBestSettNFD(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STInitSensorPar(ByVal SelSet As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGetBestSett() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STCheckLatent(ByVal ImgBuf As Byte(), ByVal BufSize As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STAuthentify(ByVal AlgoId As Byte(), ByVal PassPhrase As Byte()) As Integer
    End Function

    ''' <summary>
    ''' Both character arrays are allocated by the caller. DescBufSize gives the size of i_szDesc
    ''' only, and no size is passed for i_pTCIRev.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STGetTCIRevision(ByVal i_pTCIRev As Char(), ByVal i_szDesc As Char(), ByVal DescBufSize As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STResetDevice() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGetCurrentSetting() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STQueryDevice(ByRef TCLevel As UInteger) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGetTotalSettings() As Integer
    End Function

    ''' <summary>
    ''' The In and Out attributes make apnSize travel both ways: the caller passes a value in and
    ''' reads back whatever the library writes.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STGetEntropy(ByVal apEntropy() As IntPtr, <[In](), Out()> ByRef apnSize As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STGetChipState() As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STSetChipState(ByVal STATE As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STSensorTest(ByRef repair_data As RepairDataStruct) As Integer
    End Function

    ''' <summary>
    ''' No buffer length is passed, so the library is given no bound on how much of buffer it may
    ''' read or write.
    ''' </summary>
    <DllImport("tci.dll")> Public Shared Function STReadOEMField(ByVal buffer As Char(), ByVal flags As Integer) As Integer
    End Function

    <DllImport("tci.dll")> Public Shared Function STWriteOEMField(ByVal buffer As Char(), ByVal flags As Integer) As Integer
    End Function

End Class 'UpekTouchChip
End Namespace
