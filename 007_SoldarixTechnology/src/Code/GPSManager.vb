' Wraps a GPS device object so that position fixes and device status changes are copied into
' shared fields, which other code reads through the shared properties. EnableGPS attaches the two
' handlers and opens the device, and DisableGPS detaches them and closes it. Both check Opened, so
' a repeated call does nothing. The fields are Shared but the gps object and the events belong to
' an instance, so every instance writes the same values while only the instance that received the
' update raises LocationChanged or DeviceStateChanged.
Imports Microsoft
Imports Microsoft.WindowsMobile.Samples.Location

Namespace Code

Public Class GPSManager
    ''' <summary>
    ''' Each field keeps the last reported value until a newer valid reading replaces it.
    ''' </summary>
    Public Shared _GetSatelliteDateTime As DateTime
    Public Shared _SatellitesInViewCount As Integer
    Public Shared _GetLongitude As Double
    Public Shared _GetLatitude As Double
    Public Shared _FriendlyName As String
    Public Shared _DeviceState As String
    Public Shared _ServiceState As String

    Public gps As New Gps()
    Public Event LocationChanged()
    Public Event DeviceStateChanged()

    Public Shared Property GetSatelliteDateTime() As DateTime
        Get
            Return _GetSatelliteDateTime
        End Get
        Set(ByVal value As DateTime)
            _GetSatelliteDateTime = value
        End Set
    End Property

    Public Shared Property SatellitesInViewCount() As Integer
        Get
            Return _SatellitesInViewCount
        End Get
        Set(ByVal value As Integer)
            _SatellitesInViewCount = value
        End Set
    End Property

    Public Shared Property GetLongitude() As Double
        Get
            Return _GetLongitude
        End Get
        Set(ByVal value As Double)
            _GetLongitude = value
        End Set
    End Property

    Public Shared Property GetLatitude() As Double
        Get
            Return _GetLatitude
        End Get
        Set(ByVal value As Double)
            _GetLatitude = value
        End Set
    End Property

    Public Shared Property FriendlyName() As String
        Get
            Return _FriendlyName
        End Get
        Set(ByVal value As String)
            _FriendlyName = value
        End Set
    End Property

    Public Shared Property DeviceState() As String
        Get
            Return _DeviceState
        End Get
        Set(ByVal value As String)
            _DeviceState = value
        End Set
    End Property

    Public Shared Property ServiceState() As String
        Get
            Return _ServiceState
        End Get
        Set(ByVal value As String)
            _ServiceState = value
        End Set
    End Property

    ''' <summary>
    ''' Members without explicit values count up from Off, so PowerOn is 1 and Uninitialized is 5,
    ''' while Unknown is fixed at -1.
    ''' </summary>
    Public Enum GpsServiceState
        Off = 0
        PowerOn
        StartingUp
        ShuttingDown
        Unloading
        Uninitialized
        Unknown = -1
    End Enum


    ''' <summary>
    ''' Stores the friendly name and both states as text before raising DeviceStateChanged, so
    ''' listeners can read the new values straight from the shared properties.
    ''' </summary>
    Sub gps_DeviceStateChanged(ByVal sender As Object, ByVal args As DeviceStateChangedEventArgs)
        Dim dev As GpsDeviceState = args.DeviceState
        FriendlyName = dev.FriendlyName.ToString()
        DeviceState = dev.DeviceState.ToString()
        ServiceState = dev.ServiceState.ToString()

        RaiseEvent DeviceStateChanged()
    End Sub

    Sub gps_LocationChanged(ByVal sender As Object, ByVal args As LocationChangedEventArgs)
        Try
            Dim pos As GpsPosition = args.Position

            ' Each value is copied only when its validity flag is set. A fix without a valid time
            ' keeps the previous satellite time rather than storing an invalid one.
            If pos.LatitudeValid Then
                GetLatitude = pos.Latitude
            End If

            If pos.LongitudeValid Then
                GetLongitude = pos.Longitude
            End If

            If pos.TimeValid Then
                GetSatelliteDateTime = pos.Time
            End If

            If pos.SatellitesInViewCountValid Then
                SatellitesInViewCount = pos.SatellitesInViewCount
            End If

            ' Raised even when no value was valid. An exception anywhere above is swallowed by the
            ' empty catch, and then the event is not raised at all.
            RaiseEvent LocationChanged()

        Catch ex As Exception
        End Try
    End Sub

    Public Sub EnableGPS()
        If Not gps.Opened Then
            ' The handlers are attached before Open, so updates raised as soon as the device opens
            ' reach them.
            AddHandler gps.LocationChanged, New Microsoft.WindowsMobile.Samples.Location.LocationChangedEventHandler(AddressOf gps_LocationChanged)
            AddHandler gps.DeviceStateChanged, New Microsoft.WindowsMobile.Samples.Location.DeviceStateChangedEventHandler(AddressOf gps_DeviceStateChanged)
            gps.Open()
        End If
    End Sub

    Public Sub DisableGPS()
        ' RemoveHandler builds new delegates to the same methods. VB matches delegates by target
        ' and method, so these remove the handlers that EnableGPS added.
        If gps.Opened Then
            RemoveHandler gps.LocationChanged, New Microsoft.WindowsMobile.Samples.Location.LocationChangedEventHandler(AddressOf gps_LocationChanged)
            RemoveHandler gps.DeviceStateChanged, New Microsoft.WindowsMobile.Samples.Location.DeviceStateChangedEventHandler(AddressOf gps_DeviceStateChanged)
            System.Threading.Thread.Sleep(500)
            gps.Close()
        End If
    End Sub

End Class

End Namespace
