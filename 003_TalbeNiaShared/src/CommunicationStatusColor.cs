/*
 * Five marker colours with explicit values zero through four, red first.
 */
namespace TalbeNia.Shared
{
    public enum CommunicationStatusColor
    {
        Mark_Red = 0,
        Mark_Green = 1,
        Mark_Blue = 2,
        Mark_Yellow = 3,
        Mark_Gray = 4
    }
}
