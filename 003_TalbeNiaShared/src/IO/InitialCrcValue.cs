namespace TalbeNia.Shared.IO
{
    /// <summary>
    /// Defines initial CRC values
    /// </summary>
    public enum InitialCrcValue
    {
        /// <summary>
        /// Start values for the CRC register.
        /// </summary>
        Zeros = 0x0000,
        NonZero1 = 0xffff,
        NonZero2 = 0x1D0F
    }
}
