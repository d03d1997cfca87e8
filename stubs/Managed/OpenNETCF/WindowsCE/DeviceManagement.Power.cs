// Stand-in for the power events of OpenNETCF.WindowsCE.DeviceManagement: mains power comes and goes with env AC_POWER; this machine never wakes from sleep.
using System.Threading;

namespace OpenNETCF.WindowsCE
{
    public delegate void DeviceNotification();

    public static partial class DeviceManagement
    {
        private static DeviceNotification s_acApplied, s_acRemoved;
        private static Timer s_acWatch;
        private static SynchronizationContext s_acContext;
        private static bool s_acOnline;

        /// <summary>Raised (on the subscriber's UI thread) when AC_POWER turns on.</summary>
        public static event DeviceNotification ACPowerApplied
        {
            add { WatchACPower(); s_acApplied += value; }
            remove { s_acApplied -= value; }
        }

        /// <summary>Raised (on the subscriber's UI thread) when AC_POWER turns off.</summary>
        public static event DeviceNotification ACPowerRemoved
        {
            add { WatchACPower(); s_acRemoved += value; }
            remove { s_acRemoved -= value; }
        }

        /// <summary>Never raised: this machine does not sleep under the program.</summary>
        public static event DeviceNotification DeviceWake { add { } remove { } }

        private static void WatchACPower()
        {
            lock (typeof(DeviceManagement))
            {
                if (s_acWatch != null) return;
                s_acContext = SynchronizationContext.Current;
                s_acOnline = PowerSource.ACOnline;
                s_acWatch = new Timer(PollACPower, null, 1000, 1000);
            }
        }

        private static void PollACPower(object state)
        {
            bool online = PowerSource.ACOnline;
            if (online == s_acOnline) return;
            s_acOnline = online;
            DeviceNotification handler = online ? s_acApplied : s_acRemoved;
            if (handler == null) return;
            if (s_acContext != null) s_acContext.Post(delegate { handler(); }, null);
            else handler();
        }
    }
}
