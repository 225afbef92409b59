using System;
using TalbeNia.Shared;

namespace TalbeNia.Communicator
{
    /// <summary>
    /// A communicator over a recorded .ndvr file: Open and Start play it, Pause holds it.
    /// </summary>
    public class FileCommunicator : CommunicatorBase
    {
        public FileCommunicator(string path)
            : base(new object[] { path })
        {
        }

        public FileAdapter RecordFileAdapter
        {
            get { return (FileAdapter)_adapter; }
        }

        protected override NetworkAdapterBase CreateNetworkAdapter(object[] parameters)
        {
            return new FileAdapter((string)parameters[0]);
        }

        public void Move(DateTime time)
        {
            RecordFileAdapter.Move(time);
        }

        public override void Close()
        {
            // Idle ends the send loop, as in SerialCommunicator.
            _status = CommunicationStatus.Idle;
            base.Close();
        }
    }
}
