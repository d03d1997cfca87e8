namespace DorsaVel.NEO
{
    /// <summary>
    /// PERIPHERAL TYPES
    /// </summary>
    public enum PeripheralTypes
    {
        Bluetooth = 0,
        RFID_SC,
        SDIO,
        WLAN,
        MagneticReader
    }

    /// <summary>
    /// PERIPHERAL POWER STATES
    /// </summary>
    public enum PeripheralPowered
    {
        /// <summary>
        /// On is 0, so an unassigned PeripheralPowered reads as On; Unknown is 2.
        /// </summary>
        On = 0,
        Off,
        Unknown
    }

    /// <summary>
    /// PERIPHERAL MANUFACTURERS
    /// </summary>
    public enum Manufacturers
    {
        ASK = 0,
        BuiltIn,
        TagSys,
        Ralsadex,
        Agrident
    }

    /// <summary>
    /// PERIPHERAL INTERFACES
    /// </summary>
    public enum Interfaces
    {
        /// <summary>
        /// Values are per model: ExpansionPort is 4 here but 2 in WAP.
        /// </summary>
        Bluetooth = 0,
        CompactFlash,
        ScannerPortSerial,
        SDCard,
        ExpansionPort,
        ExpansionUSB
    }
}
