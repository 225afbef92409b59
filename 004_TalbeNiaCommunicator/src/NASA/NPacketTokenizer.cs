using System;
using System.Collections.Generic;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Communicator.NASA
{
    /// <summary>
    /// Cuts the adapter's byte stream into NASA frames (STX to ETX, without the preamble) and the
    /// bytes between them. Noise is raised just before the frame that ends it, or once it outgrows
    /// the largest frame.
    /// </summary>
    public class NPacketTokenizer
    {
        private NetworkAdapterBase _adapter;
        private List<byte> _pending = new List<byte>();
        /// <summary>
        /// How many bytes at the head of _pending are known not to start a frame.
        /// </summary>
        private int _noiseLength;

        public event EventHandler<BytesReceiveEventArgs> PacketReceived;
        public event EventHandler<BytesReceiveEventArgs> UndefinedDataReceived;

        public NetworkAdapterBase Adapter
        {
            set
            {
                if (_adapter != null)
                {
                    _adapter.DataReceived -= Adapter_DataReceived;
                }
                _adapter = value;
                if (_adapter != null)
                {
                    _adapter.DataReceived += Adapter_DataReceived;
                }
            }
        }

        private void Adapter_DataReceived(object sender, BytesReceiveEventArgs e)
        {
            _pending.AddRange(e.Data);
            while (_noiseLength < _pending.Count)
            {
                if (_pending[_noiseLength] != NPacket.STX)
                {
                    _noiseLength++;
                    continue;
                }
                if (_pending.Count - _noiseLength < 3)
                {
                    break;
                }
                int size = _pending[_noiseLength + 1] * 0x100 + _pending[_noiseLength + 2] + 2;
                if (size < NPacket.MIN_PACKET_SIZE || size > NPacket.MAX_PACKET_SIZE)
                {
                    _noiseLength++;
                    continue;
                }
                if (_pending.Count - _noiseLength < size)
                {
                    break;
                }
                byte[] frame = _pending.GetRange(_noiseLength, size).ToArray();
                if (!NPacket.CheckValidPacket(frame))
                {
                    _noiseLength++;
                    continue;
                }
                // The preamble right before the frame belongs to it, not to the noise.
                int noiseEnd = _noiseLength;
                while (noiseEnd > 0 && _pending[noiseEnd - 1] == NPacket.PREAMBLE)
                {
                    noiseEnd--;
                }
                RaiseNoise(noiseEnd, e.TimeStamp);
                _pending.RemoveRange(0, _noiseLength + size);
                _noiseLength = 0;
                PacketReceived?.Invoke(this, new BytesReceiveEventArgs(frame, e.TimeStamp));
            }
            if (_noiseLength > NPacket.MAX_PACKET_SIZE)
            {
                RaiseNoise(_noiseLength, e.TimeStamp);
                _pending.RemoveRange(0, _noiseLength);
                _noiseLength = 0;
            }
        }

        private void RaiseNoise(int length, DateTime timeStamp)
        {
            if (length > 0)
            {
                UndefinedDataReceived?.Invoke(this, new BytesReceiveEventArgs(_pending.GetRange(0, length).ToArray(), timeStamp));
            }
        }
    }
}
