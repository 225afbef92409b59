/*
 * Holds the three-byte packet header: a control/inquiry flag, protocol version, retry count,
 * packet type, data type and packet number. Encode packs these into consecutive bytes of a
 * caller's buffer, and Decode rebuilds a header from positions 9 to 11 of a received packet. The
 * parameterless constructor gives a control header of version 2 in StandBy state, with a packet
 * number drawn from NPacket.
 */
using System;

namespace TalbeNia.Shared.NASA
{
    public class NCommand
    {
        private bool _PacketInformation = true; // 명령 종류 : 1: Control 0: Inquiry
        public bool PacketInformation
        { get { return _PacketInformation; } set { _PacketInformation = value; } }

        private byte _protocolVersion = 2; // 프로토콜 버전 (총 9번째 Byte)
        public byte ProtocolVersion
        { get { return _protocolVersion; } set { _protocolVersion = value; } }

        private byte _retryCount = 0; // 재전송 횟수 (총 9번째 Byte)
        public byte RetryCount
        { get { return _retryCount; } set { _retryCount = value; } }

        private bool _isTryOnce = false; // 요청 작업이 성공/실패 여부에 상관없이 1번만 하기 위한 flag값입니다.
        public bool IsTryOnce
        { get { return _isTryOnce; } set { _isTryOnce = value; } }

        private NPacketType _packetType; // 패킷 유형 : 0: 일반/1: ACK/2: Fault (총 10번째 Byte)
        public NPacketType PacketType
        { get { return _packetType; } set { _packetType = value; } }

        private NDataType _dataType; // 데이터 종류 (총 10번째 Byte)
        public NDataType DataType
        { get { return _dataType; } set { _dataType = value; } }

        /// <summary>
        /// Set only by the constructors and Decode, since there is no setter.
        /// </summary>
        private byte _packetNumber; // 패킷 번호 (총 11번째 Byte)
        public byte PacketNumber
        { get { return _packetNumber; } }


        public NCommand(byte retryCount, NPacketType packetType, NDataType dataType, byte packetNumber)
        {
            RetryCount = retryCount;
            PacketType = packetType;
            DataType = dataType;
            _packetNumber = packetNumber;
        }

        public NCommand()
        {
            PacketType = NPacketType.StandBy;
            // Every header built this way, including those inside Decode and DataEntity, takes a
            // number from NPacket.GetPacketNumber.
            _packetNumber = NPacket.GetPacketNumber();
        }

        public void Encode(Byte[] packet, int index)
        {
            // First byte layout: bit 7 flag, bits 6–5 version, bits 4–3 retry count. Flag true,
            // version 2, retry 1 gives 128 + 64 + 8 = 200 (0xC8). Version and retry count have two
            // bits each, so only 0 to 3 survive a round trip through Decode.
            int PI = Convert.ToInt16(PacketInformation) << 7;
            packet[index++] = (Byte)(PI + (ProtocolVersion << 5) + (RetryCount << 3));
            // Packet type fills the high nibble and data type the low one, so each must lie in 0
            // to 15.
            packet[index++] = (Byte)(((int)PacketType << 4) + (int)DataType);
            packet[index] = _packetNumber;
        }

        private static void EncodeFirstByte(NPacket packet, int retryCount)
        {
            // 0xC0 sets the flag bit and version 2 before the retry count is ORed into bits 4–3.
            Byte firstByte = 0XC0;
            Byte rcByte = (Byte)(Convert.ToByte(retryCount) << 3);
            firstByte |= rcByte;
            packet.Write(firstByte);
        }

        private static void EncodeSecondByte(NPacket packet, NPacketType pt, NDataType dt)
        {
            byte val = (byte)(((byte)((byte)pt << 4)) | (byte)dt);
            packet.Write(val);
        }

        public static NCommand Decode(byte[] packet, int index)
        {
            NCommand header = new NCommand();
            byte v = packet[9];
            int PI = ((packet[9] & 0x80) >> 7);
            if (PI == 1)
            {
                header.PacketInformation = true;
            }
            else
            {
                header.PacketInformation = false;
            }

            // Masks 0x60 and 0x18 undo the shifts used in Encode.
            header.ProtocolVersion = (Byte)((packet[9] & 0x60) >> 5);
            header.RetryCount = (Byte)((packet[9] & 0x18) >> 3);
            header.PacketType = (NPacketType)((packet[10] & 0xF0) >> 4);
            header.DataType = (NDataType)(packet[10] & 0x0F);
            // Overwrites the number the constructor drew, so the decoded header keeps the sender's
            // packet number.
            header._packetNumber = packet[11];
            return header;
        }

        public override string ToString()
        {
            string ret = "";
            ret += "PI: " + PacketInformation.ToString();
            ret += ", PV: " + ProtocolVersion.ToString();
            ret += ", RC: " + RetryCount.ToString();
            ret += ", PT: " + PacketType.ToString();
            ret += ", DT: " + DataType.ToString();
            ret += ", Packet# " + _packetNumber.ToString();
            return ret;
        }
    }
}
