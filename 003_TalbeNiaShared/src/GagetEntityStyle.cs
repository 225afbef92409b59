/*
 * Five entity display styles: text, OX, hex, lamp, switch.
 */
namespace TalbeNia.Shared
{
    public enum GagetEntityStyle
    {
        Text,
        OX,
        Hex,
        Lamp,
        Switch
    }
}
