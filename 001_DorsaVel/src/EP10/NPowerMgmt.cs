/*
 * Enum names match sibling namespaces but orders differ: GPS is 1 here and 3 in CN50, so the codes
 * sent differ.
 */
namespace DorsaVel.EP10
{
    public enum PeripheralTypes
    {
        Bluetooth = 0,
        GPS,
        WLAN,
        WWAN
    }

    public enum PeripheralPowered
    {
        On = 0,
        Off,
        Unknown
    }

    public enum Manufacturers
    {
        BuiltIn = 0,
        Siemens
    }

    public enum Interfaces
    {
        Bluetooth = 0,
        GPS,
        GSM,
        None
    }
}
