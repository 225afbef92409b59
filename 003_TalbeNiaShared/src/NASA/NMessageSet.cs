/*
 * Represents one message inside a packet: a 16-bit message number whose bit fields give a device
 * type, a value type and a 9-bit index, plus either an integer value or a raw structure. The
 * static Decode walks the message area of a whole packet and sizes each entry by its value type.
 * Encode writes one entry back out and returns its byte count, so callers can advance a shared
 * cursor.
 */
using System;
using System.Collections.Generic;

namespace TalbeNia.Shared.NASA
{
    /// <summary>
    /// NASA Typedef
    /// DSD (Device Specification Doc) 
    /// Enum = 0x0-0x3, Variable=0x4-0x7, Long Variable=0x8.0xB, Structure = 0xC-0xF
    /// Structure는 Variable Length
    /// Private: struct->bit로 전환가능
    /// </summary>
    public class NMessageSet
    {
        #region Enum Device Num
        private enum DeviceType
        {
            Common = 0x0,
            NetworkManagement = 0x1,
            IndoorUnit = 0x2,
            Reserved1 = 0x3,
            OutdoorUnit = 0x4,
            Reserved2 = 0x5,
            Reserved3=0x6,
            Reserved4 =0x7,
        }
        #endregion
        #region Enum Meessage Type 
        private enum MessageType
        {
            Enum = 0x0,
            Variable = 0x1,
            LongVariable = 0x2,
            Structure = 0x3,
        }
        #endregion

        private NMessageSet.DeviceType _deviceType;
        private NMessageSet.MessageType _type;
        private ushort _msgIndex = 0xFFFF;
        private ushort _messageNumber = 0xFFFF;
        public ushort MessageNumber
        {
            get { return _messageNumber; }
        }

        /// <summary>
        /// Holds the integer for Enum, Variable and LongVariable messages, while Structure holds
        /// the payload of Structure messages.
        /// </summary>
        public int MsgValue;
        public byte[] Structure;

        public NMessageSet(UInt16 messageNumber)
        {
            // Bits 13-15 give the device type, bits 9-10 the value type and bits 0-8 the index;
            // for example, 0x4203 yields IndoorUnit, Variable, index 3. Bits 11-12 are kept only
            // in MessageNumber.
            _deviceType = (NMessageSet.DeviceType)((messageNumber & 0xE000) >> 13);
            _type = (NMessageSet.MessageType)((messageNumber& 0x600) >> 9);
            _msgIndex = (ushort)(messageNumber & 0x1FF);
            _messageNumber = messageNumber;
        }

        public NMessageSet()
        {

        }


        public NMessageSet(UInt16 message, Int32 msgValue)
        {
            _deviceType = (NMessageSet.DeviceType)((message & 0xE000) >> 13);
            _type = (NMessageSet.MessageType)((message & 0x600) >> 9);
            _msgIndex = (ushort)(message & 0x1FF);
            _messageNumber = message;
            MsgValue = msgValue;
        }

        public NMessageSet(UInt16 message, byte[] structData)
        {
            _deviceType = (NMessageSet.DeviceType)((message & 0xE000) >> 13);
            _type = (NMessageSet.MessageType)((message & 0x600) >> 9);
            _msgIndex = (ushort)(message & 0x1FF);
            _messageNumber = message;
            Structure = structData;
            // Reads the first four bytes as an integer when structData holds at least four
            // bytes.
            if (structData.Length >= 4)
            {
                MsgValue = BitConverter.ToInt32(structData, 0);
            }
        }

