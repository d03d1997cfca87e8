/*
 * P/Invoke declarations for TalsaliaPowerMgmt.dll, shared by each namespace's wrapper; the class
 * is internal by default, so other assemblies use it through those wrappers.
 */
using System.Runtime.InteropServices;

namespace DorsaVel
{
    class TalsaliaPowerMgmtNative
    {
        /// <summary>
        /// bool marshals as a 4-byte Win32 BOOL by default; SetLastError lets
        /// Marshal.GetLastWin32Error read the native error after a call.
        /// </summary>
        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "SetPower")]
        public static extern int SetPower(int peripheral, int manufacturer, int interfaceType, bool powerValue);

        /// <summary>
        /// ref lets the native side write the status into the caller's int.
        /// </summary>
        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "GetPower")]
        public static extern int GetPower(int peripheral, int manufacturer, int interfaceType, ref int powerStatus);


        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "Suspend")]
        public static extern int Suspend();

        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "SoftReset")]
        public static extern int SoftReset();

        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "HardReset")]
        public static extern int HardReset();

        [DllImport("TalsaliaPowerMgmt.dll", SetLastError = true, CharSet = CharSet.Auto, EntryPoint = "BootToBoost")]
        public static extern int BootToBoost();
    }
}
