/*
 * Four integer readings of one indoor history sample.
 */
namespace TalbeNia.Shared
{
    public struct IndoorHistoryData
    {
        public int RoomTemp;
        public int EvaInTemp;
        public int EvaOutTemp;
        public int EEVStep;
    }
}
