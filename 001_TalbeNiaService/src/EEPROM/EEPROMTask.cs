/*
 * Defines the task objects for changing a device address and for writing EEPROM content, plus the
 * event arguments both use to report progress. Each task holds its target NAddress and payload.
 * Internal code sets NotifyMessage, then calls SendNotify, which passes that stored argument
 * object to any NotifyMessageSending subscribers. NotifyMessageEventArgs exposes status,
 * cancelability and message text read-only, while UserChoice starts at Initial and can be set by a
 * handler.
 */
using System;
using TalbeNia.Shared.NASA;


namespace TalbeNia.Service.EEPROM
{
    public class NotifyMessageEventArgs : EventArgs
    {
        private TaskStatus _taskStatus;
        /// <summary>
        /// The only writable member, so a handler can store the user's choice for the code that
        /// raised the event to read afterwards.
        /// </summary>
        private UserChoiceInException _userChoice;
        private bool _isCancelable;
        private string _userMessage;

        public TaskStatus TaskStatus { get { return _taskStatus; } }
        public UserChoiceInException UserChoice
        {
            get { return _userChoice; }
            set { _userChoice = value; }
        }
        public bool IsCancelable { get { return _isCancelable; } }
        public string UserMessage { get { return _userMessage; } }

        public NotifyMessageEventArgs(TaskStatus thisStatus, bool isCancelable, string userMessage)
        {
            this._taskStatus = thisStatus;
            this._isCancelable = isCancelable;
            this._userMessage = userMessage;
            this._userChoice = UserChoiceInException.Initial;
        }
    }

    /// <summary>
    /// Holds the destination NAddress and the new address value; the RMC and MCU flags start false
    /// and are set by callers.
    /// </summary>
    public class AddressChangeTask
    {
        /// <summary>
        /// .Default Adddress .
        /// </summary>
        private NAddress _destination;

        private int _addressToChange;

        private NotifyMessageEventArgs _notifyEventArgs;
        public event EventHandler<NotifyMessageEventArgs> NotifyMessageSending;

        private bool _isRMCAddressChangeTask = false;
        private bool _isMCUAddressChangeTask = false;

        public AddressChangeTask(NAddress destination, int addressToChange)
        {
            _destination = destination;
            _addressToChange = addressToChange;
        }


        public bool IsRMCAddressChangeTask
        {
            get { return _isRMCAddressChangeTask; }
            set { _isRMCAddressChangeTask = value; }
        }

        public bool IsMCUAddressChangeTask
        {
            get { return _isMCUAddressChangeTask; }
            set { _isMCUAddressChangeTask = value; }
        }

        public int AddressToChange
        {
            get { return _addressToChange; }
            set { _addressToChange = value; }
        }

        /// <summary>
        /// .Default Adddress
        /// </summary>
        public NAddress Destination { get { return _destination; } }

        internal NotifyMessageEventArgs NotifyMessage
        {
            get { return _notifyEventArgs; }
            set { _notifyEventArgs = value; }
        }

        /// <summary>
        /// Raises NotifyMessageSending with whatever NotifyMessage holds, which is null until
        /// internal code assigns it; with no subscribers nothing happens.
        /// </summary>
        internal void SendNotify()
        {
            if (NotifyMessageSending != null)
                NotifyMessageSending(this, _notifyEventArgs);
        }
    }

    /// <summary>
    /// EEPROM Write .
    /// </summary>
    public class EEPROMWriteTask
    {
        /// <summary>
        /// Set to Initial by the constructor; the class exposes no setter for it.
        /// </summary>
        private TaskStatus _status;

        private NAddress _destination;

        /// <summary>
        /// EEPROM  Data .
        /// </summary>
        private EepromContentType _contentType;

        /// <summary>
        /// RAM .
        /// </summary>
        private byte[] _data;

        private NotifyMessageEventArgs _notifyEventArgs;

        /// <summary>
        /// Public fields that default to false; nothing in this class reads them.
        /// </summary>
        public bool IsDirectComm;
        public bool IsFirstDirectRequest;

        public TaskStatus Status { get { return _status; } }

        /// <summary>
        /// Address Task DeviceUnit  inner genearted EEPROM Address Task 
        /// </summary>
        public NAddress Destination
        {
            get { return _destination; }
            set { _destination = value; }
        }

        /// <summary>
        /// EEPROM  Data .
        /// </summary>
        public EepromContentType ContentType { get { return _contentType; } }

        /// <summary>
        /// RAM .
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }

        public event EventHandler<NotifyMessageEventArgs> NotifyMessageSending;

        // To reset the task when retry
        public bool ShouldReset = false;

        /// <summary>
        /// ContentType is fixed here, while Destination and Data can be replaced later through
        /// their setters.
        /// </summary>
        public EEPROMWriteTask(NAddress destination, EepromContentType contentType, byte[] data)
        {
            this._destination = destination;
            this._contentType = contentType;
            this._data = data;
            this._status = TaskStatus.Initial;
        }


        internal NotifyMessageEventArgs NotifyMessage
        {
            get { return _notifyEventArgs; }
            set { _notifyEventArgs = value; }
        }

        internal void SendNotify()
        {
            if (NotifyMessageSending != null)
                NotifyMessageSending(this, _notifyEventArgs);
        }
    }
}
