// Stand-in for OpenNETCF.WindowsCE.DeviceManagement: the device's identity (and, in other files, its power events).
using System;

namespace OpenNETCF.WindowsCE
{
    public static partial class DeviceManagement
    {
        /// <summary>The device's unique id; the stand-in reports the one set in the environment
        /// variable DEVICE_ID, else its own fixed id (the sync server stand-in's seed uses the same).</summary>
        public static string GetDeviceID()
        {
            string id = Environment.GetEnvironmentVariable("DEVICE_ID");
            return string.IsNullOrEmpty(id) ? "STANDIN-DEVICE-0001" : id;
        }
    }
}
