/*
 * Builds and parses framed packets: an optional run of preamble bytes, then STX, a two-byte
 * length, source and destination addresses, a command, a counted list of message sets, a CRC and
 * ETX. An instance gathers Sa, Da, Command and MessageSetList and hands them to the static Encode,
 * which lays out the body and lets Envelop fill in the length, CRC and ETX. CheckValidPacket
 * verifies a received frame, and Decode turns a frame without preamble back into an instance. The
 * Create methods assemble packets whose source is GetMyAddress.
 */
using System;
using System.Collections.Generic;
using System.Text;
using TalbeNia.Shared.IO;

namespace TalbeNia.Shared.NASA
{
    /// <summary>
    /// Very dumb packet, FF FF PA PA PA CA CA CA, MC CL data...
    /// byte: M 전체크기, 앞뒤의 0x32 0x34 및 cksum 포함
    /// 전체 포맷은 Nasa-Wi-Fi Communication Protocol 정리_2010_09_30 문서 참조
    /// Interface
    ///  - [public] NAddress Da
    /// </summary>
    public class NPacket
    {
        #region "Public Constants"
        /// <summary>
        /// 2010. 11. 10 최대 패킷 사이즈 512에서 1500으로 증가
        /// </summary>
        public const int MAX_PACKET_SIZE = 1500;
        /// <summary>
        /// 3회 오류 허용
        /// </summary>
        public const int MAX_RETRY_COUNT = 3;
        public const int MIN_PACKET_SIZE = 16;
        public const byte STX = 0x32;
        public const byte ETX = 0x34;
        public const byte PREAMBLE = 0x55;
        public const int PREAMBLE_LENGTH = 100;
        #endregion

        public NAddress Sa
        {
            get
            {
                // Reading Sa never returns null: an unset or null source falls back to
                // GetMyAddress.
                if (_sa == null)
                {
                    _sa = NAddress.GetMyAddress();
                }
                return _sa;
            }
            set
            {
                _sa = value;
            }
        }
        private NAddress _sa;
        public NAddress Da;
        public NCommand Command;

        //Surpport Write Interface
        #region Surpport Write Interface
        public int WrittenLength
        {
            get
            {
                return _writtenLength;
            }
        }
        #endregion

        public int TimeOut = 1000;
        private int _writtenLength = 0;
        private byte[] _packet = new byte[MAX_PACKET_SIZE];

        public List<NMessageSet> MessageSetList = new List<NMessageSet>();

        public bool SkipPreamble = false;

        #region Encode
        public static byte[] Encode(NAddress sa, NAddress da, NCommand command, List<NMessageSet> messageSet, bool skipPreamble)
        {
            // A fixed 1600-byte scratch buffer holds the frame, and Envelop copies out only the
            // used bytes.
            byte[] buffer = new byte[1600];
            //STX STATIC PREAMBLE    
            int index = 0;
            if (!skipPreamble)
            {
                for (index = 0; index < NPacket.PREAMBLE_LENGTH; index++)
                {
                    buffer[index] = NPacket.PREAMBLE;
                }
            }
            buffer[index] = NPacket.STX;
            // Skips STX plus two bytes reserved for the length, which Envelop writes once the end
            // is known.
            index += 1 + 1 + 1;

            sa.Encode(buffer, index);
            index += 1 + 1 + 1;
            da.Encode(buffer, index);
            index += 1 + 1 + 1;
            command.Encode(buffer, index);
            index += 1 + 1 + 1;
            //Message_Set

            buffer[index] = (byte)messageSet.Count;
            index += 1;
            int messageLength;
            foreach (NMessageSet m in messageSet)
            {
                messageLength = m.Encode(buffer, index);
                index += messageLength;
                //Message_Set Items
            }
            // Reserves two bytes for the CRC, leaving index at the ETX slot; without preamble and
            // with one Enum message, index runs from 13 to 16 and ends at 18.
            index += 1 + 1;

            return NPacket.Envelop(buffer, index, skipPreamble);
        }
        #endregion

        //Surpport Write Interface
        #region Surpport Write Interface
        public int Write(byte[] data, int length)
        {
            for (int i = 0; i < length; i++)
            {
                // Appends into the fixed MAX_PACKET_SIZE buffer and returns the running total, the
                // same count WrittenLength reports.
                _packet[this._writtenLength++] = data[i];
            }
            return _writtenLength;
        }
        public int Write(byte data)
        {
            this._packet[this._writtenLength++] = data; ;
            return this._writtenLength;
        }
        #endregion

