/*
 * Peripheral, manufacturer, interface and power-state codes; each member's zero-based position is
 * the integer the wrapper passes to native calls.
 */
namespace DorsaVel.CN50
{
    public enum PeripheralTypes
    {
        Bluetooth = 0,
        WLAN,
        WWAN,
        GPS
    }

    public enum PeripheralPowered
    {
        On = 0,
        Off,
        Unknown
    }

    public enum Manufacturers
    {
        BuiltIn = 0
    }

    public enum Interfaces
    {
        Bluetooth = 0,
        WLAN,
        WWAN,
        GPS
    }
}
