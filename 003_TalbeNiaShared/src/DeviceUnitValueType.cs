/*
 * Selects one of four per-device values: send, receive, outdoor or indoor.
 */
namespace TalbeNia.Shared
{
    public enum DeviceUnitValueType 
    { 
        ComSendNum,
        ComRcvNum,
        OutdoorNum,
        IndoorNum
    }
}
