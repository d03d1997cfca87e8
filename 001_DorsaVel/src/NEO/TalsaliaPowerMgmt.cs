/*
 * Stateless wrapper that casts this namespace's enums to ints and forwards each call to the shared
 * native class, returning its int result unchanged. The enum member order decides the codes sent,
 * so it must match what the native library expects.
 */
namespace DorsaVel.NEO
{
    public class TalsaliaPowerMgmt
    {
        public TalsaliaPowerMgmt()
        {
        }

        public int SetPower(PeripheralTypes peripheral, Manufacturers manufacturer, Interfaces interfaceType, bool powerValue)
        {
            return TalsaliaPowerMgmtNative.SetPower((int)peripheral, (int)manufacturer, (int)interfaceType, powerValue);
        }

        public int GetPower(PeripheralTypes peripheral, Manufacturers manufacturer, Interfaces interfaceType, ref PeripheralPowered powerStatus)
        {
            // Starts at Unknown (2) so a native call that writes nothing still leaves a defined
            // state for the caller.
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
