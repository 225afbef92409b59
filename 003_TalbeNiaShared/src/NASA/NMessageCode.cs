namespace TalbeNia.Shared.NASA
{
    /// <summary>
    /// Message numbers and values of the EEPROM download and address-change steps. The number's
    /// type bits fit the value each carries: enumerations for the mode and action codes, long
    /// variables for the addresses, structures for the check and data blocks.
    /// </summary>
    public static class NMessageCode
    {
        public const ushort Download_Mode = 0x2010;
        public const ushort Download_Action_Code = 0x2011;
        public const ushort EEPROM_PowerOFF = 0x2012;
        public const ushort EEPROM_StandbyControl = 0x2013;
        public const ushort Download_Pre_Check = 0x2610;
        public const ushort Download_Data_Op300 = 0x2611;
        public const ushort EEPROM_AddressChange = 0x0401;
        public const ushort EEPROM_AddressChangeRMC = 0x0402;
        public const ushort EEPROM_AddressChangeMCU = 0x0408;

        public const int Download_Mode_Action_Download_Mode = 1;
        public const int Download_Mode_Action_Reset = 2;
        public const int Download_Action_Code_Download = 1;
        /// <summary>
        /// Asks for the download status; a unit still writing answers Download_Action_Status_Code_Download.
        /// </summary>
        public const int Download_Action_Status_Code = 2;
        public const int Download_Action_Status_Code_Download = 3;
    }
}
