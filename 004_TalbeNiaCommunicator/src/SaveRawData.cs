using System;
using System.Globalization;
using System.IO;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;

namespace TalbeNia.Communicator
{
    /// <summary>
    /// Writes the raw .ndvr record: the ProtocolVersion, ModelName (the model key) and
    /// StartDateStamp header, a blank line, then one "TAG/HH:mm:ss.ff/\tbytes" line per block.
    /// The file is written under its first name and gets the updated one in ChangeFileName.
    /// </summary>
    public class SaveRawData
    {
        private BackupInfo _info;
        private StreamWriter _writer;
        private string _fileName;
        private string _updatedFileName;

        public SaveRawData(BackupInfo info)
        {
            _info = info;
        }

        /// <summary>
        /// The name the file ends with. Setting it adds "_" and the value before the extension.
        /// </summary>
        public string RawDataFileName
        {
            get { return _updatedFileName; }
            set
            {
                int extension = _updatedFileName.LastIndexOf('.');
                _updatedFileName = _updatedFileName.Substring(0, extension) + "_" + value + _updatedFileName.Substring(extension);
            }
        }

        public string UpdatedRawDataFileName
        {
            set { _updatedFileName = value; }
        }

        /// <summary>
        /// Creates BackupDirectory\yyyy-MM-dd\..-ModelName-Raw.ndvr and writes the header.
        /// </summary>
        public void Initialize()
        {
            string directory = Path.Combine(_info.BackupDirectory, DateTime.Now.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
            Directory.CreateDirectory(directory);
            _fileName = Path.Combine(directory, IOPath.GenerateFileName(_info.ModelName, "ndvr", "Raw", false));
            _updatedFileName = _fileName;
            _writer = new StreamWriter(_fileName);
            _writer.AutoFlush = true;
            _writer.WriteLine("ProtocolVersion=" + _info.Version);
            _writer.WriteLine("ModelName=" + _info.ModelKey);
            _writer.WriteLine("StartDateStamp=" + DateTime.Now.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
            _writer.WriteLine();
        }

        /// <summary>
        /// Called from the read thread and the send thread; lines written after Dispose are dropped.
        /// </summary>
        public void SavePacket(string tag, BytesReceiveEventArgs e)
        {
            lock (this)
            {
                _writer?.WriteLine(tag + e.TimeStamp.ToString("HH:mm:ss.ff", CultureInfo.InvariantCulture) + "/\t" + ByteUtility.ToString(e.Data, e.Data.Length));
            }
        }

        public void Dispose()
        {
            lock (this)
            {
                _writer.Close();
                _writer = null;
            }
        }

        public void ChangeFileName()
        {
            if (_updatedFileName != _fileName)
            {
                File.Move(_fileName, _updatedFileName);
            }
        }
    }
}
