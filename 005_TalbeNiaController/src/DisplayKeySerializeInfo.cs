namespace TalbeNia.Controller
{
    /// <summary>
    /// TrendView GadgetEntity의 키 정보
    /// </summary>
    public struct DisplayKeySerializeInfo
    {
        /// <summary>
        /// Stores the device address taken from DisplayKEY.DeviceAddr or from the gadget's protocol
        /// key.
        /// </summary>
        public int Address;
        public string ProtocolID;
    }
}
