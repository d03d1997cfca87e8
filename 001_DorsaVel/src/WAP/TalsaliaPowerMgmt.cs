/*
 * Stateless wrapper that casts this namespace's enums to ints and forwards each call to the shared
 * native class, returning its int result unchanged. Since the codes are enum positions, adding a
 * member anywhere but the end of an enum changes the codes sent.
 */
namespace DorsaVel.WAP
{
    public class TalsaliaPowerMgmt
    {
        public TalsaliaPowerMgmt()
        {
        }

        public int SetPower(PeripheralTypes peripheral, Manufacturers manufacturer, Interfaces interfaceType, bool powerValue)
        {
            // For example, WLAN from Siemens over GSM is sent as 8, 12, 3 under this namespace's
            // enum order.
            return TalsaliaPowerMgmtNative.SetPower((int)peripheral, (int)manufacturer, (int)interfaceType, powerValue);
        }

        public int GetPower(PeripheralTypes peripheral, Manufacturers manufacturer, Interfaces interfaceType, ref PeripheralPowered powerStatus)
        {
            int iPowerStatus = (int)PeripheralPowered.Unknown;
            int iRes = TalsaliaPowerMgmtNative.GetPower((int)peripheral, (int)manufacturer, (int)interfaceType, ref iPowerStatus);
            powerStatus = (PeripheralPowered)iPowerStatus;

            return iRes;
        }

        public int Suspend()
        {
            return TalsaliaPowerMgmtNative.Suspend();
        }

        public int SoftReset()
        {
            return TalsaliaPowerMgmtNative.SoftReset();
        }

        public int HardReset()
        {
            return TalsaliaPowerMgmtNative.HardReset();
        }

        public int BootToBoost()
        {
            return TalsaliaPowerMgmtNative.BootToBoost();
        }
    }
}
