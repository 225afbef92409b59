using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Threading;
using TalbeNia.Shared;

namespace TalbeNia.Communicator
{
    /// <summary>
    /// Plays a recorded .ndvr file back: the RCV/ and NOISE/ lines' bytes are raised as received
    /// data, stamped with their recorded time, at the recorded pace times ReplaySpeed. SND/ lines
    /// only count for the time span.
    /// </summary>
    public class FileAdapter : NetworkAdapterBase
    {
        /// <summary>
        /// Recorded time and bytes of each line; the bytes are null for a sent line.
        /// </summary>
        private List<KeyValuePair<DateTime, byte[]>> _records = new List<KeyValuePair<DateTime, byte[]>>();
        private int _index;
        private DateTime _current;

        public bool IsPaused;
        public int ReplaySpeed = 1;

        /// <summary>
        /// Raised on the thread that opened the adapter when the last line has been played.
        /// </summary>
        public event EventHandler ReplayEndReached;

        public FileAdapter(string path)
        {
            DateTime date = DateTime.Today;
            foreach (string line in File.ReadAllLines(path))
            {
                string[] parts = line.Split('=', '/');
                if (parts[0] == "StartDateStamp")
                {
                    date = DateTime.ParseExact(parts[1].Trim(), "yyyy-MM-dd", CultureInfo.InvariantCulture);
                }
                else if (parts[0] == "RCV" || parts[0] == "NOISE" || parts[0] == "SND")
                {
                    DateTime time = date + TimeSpan.ParseExact(parts[1], @"hh\:mm\:ss\.ff", CultureInfo.InvariantCulture);
                    // A time far before the previous one means the recording passed midnight.
                    if (_records.Count > 0 && _records[_records.Count - 1].Key - time > TimeSpan.FromHours(12))
                    {
                        date = date.AddDays(1);
                        time = time.AddDays(1);
                    }
                    _records.Add(new KeyValuePair<DateTime, byte[]>(time, parts[0] == "SND" ? null : ByteUtility.ConvertToByte(parts[2])));
                }
            }
            _current = StartTime;
        }

        public DateTime StartTime
        {
            get { return _records[0].Key; }
        }

        public DateTime EndTime
        {
            get { return _records[_records.Count - 1].Key; }
        }

        /// <summary>
        /// Continues the playback from the given recorded time.
        /// </summary>
        public void Move(DateTime time)
        {
            lock (_records)
            {
                _current = time;
                _index = _records.FindIndex(record => record.Key >= time);
                if (_index < 0)
                {
                    _index = _records.Count;
                }
            }
        }

        /// <summary>
        /// Starts playing; a second call while playing does nothing.
        /// </summary>
        public override bool Open()
        {
            _isClosed = false;
            if (!_readThread.IsBusy)
            {
                _readThread.RunWorkerAsync();
            }
            return true;
        }

        public override void Close()
        {
            _isClosed = true;
            _readThread.CancelAsync();
        }

        /// <summary>
        /// A recording cannot be sent to.
        /// </summary>
        public override bool Send(byte[] data, int length)
        {
            return false;
        }

        public override void Dispose(bool manage)
        {
        }

        protected override void _backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            base._backgroundWorker_DoWork(sender, e);
            DateTime lastTick = DateTime.Now;
            while (!_readThread.CancellationPending)
            {
                Thread.Sleep(10);
                DateTime now = DateTime.Now;
                lock (_records)
                {
                    if (!IsPaused && _index < _records.Count)
                    {
                        _current = _current.AddTicks((now - lastTick).Ticks * ReplaySpeed);
                        for (; _index < _records.Count && _records[_index].Key <= _current; _index++)
                        {
                            if (_records[_index].Value != null)
                            {
                                OnDataReceived(new BytesReceiveEventArgs(_records[_index].Value, _records[_index].Key));
                            }
                        }
                        if (_index == _records.Count)
                        {
                            _readThread.ReportProgress(100);
                        }
                    }
                }
                lastTick = now;
            }
        }

        protected override void _backgroundWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            ReplayEndReached?.Invoke(this, EventArgs.Empty);
        }
    }
}