        #region Envelop Packet  
        /// <summary>
        /// Shared by Envelop and CheckValidPacket, so both compute the CRC with the same zero
        /// initial value.
        /// </summary>
        static IO.Crc16Ccitt _crcCalculator = new IO.Crc16Ccitt(TalbeNia.Shared.IO.InitialCrcValue.Zeros);
        private static byte[] Envelop(byte[] buffer, int endPosition, bool skipPreamble)
        {
            int preambleLength = 0;
            if (!skipPreamble)  preambleLength = PREAMBLE_LENGTH;

            // With no preamble and endPosition 18, the length is 17, two less than the 19-byte
            // frame; CheckValidPacket tests this same relation.
            int packetLength = endPosition + 1 - preambleLength - 2;
            buffer[(preambleLength - 1) + 2] = (byte)(packetLength >> 8);   //PACKET_LENGH2 
            buffer[(preambleLength - 1) + 3] = (byte)(packetLength & 0xFF);   //PACKET_LENGTH1

            // The CRC covers the addresses, command, count and messages: with no preamble it
            // starts at byte 3 and spans the length minus 4 bytes, 13 in that example, ending just
            // before the CRC.
            ushort crc = _crcCalculator.ComputeChecksum(buffer, (preambleLength - 1) + 1 + 3, packetLength - 2 - 2); // Preamble 포함 안함, Length 포함 안함, CRC 포함 안함
            //ETX STATIC CRC1
            buffer[endPosition - 2] = (byte)(crc >> 8);
            buffer[endPosition - 1] = (byte)(crc & 0xFF);
            buffer[endPosition] = NPacket.ETX;

            byte[] retVal = new byte[endPosition + 1];
            Array.Copy(buffer, retVal, endPosition + 1);
            return retVal;
        }


        /// <summary>
        /// Checks framing, declared length and CRC on a frame without preamble; anything shorter
        /// than 16 bytes, the size of a frame with no messages, is rejected at once.
        /// </summary>
        public static bool CheckValidPacket(byte[] packet)
        {
            //check STX, ETX, PACKET_SIZE
            if (packet == null || packet.Length < NPacket.MIN_PACKET_SIZE || packet[0] != NPacket.STX || packet[packet.Length - 1] != NPacket.ETX)
                return false;

            //Packet Size 검증
            int packetLength = (int)packet[1] * 0x100 + (int)packet[2];
            // The declared length plus two must equal the array length, matching how Envelop
            // derives the length.
            if (packetLength + 2 != packet.Length)
                return false;

            //CRC 검증
            ushort crc = _crcCalculator.ComputeChecksum(packet, (3 - 1) + 1, packetLength - 4);
            // Compares the recomputed CRC, over the same span Envelop used, with the big-endian
            // value stored just before ETX.
            ushort packetCrc = (ushort)((packet[packet.Length - 3]) * 0x100 + packet[packet.Length - 2]);
            if (crc != packetCrc)
            {
                return false;
            }

            return true;
        }
        #endregion
        private static byte _packetNumber = 0;
        public static byte GetPacketNumber()
        {
            // Wraps from 0xFF back to 0, so the first call returns 1 and the sequence runs 1
            // through 255 and then 0; the counter is static and shared by all callers.
            if (_packetNumber >= 0xFF)
                _packetNumber = 0;
            else
                _packetNumber++;

            return _packetNumber;
        }

        #region Decode
        public byte[] Encode()
        {
            // Goes through the Sa getter, so an unset source becomes this program's address.
            return Encode(this.Sa, this.Da, this.Command, this.MessageSetList, this.SkipPreamble);
        }

        public static NPacket Decode(byte[] data)
        {
            // Only the length is checked here; framing and CRC are left to CheckValidPacket, and
            // data must start at STX because reading begins at byte 1.
            if (data == null || data.Length < 13)
            {
                throw new ArgumentException("Packet is too short.", "data");
            }
            NPacket packet = new NPacket();
            //Envelop 제외 USER_DATA만 파싱한다.
            int cursor = 1;
            //set PACKET_LENGTH, MSB LSB ORDER
            int packetLength = (data[cursor++] << 8) + data[cursor++];
            //set SA
            packet.Sa = NAddress.Decode(data, cursor);
            cursor += 3;
            //set DA
            packet.Da = NAddress.Decode(data, cursor);
            cursor += 3;
            //set NCommand
            packet.Command = NCommand.Decode(data, cursor);
            // Message sets are decoded from the whole array, because NMessageSet.Decode finds them
            // at fixed offsets 12 and 13 rather than from this cursor.
            int messageSetStart = cursor + 3;
            //set NMessageSet
            packet.MessageSetList = TalbeNia.Shared.NASA.NMessageSet.Decode(data);

            return packet;
        }


        #endregion
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            {
                byte[] addressArray = new byte[3];
                Sa.Encode(addressArray, 0);
                sb.Append("SA:" + ByteUtility.ToString(addressArray, addressArray.Length));

                Da.Encode(addressArray, 0);
                sb.Append("DA:" + ByteUtility.ToString(addressArray, addressArray.Length) + " ");
            }