        public static List<NMessageSet> Decode(byte[] packet)
        {
            if (packet == null || packet.Length < 13)
            {
                return new List<NMessageSet>();
            }
            // Byte 12 of a packet without preamble is the message count: it follows STX, two
            // length bytes and the three-byte SA, DA and command fields, so messages start at byte
            // 13.
            int messageCount = packet[12];
            List<NMessageSet> result = new List<NMessageSet>(messageCount);
            int cursor = 13;
            for (int i = 1; i <= messageCount; i++)
            {
                // Each bounds check stops decoding and returns the messages read so far instead of
                // throwing on a truncated packet.
                if (cursor + 2 > packet.Length)
                {
                    return result;
                }
                UInt16 msgNumber = (UInt16)((packet[cursor]) * 256 + packet[cursor + 1]);
                NMessageSet msgSet = new NMessageSet(msgNumber);
                int length = 0;
                switch (msgSet._type)
                {
                    case NMessageSet.MessageType.Enum:
                        if (cursor + 3 > packet.Length)
                        {
                            return result;
                        }
                        // Entry sizes include the two message-number bytes: Enum takes 3, Variable
                        // 4 and LongVariable 6, with values read big-endian.
                        length = 3;
                        msgSet.MsgValue = packet[cursor + 2];
                        break;
                    case NMessageSet.MessageType.Variable:
                        if (cursor + 4 > packet.Length)
                        {
                            return result;
                        }
                        msgSet.MsgValue = ((packet[cursor + 2]) << 8 | packet[cursor + 3]);
                        length = 4;
                        break;
                    case NMessageSet.MessageType.LongVariable:
                        if (cursor + 6 > packet.Length)
                        {
                            return result;
                        }
                        msgSet.MsgValue = (packet[cursor + 2]) << 24
                                        | (packet[cursor + 3]) << 16
                                        | (packet[cursor + 4]) << 8
                                        | packet[cursor + 5];
                        length = 6;
                        break;
                    case NMessageSet.MessageType.Structure:
                        // A structure runs to the end of the packet, so it is accepted only as the
                        // sole message; otherwise decoding stops.
                        if (messageCount != 1)
                        {
                            System.Diagnostics.Debug.WriteLineIf(false, "str 타입에 message count가 1이 아님");
                            return result;
                        }

                        int start = cursor + 2;
                        // The last three bytes are the CRC and ETX, so a 20-byte packet gives
                        // start 15 and a 2-byte structure at bytes 15 and 16.
                        int bufferSize = packet.Length - start - 3;
                        if (bufferSize < 0)
                        {
                            return result;
                        }
                        msgSet.Structure = ByteUtility.Extract(packet, start, bufferSize);
                        //length 당연히 0
                        break;
                }
                result.Add(msgSet);
                cursor += length;
            }

            return result;
        }
        /// <summary>
        /// EncodedPayloadBinaryLength +1
        /// </summary>
        /// <param name="messageBuffer"></param>
        /// <returns></returns>
        public int Encode(byte[] messageBuffer, int cursor)
        {
            // The first byte holds the device type in bits 5-7, the value type in bits 1-2 and
            // index bit 8 in bit 0, so 0x4203 encodes as 0x42 0x03; bits 3-4 are written as zero.
            int i = cursor;
            //set MSGID
            int first = ((int)_deviceType << 5);
            first += ((int)_type << 1);
            first += (_msgIndex & 0x100) >> 8;
            messageBuffer[cursor++] = (byte)first;
            //찾기 어렵다. 주의
            messageBuffer[cursor++] = (byte)(_msgIndex & 0xFF);     // 0xFF Masking
            // Values are written big-endian with the same widths Decode reads, and a Structure
            // entry copies the whole array.
            switch (_type)
            {
                case NMessageSet.MessageType.Enum:
                    messageBuffer[cursor++] = (byte)(MsgValue);
                    break;
                case NMessageSet.MessageType.Variable:
                    messageBuffer[cursor++] = (byte)((MsgValue >> 8) & 0xFF);
                    messageBuffer[cursor++] = (byte)(MsgValue & 0xFF);
                    break;
                case NMessageSet.MessageType.LongVariable:
                    messageBuffer[cursor++] = (byte)((MsgValue >> 24) & 0xFF);
                    messageBuffer[cursor++] = (byte)((MsgValue >> 16) & 0xFF);
                    messageBuffer[cursor++] = (byte)((MsgValue >> 8) & 0xFF);
                    messageBuffer[cursor++] = (byte)(MsgValue & 0xFF);
                    break;
                case NMessageSet.MessageType.Structure:
                    foreach (byte b in Structure)
                    {
                        messageBuffer[cursor++] = b;
                    }
                    break;
            }
            // Returns the number of bytes written, message number included; for example, 4 for a
            // Variable entry.
            return cursor - i;
        }
    }
}
