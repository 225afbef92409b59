namespace TalbeNia.Service
{
    /// <summary>
    /// Messages of a unit's boot loader, spoken directly over its UART. The bootloader size, mode
    /// and CRC numbers are those the bus update (DeviceUpdateService) uses.
    /// </summary>
    public enum ControlMessageBag : ushort
    {
        MODEL_NUMBER = 0x2214,
        SELECT_BOOTLOADER_SIZE = 0x201A,
        DISABLE_WATCHDOG = 0x2015,
        BLOCK_WRITE_PROTECT = 0x2016,
        SET_BAUD_RATE = 0x2017,
        CHECK_CRC = 0x2200,
        REBOOT = 0x2018
    }
}
