// Stand-in for the time-zone part of OpenNETCF.WindowsCE.DateTimeHelper: the device's zone starts as this machine's; setting it is recorded and kept here.
using System;

namespace OpenNETCF.WindowsCE
{
    public static partial class DateTimeHelper
    {
        private static TimeZoneInformation s_zone;

        /// <summary>Fills tzi with the device's current zone; returns 1 (standard time) or 2 (daylight time).</summary>
        public static int GetTimeZoneInformation(TimeZoneInformation tzi)
        {
            TimeZoneInformation current = s_zone ?? TimeZoneInformation.FromZone(TimeZoneInfo.Local);
            tzi.Bias = current.Bias;
            tzi.StandardName = current.StandardName;
            tzi.DaylightName = current.DaylightName;
            return s_zone == null && TimeZoneInfo.Local.IsDaylightSavingTime(DateTime.Now) ? 2 : 1;
        }

        /// <summary>Makes tzi the device's zone (recorded; this machine's zone is left alone).</summary>
        public static void SetTimeZoneInformation(TimeZoneInformation tzi)
        {
            s_zone = new TimeZoneInformation { Bias = tzi.Bias, StandardName = tzi.StandardName, DaylightName = tzi.DaylightName };
            StandInLog.Record("DateTimeHelper", "SetTimeZoneInformation bias=" + tzi.Bias + " " + tzi.StandardName);
        }

        /// <summary>Local time in the device's zone, before any clock offset.</summary>
        private static DateTime ZoneNow()
        {
            return s_zone == null ? DateTime.Now : DateTime.UtcNow.AddMinutes(-s_zone.Bias);
        }
    }

    /// <summary>A time zone as the device sees it: Bias is minutes to add to local time to get UTC.</summary>
    public class TimeZoneInformation
    {
        public int Bias { get; set; }
        public string StandardName { get; set; }
        public string DaylightName { get; set; }

        internal static TimeZoneInformation FromZone(TimeZoneInfo zone)
        {
            return new TimeZoneInformation
            {
                Bias = -(int)zone.BaseUtcOffset.TotalMinutes,
                StandardName = zone.StandardName,
                DaylightName = zone.DaylightName
            };
        }
    }

    /// <summary>The zones the device knows: after Initialize, this machine's time zones.</summary>
    public class TimeZoneCollection : System.Collections.Generic.List<TimeZoneInformation>
    {
        public void Initialize()
        {
            Clear();
            foreach (TimeZoneInfo zone in TimeZoneInfo.GetSystemTimeZones())
                Add(TimeZoneInformation.FromZone(zone));
            if (Count == 0)
            {
                Add(TimeZoneInformation.FromZone(TimeZoneInfo.Utc));
                Add(TimeZoneInformation.FromZone(TimeZoneInfo.Local));
            }
        }
    }
}
