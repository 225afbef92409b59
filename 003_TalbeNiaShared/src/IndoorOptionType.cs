/*
 * Byte-sized option kinds whose explicit values skip order: Installation2 is 0x05.
 */
using TalbeNia.Shared;

namespace TalbeNia.Shared
{
    public enum IndoorOptionType : byte
    {
		None            = 0x00,
		Product         = 0x01,
		Installation    = 0x02,
		Installation2   = 0x05,
        Cycle           = 0x03
    }

}
