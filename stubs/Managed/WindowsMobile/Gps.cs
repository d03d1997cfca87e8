// Stand-in for Microsoft.WindowsMobile.Samples.Location (Gps, GpsPosition, GpsDeviceState): the fix is env GPS_FIX="lat,lon[,satellites]", reported every second while open.
using System;
using System.Globalization;
using System.Threading;

namespace Microsoft.WindowsMobile.Samples.Location
{
    public enum GpsServiceState
    {
        Off = 0,
        On = 1,
        StartingUp = 2,
        ShuttingDown = 3,
        Unloading = 4,
        Uninitialized = 5,
        Unknown = -1
    }

    public class GpsDeviceState
    {
        internal GpsDeviceState(string friendlyName, GpsServiceState deviceState, GpsServiceState serviceState)
        {
            FriendlyName = friendlyName;
            DeviceState = deviceState;
            ServiceState = serviceState;
        }

        public string FriendlyName { get; private set; }
        public GpsServiceState DeviceState { get; private set; }
        public GpsServiceState ServiceState { get; private set; }
    }

    public class GpsPosition
    {
        public bool LatitudeValid { get; internal set; }
        public bool LongitudeValid { get; internal set; }
        public bool TimeValid { get; internal set; }
        public bool SatellitesInViewCountValid { get; internal set; }
        public double Latitude { get; internal set; }
        public double Longitude { get; internal set; }
        /// <summary>The fix time, UTC.</summary>
        public DateTime Time { get; internal set; }
        public int SatellitesInViewCount { get; internal set; }

        /// <summary>Reads GPS_FIX: "lat,lon" or "lat,lon,satellites" (invariant culture); unset or
        /// unreadable means no fix yet.</summary>
        internal static GpsPosition FromSetting()
        {
            GpsPosition pos = new GpsPosition();
            string fix = Environment.GetEnvironmentVariable("GPS_FIX");
            if (string.IsNullOrEmpty(fix)) return pos;
            string[] parts = fix.Split(',');
            double lat, lon;
            int sats;
            if (parts.Length < 2
                || !double.TryParse(parts[0].Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out lat)
                || !double.TryParse(parts[1].Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out lon))
                return pos;
            pos.Latitude = lat;
            pos.Longitude = lon;
            pos.LatitudeValid = pos.LongitudeValid = true;
            // The fix time is taken when GPS_FIX is read, not reported by a receiver as in the
            // library's GpsPosition, so each report carries a new time even when the position is
            // unchanged.
            pos.Time = DateTime.UtcNow;
            pos.TimeValid = true;
            if (parts.Length > 2 && int.TryParse(parts[2].Trim(), out sats))
            {
                pos.SatellitesInViewCount = sats;
                pos.SatellitesInViewCountValid = true;
            }
            return pos;
        }
    }

    public class LocationChangedEventArgs : EventArgs
    {
        public LocationChangedEventArgs(GpsPosition position) { Position = position; }
        public GpsPosition Position { get; private set; }
    }

    public class DeviceStateChangedEventArgs : EventArgs
    {
        public DeviceStateChangedEventArgs(GpsDeviceState deviceState) { DeviceState = deviceState; }
        public GpsDeviceState DeviceState { get; private set; }
    }

    public delegate void LocationChangedEventHandler(object sender, LocationChangedEventArgs args);
    public delegate void DeviceStateChangedEventHandler(object sender, DeviceStateChangedEventArgs args);

    /// <summary>Open reports the device on, then the position every second on a pool thread (as a
    /// receiver's own thread would); Close reports it off.</summary>
    public class Gps
    {
        private const string Name = "GPS stand-in";
        private Timer _timer;

        public event LocationChangedEventHandler LocationChanged;
        public event DeviceStateChangedEventHandler DeviceStateChanged;

        public bool Opened { get { return _timer != null; } }

        public void Open()
        {
            lock (this)
            {
                if (_timer != null) return;
                // The library raises LocationChanged when the GPS driver signals new data; here
                // this timer raises it on a schedule, whether or not GPS_FIX changed.
                _timer = new Timer(Report, null, 0, Timeout.Infinite);
            }
            RaiseState(GpsServiceState.On);
        }

        public void Close()
        {
            lock (this)
            {
                if (_timer == null) return;
                _timer.Dispose();
                _timer = null;
            }
            RaiseState(GpsServiceState.Off);
        }

        private void RaiseState(GpsServiceState state)
        {
            DeviceStateChangedEventHandler handler = DeviceStateChanged;
            // Device and service state always carry the same value, with a fixed friendly name;
            // the library reads the two separately from the GPS driver.
            if (handler != null) handler(this, new DeviceStateChangedEventArgs(new GpsDeviceState(Name, state, state)));
        }

        /// <summary>Re-armed only after the handlers return, so a handler waiting on a busy UI thread
        /// holds up one report rather than piling up pool threads.</summary>
        private void Report(object state)
        {
            try
            {
                LocationChangedEventHandler handler = LocationChanged;
                if (handler != null && Opened) handler(this, new LocationChangedEventArgs(GpsPosition.FromSetting()));
            }
            finally
            {
                lock (this)
                {
                    if (_timer != null) _timer.Change(1000, Timeout.Infinite);
                }
            }
        }
    }
}
