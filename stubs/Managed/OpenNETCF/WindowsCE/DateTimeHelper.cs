// Stand-in for OpenNETCF.WindowsCE.DateTimeHelper: the device clock is this machine's clock (other members in other files).
using System;

namespace OpenNETCF.WindowsCE
{
    public static partial class DateTimeHelper
    {
        public static DateTime LocalTime
        {
            get { return DateTime.Now; }
        }
    }
}
