// Stand-in for Microsoft.WindowsMobile.Status (SystemState, SystemProperty, ChangeEventArgs): the clock, the battery settings (env BATTERY_PERCENT, AC_POWER) and no desktop connection.
using System;
using System.Threading;
using OpenNETCF;

namespace Microsoft.WindowsMobile.Status
{
    /// <summary>The properties the program watches. Every time name the program uses is the device
    /// clock (value 37); the battery has its strength and its state.</summary>
    public enum SystemProperty
    {
        Time = 37,
        TimeChanged = Time,
        LocalTime = Time,
        LocaleTime = Time,
        ClockTime = Time,
        CurrentDateTime = Time,
        DateTime = Time,
        DeviceDate = Time,
        TimeSeconds = Time,
        Time24 = Time,
        PowerBatteryStrength = 100,
        PowerBatteryState = 101
    }

    public class ChangeEventArgs : EventArgs
    {
        public ChangeEventArgs(object newValue) { NewValue = newValue; }
        public object NewValue { get; private set; }
    }

    public delegate void ChangeEventHandler(object sender, ChangeEventArgs args);

    /// <summary>Watches one property (checked every second) and raises Changed, through the
    /// SynchronizationContext of the thread that made it (the UI thread for forms), when it changes:
    /// the clock each new minute, the battery strength when the level changes, the battery state when
    /// mains power or the low/critical band changes.</summary>
    public class SystemState : IDisposable
    {
        private readonly SystemProperty _property;
        private readonly SynchronizationContext _context;
        private readonly Timer _timer;
        private object _value;

        public SystemState(SystemProperty property)
        {
            if (!Enum.IsDefined(typeof(SystemProperty), property))
                throw new ArgumentException("Unknown system property " + (int)property, "property");
            _property = property;
            _context = SynchronizationContext.Current;
            _value = Read();
            _timer = new Timer(Poll, null, 1000, 1000);
        }

        public event ChangeEventHandler Changed;

        public object CurrentValue { get { return Read(); } }

        /// <summary>Stops watching: no Changed event is raised after this.</summary>
        public void Dispose()
        {
            _timer.Dispose();
        }

        /// <summary>Desktop (cradle) connections: this machine has none.</summary>
        public static int ConnectionsDesktopCount { get { return 0; } }

        private object Read()
        {
            switch (_property)
            {
                case SystemProperty.PowerBatteryStrength:
                    return PowerSource.BatteryPercent;
                case SystemProperty.PowerBatteryState:
                    byte percent = PowerSource.BatteryPercent;
                    return (PowerSource.ACOnline ? "charging" : "battery") + (percent <= 5 ? ",critical" : percent <= 20 ? ",low" : "");
                default:
                    DateTime now = OpenNETCF.WindowsCE.DateTimeHelper.LocalTime;
                    return new DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0);
            }
        }

        private void Poll(object state)
        {
            object value = Read();
            if (Equals(value, _value)) return;
            _value = value;
            ChangeEventHandler handler = Changed;
            if (handler == null) return;
            ChangeEventArgs args = new ChangeEventArgs(value);
            if (_context != null) _context.Post(delegate { handler(this, args); }, null);
            else handler(this, args);
        }
    }
}
