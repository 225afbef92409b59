/*
 * Packet types valued 0x00 to 0x06, standby through self-addressed ack request.
 */
namespace TalbeNia.Shared.NASA
{
    public enum NPacketType
    {
        StandBy = 0X00,
        Normal = 0X01,
        Gathering = 0X02,
        Install = 0X03,
        Download = 0X04,
        Response = 0X05,
        REQUEST_ACK_TO_SELF = 0X06
    }
}
