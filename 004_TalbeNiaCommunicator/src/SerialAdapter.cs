using System;
using System.ComponentModel;
using System.IO;
using System.IO.Ports;
using TalbeNia.Communicator;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Platform
{
    /// <summary>
    /// A serial port read on the adapter's read thread. Port n is the listed port whose name ends
    /// in n (COMn on Windows, for example /dev/ttyS9 or /dev/ttyUSB9 for 9 under Mono).
    /// </summary>
    public class SerialAdapter : NetworkAdapterBase
    {
        private SerialPort _port;
        private Stream _stream;

        public SerialAdapter(int portNumber, int baudRate)
        {
            string portName = Array.Find(SerialPortUtility.GetPortNames(), name => StringConvert.ExtractValidPortNum(name) == portNumber);
            _port = new SerialPort(portName ?? "COM" + portNumber, baudRate);
            _port.ReadTimeout = 100;
        }

        /// <summary>
        /// False when the port cannot be opened.
        /// </summary>
        public override bool Open()
        {
            try
            {
                _stream = OpenStream();
            }
            catch (Exception)
            {
                return false;
            }
            _isClosed = false;
            _readThread.RunWorkerAsync();
            return true;
        }

        private Stream OpenStream()
        {
            try
            {
                _port.Open();
                return _port.BaseStream;
            }
            catch (IOException) when (File.Exists(_port.PortName))
            {
                // Mono's SerialPort cannot set the modem lines of a pseudo-terminal (the device
                // stand-in's) and fails after setting the line raw, so the port is used as a file.
                return new FileStream(_port.PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
            }
        }

        public override void Close()
        {
            _isClosed = true;
            _readThread.CancelAsync();
            // The port used as a file is closed by the read thread when its pending read returns: Mono frees the
            // number at once, and a read it restarts after a signal would then read the next file opened.
            if (!(_stream is FileStream))
            {
                _stream?.Dispose();
            }
            _port.Close();
        }

        public override bool Send(byte[] data, int length)
        {
            _stream.Write(data, 0, length);
            return true;
        }

        public override void Dispose(bool manage)
        {
            _port.Dispose();
        }

        protected override void _backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            base._backgroundWorker_DoWork(sender, e);
            byte[] buffer = new byte[NPacket.MAX_PACKET_SIZE];
            Stream stream = _stream;
            while (!_readThread.CancellationPending)
            {
                int length;
                try
                {
                    length = stream.Read(buffer, 0, buffer.Length);
                }
                catch (TimeoutException)
                {
                    continue;
                }
                catch (Exception)
                {
                    // Close ends a pending read this way.
                    break;
                }
                OnDataReceived(new BytesReceiveEventArgs(ByteUtility.SubBytes(buffer, length), DateTime.Now));
            }
            (stream as FileStream)?.Dispose();
        }

        protected override void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
        }
    }
}
