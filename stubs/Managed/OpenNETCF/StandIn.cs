// Stand-in helper for the device stand-ins: records what would be done to the device, and reads the battery settings.
using System;
using System.IO;

namespace OpenNETCF
{
    /// <summary>Writes one line per recorded action ("epoch component what") to the file named by
    /// the environment variable STANDIN_LOG, or to stderr.</summary>
    internal static class StandInLog
    {
        private static readonly object s_lock = new object();

        public static void Record(string component, string what)
        {
            long epoch = (long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds;
            string line = epoch + " " + component + " " + what;
            string path = Environment.GetEnvironmentVariable("STANDIN_LOG");
            lock (s_lock)
            {
                if (string.IsNullOrEmpty(path))
                    Console.Error.WriteLine(line);
                else
                    File.AppendAllText(path, line + Environment.NewLine);
            }
        }
    }

    /// <summary>The device's power source: battery level from env BATTERY_PERCENT (0-100, default 80),
    /// mains power when env AC_POWER is 1 or true. Read on every call, so a change is seen at once.</summary>
    internal static class PowerSource
    {
        public static byte BatteryPercent
        {
            get
            {
                int percent;
                if (!int.TryParse(Environment.GetEnvironmentVariable("BATTERY_PERCENT"), out percent)) percent = 80;
                return (byte)Math.Max(0, Math.Min(100, percent));
            }
        }

        public static bool ACOnline
        {
            get
            {
                string ac = Environment.GetEnvironmentVariable("AC_POWER");
                return ac == "1" || string.Equals(ac, "true", StringComparison.OrdinalIgnoreCase);
            }
        }
    }
}
