// Stand-in for OpenNETCF.WindowsCE.PowerManagement: idle-timer resets and hard resets are recorded to STANDIN_LOG, never done.
namespace OpenNETCF.WindowsCE
{
    public static class PowerManagement
    {
        /// <summary>Never raised: the program never powers this machine down.</summary>
        public static event DeviceNotification PowerDown { add { } remove { } }

        public static void ResetSystemIdleTimer()
        {
            StandInLog.Record("PowerManagement", "ResetSystemIdleTimer");
        }

        public static void HardReset()
        {
            StandInLog.Record("PowerManagement", "HardReset");
        }
    }
}
