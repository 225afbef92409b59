/*
 * Exercises the NASA communication layer without hardware. Byte streams fed through a
 * UnitTestAdapter go to the tokenizer and the parser, and a raw-data recording is written and then
 * replayed through a FileCommunicator. A communicator built over an in-memory adapter sends
 * requests that go unanswered or are answered at once. Frame and Request build the packets every
 * test uses, both encoded without preamble, so their bytes can be compared with what the tokenizer
 * cuts out. Events that arrive off the test thread are gathered under a lock or awaited through
 * wait handles and spins before anything is asserted.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using TalbeNia.Communicator;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using Xunit;

namespace TalbeNia.Tests
{
    /// <summary>
    /// A communicator hands its events on through BackgroundWorker.ReportProgress; with no message
    /// loop here they arrive on pool threads, so the tests wait for them.
    /// </summary>
    public class CommunicatorTests
    {
        /// <summary>
        /// In-memory adapter that counts each Send. While Answers is set, it answers the request
        /// inside that same Send call by raising its own data-received event with a response frame.
        /// </summary>
        private class AnsweringAdapter : NetworkAdapterBase
        {
            /// <summary>
            /// False by default, so every request is dropped; the retry test turns it on between
            /// its two requests.
            /// </summary>
            public bool Answers;
            /// <summary>
            /// Counts every call, retries included; the retry test compares it with one first send
            /// plus NPacket.MAX_RETRY_COUNT.
            /// </summary>
            public int Sent;

            /// <summary>
            /// Reports success without opening anything, which the retry test's Assert on
            /// communicator.Open relies on.
            /// </summary>
            public override bool Open()
            {
                return true;
            }

            public override void Close()
            {
            }

            public override void Dispose(bool manage)
            {
            }

            protected override void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
            {
            }

            public override bool Send(byte[] data, int length)
            {
                Sent++;
                if (Answers)
                {
                    // Decodes the outgoing bytes to learn the destination, the source and the
                    // packet number to answer with.
                    NPacket request = NPacket.Decode(data);
                    // The reply's source is the request's destination, so it appears to come from
                    // the unit asked (20.00.01 for Request).
                    NPacket reply = Frame(request.Da.ToString(), 0x4203, 1);
                    reply.Da = request.Sa;
                    // Keeps the request's packet number and marks the data as a response; the
                    // retry test asserts the result's response packet carries this same number.
                    reply.Command = new NCommand(0, NPacketType.Normal, NDataType.Response, request.Command.PacketNumber);
                    // The reply is raised before Send returns.
                    OnDataReceived(new BytesReceiveEventArgs(reply.Encode(), DateTime.Now));
                }
                // Send reports success whether or not a reply follows, so the unanswered request
                // is counted as sent on every try.
                return true;
            }
        }

        /// <summary>
        /// Communicator over the adapter passed in: the adapter rides in the parameter array given
        /// to the base, and CreateNetworkAdapter hands it back unchanged, so the test can read and
        /// switch that adapter's fields.
        /// </summary>
        private class AdapterCommunicator : CommunicatorBase
        {
            public AdapterCommunicator(NetworkAdapterBase adapter)
                : base(new object[] { adapter })
            {
            }

            protected override NetworkAdapterBase CreateNetworkAdapter(object[] parameters)
            {
                return (NetworkAdapterBase)parameters[0];
            }
        }

        /// <summary>
        /// Reads a byte stream through a tokenizer and the parser with the shipped rules, joined
        /// as the program joins them; gives the last reading of each ID.
        /// </summary>
        internal static Dictionary<string, DataEntity> Parse(byte[] stream)
        {
            // The readings are returned right after Open, so the whole stream is expected to pass
            // through the tokenizer and the parser within that call.
            UnitTestAdapter adapter = new UnitTestAdapter();
            NPacketTokenizer tokenizer = new NPacketTokenizer();
            tokenizer.Adapter = adapter;
            NPacketParser parser = new NPacketParser();
            // The parser takes its packets from the tokenizer, which takes its bytes from the
            // adapter; this chain is wired before Open feeds the stream.
            parser.PacketTokenizer = tokenizer;
            Dictionary<string, DataEntity> readings = new Dictionary<string, DataEntity>();
            // Keyed by ID, so a later reading of the same ID replaces an earlier one.
            parser.EntityReceived += (sender, e) => readings[e.DataEntity.ID] = e.DataEntity;
            adapter.Open(stream);
            return readings;
        }

        /// <summary>
        /// Builds a notification with one message set. Create's first argument is the destination
        /// (Request passes the unit it asks), so this packet is addressed to the program's own
        /// address, and Sa is then overwritten with the given sender.
        /// </summary>
        private static NPacket Frame(string sender, ushort message, int value)
        {
            NPacket packet = NPacket.Create(NAddress.GetMyAddress(), NPacketType.Normal, NDataType.Notifiaction, message, value);
            packet.Sa = NAddress.Parse(sender);
            // Encoded without preamble, the form in which the tokenizer hands packets on.
            packet.SkipPreamble = true;
            return packet;
        }

        private static NPacket Request()
        {
            // A read of message 0x4203 addressed to 20.00.01, the address AnsweringAdapter then
            // answers from.
            NPacket request = NPacket.Create(NAddress.Parse("20.00.01"), NPacketType.Normal, NDataType.Read, 0x4203, 0);
            request.SkipPreamble = true;
            // A short timeout keeps the unanswered request's tries brief, one for each retry.
            request.TimeOut = 50;
            return request;
        }

        /// <summary>
        /// Bytes that form no frame; the tokenizer must report them as undefined data, unchanged
        /// and in one piece.
        /// </summary>
        private static readonly byte[] Noise = { 0x01, 0x32, 0x00, 0x02, 0x34 };

        [Fact]
        public void TokenizerCutsFramesFromNoiseAndPreamble()
        {
            // The stream is a frame without preamble, then the noise, then a frame with preamble.
            byte[] first = Frame("10.00.00", 0x4203, 250).Encode();
            NPacket second = Frame("20.00.01", 0x4000, 1);
            second.SkipPreamble = false;
            List<byte> stream = new List<byte>(first);
            stream.AddRange(Noise);
            stream.AddRange(second.Encode());

            UnitTestAdapter adapter = new UnitTestAdapter();
            NPacketTokenizer tokenizer = new NPacketTokenizer();
            tokenizer.Adapter = adapter;
            List<byte[]> packets = new List<byte[]>();
            List<byte[]> noise = new List<byte[]>();
            tokenizer.PacketReceived += (sender, e) => packets.Add(e.Data);
            tokenizer.UndefinedDataReceived += (sender, e) => noise.Add(e.Data);
            adapter.Open(stream.ToArray());

            // The preamble is expected in neither list: the second packet comes out equal to its
            // preamble-less encoding, and the noise list holds only Noise.
            second.SkipPreamble = true;
            Assert.Equal(new[] { first, second.Encode() }, packets);
            Assert.Equal(new[] { Noise }, noise);
        }

        [Fact]
        public void RecordedFileIsValidAndPlaysBackWhatWasReceived()
        {
            NPacket first = Frame("10.00.00", 0x4203, 250);
            NPacket second = Frame("20.00.01", 0x4000, 1);
            // Entries are recorded at 0, 100, 200 and 300 ms past 10:00 today; the replay must
            // give back these recorded times, not the playback times.
            DateTime time = DateTime.Today.AddHours(10);
            BackupInfo info = new BackupInfo();
            info.BackupDirectory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            info.ModelName = "DVM S NASA";
            info.ModelKey = "DVM S";
            info.Version = "2";

            SaveRawData raw = new SaveRawData(info);
            raw.Initialize();
            // Entries go under RCV/, SND/ and NOISE/; only the two RCV/ frames are expected back
            // as received packets.
            raw.SavePacket("RCV/", new BytesReceiveEventArgs(first.Encode(), time));
            raw.SavePacket("SND/", new BytesReceiveEventArgs(Frame("20.00.01", 0x4000, 0).Encode(), time.AddMilliseconds(100)));
            raw.SavePacket("NOISE/", new BytesReceiveEventArgs(Noise, time.AddMilliseconds(200)));
            raw.SavePacket("RCV/", new BytesReceiveEventArgs(second.Encode(), time.AddMilliseconds(300)));
            // The new name replaces the model name, with its spaces, by DVM_S. Dispose comes
            // first, then ChangeFileName, after which RawDataFileName holds the new name.
            raw.UpdatedRawDataFileName = raw.RawDataFileName.Replace("DVM S NASA", "DVM_S");
            raw.Dispose();
            raw.ChangeFileName();

            Assert.EndsWith("-DVM_S-Raw.ndvr", raw.RawDataFileName);
            Assert.True(FileControl.ValidDVRFile(raw.RawDataFileName));
            Assert.Equal("DVM S", FileControl.GetDVRModelKey(raw.RawDataFileName));

            FileCommunicator replay = new FileCommunicator(raw.RawDataFileName);
            // Start and end are the first and last recorded entries, at 0 and 300 ms.
            Assert.Equal(time, replay.RecordFileAdapter.StartTime);
            Assert.Equal(time.AddMilliseconds(300), replay.RecordFileAdapter.EndTime);
            List<NPacketReceivedEventArgs> received = new List<NPacketReceivedEventArgs>();
            ManualResetEvent ended = new ManualResetEvent(false);
            // Packets arrive on pool threads, so the list is guarded by a lock.
            replay.NasaPacketReceived += (sender, e) => { lock (received) received.Add(e); };
            replay.RecordFileAdapter.ReplayEndReached += (sender, e) => ended.Set();
            replay.RecordFileAdapter.ReplaySpeed = 4;
            replay.Open();

            // The end event can come before the last packet event is handled, so the count is
            // awaited as well.
            Assert.True(ended.WaitOne(5000));
            Assert.True(SpinWait.SpinUntil(() => received.Count == 2, 5000));
            replay.Close();
            // Pool threads can deliver out of order; sorting by recorded time fixes the order
            // compared below.
            received.Sort((a, b) => a.TimeStamp.CompareTo(b.TimeStamp));
            Assert.Equal(new[] { time, time.AddMilliseconds(300) }, received.ConvertAll(e => e.TimeStamp));
            // Packet numbers and senders show that the first and fourth entries came back, and
            // neither the sent frame nor the noise did.
            Assert.Equal(new[] { first.Command.PacketNumber, second.Command.PacketNumber }, received.ConvertAll(e => e.Packet.Command.PacketNumber));
            Assert.Equal(new[] { "10.00.00", "20.00.01" }, received.ConvertAll(e => e.Packet.Sa.ToString()));
        }

        [Fact]
        public void UnansweredRequestIsRetriedAndFailsAnsweredOneIsResponded()
        {
            AnsweringAdapter adapter = new AnsweringAdapter();
            AdapterCommunicator communicator = new AdapterCommunicator(adapter);
            Assert.True(communicator.Open());

            // A synchronous request: its wait handle is set when the transaction ends, here after
            // the first send and every retry have gone unanswered.
            Crp unanswered = new Crp(Request());
            communicator.Send(unanswered);
            Assert.True(unanswered.TransactionFinishWaitHandle.WaitOne(5000));
            Assert.Equal(CrpState.Failed, unanswered.Result.State);
            // One first send plus each retry, none of them answered.
            Assert.Equal(1 + NPacket.MAX_RETRY_COUNT, adapter.Sent);

            adapter.Answers = true;
            Crp answered = new Crp(Request());
            // Asynchronous this time, so the end is awaited through TransactionFinish instead of
            // the wait handle.
            answered.IsAsync = true;
            ManualResetEvent finished = new ManualResetEvent(false);
            answered.TransactionFinish += (sender, e) => finished.Set();
            communicator.Send(answered);
            Assert.True(finished.WaitOne(5000));
            Assert.Equal(CrpState.Responded, answered.Result.State);
            Assert.Equal(answered.RequestPacket.Command.PacketNumber, answered.Result.ResponsePacket.Command.PacketNumber);

            communicator.Status = CommunicationStatus.Idle;
            communicator.Close();
        }

        [Fact]
        public void ParserTurnsPacketsIntoReadingsByTheShippedRules()
        {
            NPacket values = Frame("20.00.00", 0x4000, 1);
            // A second message set in the same frame; the parser must turn each set into its own
            // reading.
            values.MessageSetList.Add(new NMessageSet(0x4201, 235));
            // A structure message whose payload is ASCII text ending in a NUL byte; the reading's
            // text is expected without the NUL.
            NPacket structure = NPacket.Create(NAddress.GetMyAddress(), NPacketType.Normal, NDataType.Notifiaction, 0x0604, Encoding.ASCII.GetBytes("AC123\0"));
            // Same sender as the values frame, 20.00.00, which the structure's reading must report
            // as its sender address.
            structure.Sa = values.Sa;
            structure.SkipPreamble = true;
            List<byte> stream = new List<byte>(values.Encode());
            stream.AddRange(structure.Encode());
            Dictionary<string, DataEntity> readings = Parse(stream.ToArray());

            Assert.Equal(1, readings["ENUM_in_operation_power"].NumericValue);
            Assert.Equal("On", readings["ENUM_in_operation_power"].TextValue);
            // The rules scale the raw 235 to 23.5 Celsius, checked to six decimal places.
            Assert.Equal(23.5, readings["VAR_in_temp_target_f"].NumericValue, 6);
            Assert.Equal(MeasureType.Celsius, readings["VAR_in_temp_target_f"].Unit);
            Assert.Equal("AC123", readings["STR_AD_ID_MODEL_NAME"].TextValue);
            Assert.Equal("20.00.00", readings["STR_AD_ID_MODEL_NAME"].NSenderAddress.ToString());
        }
    }
}
