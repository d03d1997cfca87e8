/*
 * Codes for peripherals, manufacturers, interfaces and power states; each member's zero-based
 * position is the int the wrapper hands to native calls.
 */
namespace DorsaVel.IKON
{
    public enum PeripheralTypes
    {
        Bluetooth = 0,
        GPS,
        RFID_SC,
        SDIO,
        WLAN,
        WWAN,
        Imager,
        MagneticReader,
        FingerPrint
    }

    public enum PeripheralPowered
    {
        On = 0,
        Off,
        Unknown
    }

    public enum Manufacturers
    {
        ASK = 0,
        /// <summary>
        /// BuiltIn is 1 here, not 0 as in CN50 and EP10.
        /// </summary>
        BuiltIn,
        Siemens,
        Elyctis,
        HHP,
        Ralsadex,
        Sagem,
        HID_HF,
        TagSys,
        Agrident,
        Caen,
        HID_LF
    }

    public enum Interfaces
    {
        Bluetooth = 0,
        CompactFlash,
        ExpansionPort,
        GPS,
        GSM,
        ScannerPortSerial,
        SDCard
    }
}
