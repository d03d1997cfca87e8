/*
 * Stateless wrapper that converts this namespace's enums to their integer positions and forwards
 * each call to the shared native class. Results are the native int codes, passed back without
 * interpretation, and no call depends on an earlier one.
 */
namespace DorsaVel.IKON
{
    public class TalsaliaPowerMgmt
    {
        public TalsaliaPowerMgmt()
        {
        }

        public int SetPower(PeripheralTypes peripheral, Manufacturers manufacturer, Interfaces interfaceType, bool powerValue)
        {
            // With this namespace's order, GPS as the peripheral (1), BuiltIn (1) and the GPS
            // interface (3) reach the native call as 1, 1, 3.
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
