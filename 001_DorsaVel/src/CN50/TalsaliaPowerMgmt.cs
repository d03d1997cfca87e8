/*
 * Stateless wrapper that casts this namespace's enums to ints and forwards each call to the shared
 * native class, returning its int result unchanged. Enum positions are the codes the native side
 * receives, so reordering an enum changes what is sent.
 */
namespace DorsaVel.CN50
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
            // Seeded with Unknown (2) so that, if the native call leaves the value untouched, the
            // caller receives Unknown.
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