            sb.Append(Command.ToString());

            // Message sets are re-encoded into a scratch buffer only to display their bytes.
            byte[] buffer = new byte[MAX_PACKET_SIZE];
            int cursor = 0;
            int encodedLength;
            foreach (NMessageSet msg in MessageSetList)
            {
                encodedLength = msg.Encode(buffer, cursor);
                cursor += encodedLength;
            }

            sb.Append("MSG:" + ByteUtility.ToString(buffer, cursor));
            return sb.ToString();
        }

        #region Create Method

        /// <summary>
        /// Unlike the other overloads it takes a prepared message set, keeping whatever value or
        /// structure that set already holds.
        /// </summary>
        public static NPacket Create(NAddress da, NPacketType pt, NDataType dt, NMessageSet msg)
        {
            NPacket packet = new NPacket();
            packet.Sa = NAddress.GetMyAddress();
            packet.Da = da;
            packet.Command = new NCommand();
            packet.Command.PacketType = pt;
            packet.Command.DataType = dt;
            packet.MessageSetList.Add(msg);

            return packet;
        }

        public static NPacket Create(NAddress da, NPacketType pt, NDataType dt, UInt16 msgNumber)
        {
            return CreatePartialPacket(da, pt, dt, msgNumber);
        }

        /// <summary>
        /// Creates a fresh NCommand and one message with no value; the public overloads fill in the
        /// value or structure afterwards.
        /// </summary>
        private static NPacket CreatePartialPacket(NAddress da, NPacketType pt, NDataType dt, UInt16 msgNumber)
        {
            NPacket packet = new NPacket();
            packet.Sa = NAddress.GetMyAddress();
            packet.Da = da;
            packet.Command = new NCommand();
            packet.Command.PacketType = pt;
            packet.Command.DataType = dt;

            NMessageSet msg = new NMessageSet(msgNumber);
            packet.MessageSetList.Add(msg);
            return packet;
        }
        /// <summary>
        /// RW DSD로 사용할 경우 초기화되어 있지 않은 DSD 테이블을 읽기위한 함수?
        /// 현재 바이너리 형태로 남아 있음
        /// </summary>
        /// <param name="da"></param>
        /// <param name="pt"></param>
        /// <param name="dt"></param>
        /// <param name="msgNumber"></param>
        /// <param name="val"></param>
        /// <returns></returns>
        public static NPacket CreatePartialPacket(NAddress da, NPacketType pt, NDataType dt, UInt16 msgNumber, byte[] val)
        {
            NPacket packet = new NPacket();
            packet.Sa = NAddress.GetMyAddress();
            packet.Da = da;
            packet.Command = new NCommand();
            packet.Command.PacketType = pt;
            packet.Command.DataType = dt;

            NMessageSet msg = new NMessageSet(msgNumber, val);
            packet.MessageSetList.Add(msg);
            return packet;
        }
        public static NPacket Create(NAddress da, NPacketType pt, NDataType dt, UInt16 msgNumber, int msgValue)
        {
            NPacket packet = CreatePartialPacket(da, pt, dt, msgNumber);
            // Relies on CreatePartialPacket adding exactly one message at index 0.
            packet.MessageSetList[0].MsgValue = msgValue;
            return packet;
        }

        /// <summary>
        /// str Type의 값을 적용해야 할 경우 사용
        /// </summary>
        /// <param name="da"></param>
        /// <param name="pt"></param>
        /// <param name="dt"></param>
        /// <param name="msgNumber"></param>
        /// <param name="structure"></param>
        /// <returns></returns>
        public static NPacket Create(NAddress da, NPacketType pt, NDataType dt, UInt16 msgNumber, byte[] structure)
        {
            NPacket packet = CreatePartialPacket(da, pt, dt, msgNumber);
            // Only Structure is set and MsgValue stays 0, unlike CreatePartialPacket with val,
            // whose constructor also reads MsgValue from the first four bytes.
            packet.MessageSetList[0].Structure = structure;
            return packet;
        }
        /// <summary>
        /// Did Table DB를 이용할 경우 사용 "DID_TABLE_VER" 따라서 MessageSetList를 생성해 줄필요가 없다.
        /// </summary>
        /// <param name="da"></param>
        /// <param name="pt"></param>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static NPacket Create(NAddress da, NPacketType pt, NDataType dt)
        {
            // Builds a packet with message 0 and then clears the list, so it encodes with a
            // message count of zero.
            NPacket packet = Create(da, pt, dt, 0, 0);
            packet.MessageSetList.Clear();
            return packet;
        }

        #endregion
    }
}
