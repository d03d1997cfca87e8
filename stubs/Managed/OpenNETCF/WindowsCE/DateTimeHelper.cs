// Stand-in for OpenNETCF.WindowsCE.DateTimeHelper: the device clock is this machine's clock; setting it is recorded and kept as an offset (time zones in another file).
using System;

namespace OpenNETCF.WindowsCE
{
    public static partial class DateTimeHelper
    {
        private static TimeSpan s_offset = TimeSpan.Zero;

        /// <summary>The device's local time. Setting it never changes this machine's clock: it is
        /// recorded to STANDIN_LOG and kept as an offset, so later reads go on from the time set.</summary>
        public static DateTime LocalTime
        {
            get { return ZoneNow() + s_offset; }
            set
            {
                s_offset = value - ZoneNow();
                StandInLog.Record("DateTimeHelper", "set LocalTime " + value.ToString("yyyy-MM-dd HH:mm:ss"));
            }
        }
    }
}
