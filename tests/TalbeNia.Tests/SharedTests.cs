/*
 * Unit tests for three shared helpers. Each test builds its own input: a packet is encoded,
 * decoded and then damaged; an Intel HEX file in the temp folder is turned into a binary file; and
 * small recorder files are checked for the header and record form that makes them valid. Files get
 * random names under the system temp path.
 */
using System.Collections.Generic;
using System.IO;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;
using Xunit;

namespace TalbeNia.Tests
{
    public class SharedTests
    {
        [Fact]
        public void NPacketEncodesAndDecodesBackAndRefusesACorruptedFrame()
        {
            // Create takes the destination, the packet and data types, and a first message number
            // with its value. The decoded list shows that first message ahead of the two added
            // ones, and the source address comes from GetMyAddress.
            NPacket packet = NPacket.Create(NAddress.Parse("20.00.03"), NPacketType.Normal, NDataType.Write, 0x4203, 250);
            packet.MessageSetList.Add(new NMessageSet(0x4000, 1));
            packet.MessageSetList.Add(new NMessageSet(0x8413, 123456));
            // Without the preamble, Encode gives the bare frame that CheckValidPacket and Decode
            // accept. Turning the preamble back on adds exactly PREAMBLE_LENGTH bytes.
            packet.SkipPreamble = true;
            byte[] frame = packet.Encode();

            Assert.True(NPacket.CheckValidPacket(frame));
            NPacket decoded = NPacket.Decode(frame);
            Assert.Equal(0x200003, decoded.Da.Key);
            Assert.Equal(NAddress.GetMyAddress().Key, decoded.Sa.Key);
            Assert.Equal(NPacketType.Normal, decoded.Command.PacketType);
            Assert.Equal(NDataType.Write, decoded.Command.DataType);
            Assert.Equal(packet.Command.PacketNumber, decoded.Command.PacketNumber);
            Assert.Equal(new ushort[] { 0x4203, 0x4000, 0x8413 }, decoded.MessageSetList.ConvertAll(m => m.MessageNumber));
            Assert.Equal(new[] { 250, 1, 123456 }, decoded.MessageSetList.ConvertAll(m => m.MsgValue));

            packet.SkipPreamble = false;
            Assert.Equal(frame.Length + NPacket.PREAMBLE_LENGTH, packet.Encode().Length);

            // The validity check must refuse a frame with one flipped bit and a frame one byte
            // short.
            frame[14] ^= 0x01;
            Assert.False(NPacket.CheckValidPacket(frame));
            Assert.False(NPacket.CheckValidPacket(new List<byte>(frame).GetRange(0, frame.Length - 1).ToArray()));
        }

        [Fact]
        public void HexToBinJoinsTheDataRecordsUpToTheEndRecord()
        {
            string hex = Path.Combine(Path.GetTempPath(), "fw" + Path.GetRandomFileName() + ".hex");
            // The fourth line is an end-of-file record, so the line after it is never joined. The
            // expected output holds only the data bytes of the two data records, in order.
            File.WriteAllLines(hex, new[] { ":020000040000FA", ":0300300002337A1E", ":02003300ABCD53", ":00000001FF", ":0100000055AA" });
            HexToBin.downloadFile = hex;

            // On success the converter points downloadFile at a file of the same name with a .bin
            // extension.
            Assert.True(HexToBin.Hex2BinIntel());
            Assert.Equal(Path.ChangeExtension(hex, "bin"), HexToBin.downloadFile);
            Assert.Equal(new byte[] { 0x02, 0x33, 0x7A, 0xAB, 0xCD }, File.ReadAllBytes(HexToBin.downloadFile));

            // A line without the leading colon makes the conversion fail.
            File.WriteAllLines(hex, new[] { "020000040000FA" });
            HexToBin.downloadFile = hex;
            Assert.False(HexToBin.Hex2BinIntel());
        }

        [Fact]
        public void ValidDVRFileNeedsTheHeaderAndATimedRecord()
        {
            string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            string valid = Path.Combine(dir, "a.ndvr");
            // A valid file needs the .ndvr extension, the three header lines and a record line
            // with a time between its slashes. GetDVRModelKey returns the ModelName value.
            File.WriteAllLines(valid, new[] { "ProtocolVersion=2", "ModelName=DVM S", "StartDateStamp=2026-12-15", "RCV/09:30:01.25/32 00 10" });
            Assert.True(FileControl.ValidDVRFile(valid));
            Assert.Equal("DVM S", FileControl.GetDVRModelKey(valid));

            string noTime = Path.Combine(dir, "b.ndvr");
            File.WriteAllLines(noTime, new[] { "ProtocolVersion=2", "ModelName=DVM S", "StartDateStamp=2026-12-15", "RCV/32 00 10" });
            Assert.False(FileControl.ValidDVRFile(noTime));

            string otherExtension = Path.Combine(dir, "a.txt");
            File.Copy(valid, otherExtension);
            Assert.False(FileControl.ValidDVRFile(otherExtension));
        }
    }
}
