/*
 * Codes for peripherals, manufacturers, interfaces and power states; each member's zero-based
 * position is the int passed to native calls.
 */
namespace DorsaVel.WAP
{
    public enum PeripheralTypes
    {
        Bluetooth = 0,
        ExternalSerialDevice,
        FingerPrint,
        GPS,
        Infrared,
        OCR,
        RFID_SC,
        SDIO,
        WLAN,
        WWAN,
        ZigBee
    }

    public enum PeripheralPowered
    {
        On = 0,
        Off,
        Unknown
    }

    public enum Manufacturers
    {
        /// <summary>
        /// The underscore is needed because a C# identifier cannot begin with a digit; the member
        /// still has code 0.
        /// </summary>
        _3M = 0,
        AccessIs,
        Amesys,
        ASK,
        /// <summary>
        /// BuiltIn is 4 here, after _3M, AccessIs, Amesys and ASK.
        /// </summary>
        BuiltIn,
        Caen,
        Elyctis,
        Gemalto,
        HID,
        Motorola,
        ProActive,
        Sagem,
        Siemens,
        Summit,
        TagSys,
        Telit,
        Ublox,
        Upek,
        Legic,
        Agrident
    }

    public enum Interfaces
    {
        Bluetooth = 0,
        CompactFlash,
        ExpansionPort,
        GSM,
        ScannerPortSerial,
        ScannerPortUSB,
        SDCard,
        SSB_OCRPort,
        SSB_RFID_SC_SAMPort,
        SSB_USBPort,
        XMOD,
        SSB_FingerPrint,
        ExpansionUSB,
        TetherUSB
    }
}
