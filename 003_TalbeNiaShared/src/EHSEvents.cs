using System;
using System.Collections.Generic;

namespace TalbeNia.Shared
{
    /// <summary>
    /// Export, import and SD-card update actions for the Fsv settings sets.
    /// </summary>
    public enum EHSEvents
    {
        ExportAllLtFsv,
        ExportAllHtFsv,
        ExportAllMonoFsv,
        ExportAllTdmFsv,
        ImportAllLtFsv,
        ImportAllHtFsv,
        ImportAllMonoFsv,
        ImportAllTdmFsv,
        UpdateSDcardFsv,
        UpdateSDcardTDMFsv
    }

    #region Event Arguments
    
    /// <summary>
    /// RefrigerantFactor event to contain a refrigerant factor info
    /// </summary>
    public class RefrigerantFactorEventArgs : EventArgs
    {
        private bool _run;
        private Dictionary<string, string> _refrigerantFactor;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public RefrigerantFactorEventArgs(bool run, Dictionary<string, string> factor)
        {
            _run = run;
            _refrigerantFactor = factor;
        }

        public Dictionary<string, string> RefrigerantFactor
        {
            get { return _refrigerantFactor; }
        }

        public bool Run
        {
            get { return _run; }
        }
    }
    
    /// <summary>
    /// Can have structure of EEPROM Packet
    /// </summary>
    public class ParsedEEPROMPacketEventArgs : EventArgs
    {
        private Dictionary<string, string> _eeprom;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public ParsedEEPROMPacketEventArgs(Dictionary<string, string> data)
        {
            _eeprom = data;
        }

        /// <summary>
        /// Property name differs from the payload; it returns the EEPROM dictionary given to the
        /// constructor.
        /// </summary>
        public Dictionary<string, string> ParsedErrorHistoryPacket
        {
            get { return _eeprom; }
        }
    }
    
    /// <summary>
    /// Button click events
    /// </summary>
    public class ButtonEventArgs : EventArgs
    {
        private EHSEvents _type;

        public EHSEvents Type
        {
            get { return _type; }
            set { _type = value; }
        }

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public ButtonEventArgs(EHSEvents type)
        {
            _type = type;
        }

    }
    /// <summary>
    /// Special packet stream received events
    /// </summary>
    public class SpecialPacketEventArg : EventArgs
    {
        private SpecialPacket _specialPacket;
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public SpecialPacketEventArg(SpecialPacket packetType)
        {
            _specialPacket = packetType;
        }

        public SpecialPacket PacketType
        {
            get { return _specialPacket; }
        }
    }
    /// <summary>
    /// Communication Status events
    /// </summary>
    public class CommunicationStatusEventArgs : EventArgs
    {
        private CommunicationStatus _commMode;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public CommunicationStatusEventArgs(CommunicationStatus commMode)
        {
            _commMode = commMode;
        }

        public CommunicationStatus CommunicationStatus
        {
            get { return _commMode; }
        }
    }
    /// <summary>
    /// Data entity events
    /// </summary>
    public class DataEntityEventArgs : EventArgs
    {
        private DataEntity _dataEntity;


        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public DataEntityEventArgs(DataEntity dataEntity)
        {
            _dataEntity = dataEntity; 
        }

        public DataEntity DataEntity
        {
            get { return _dataEntity; }
        }

    }

    /// <summary>
    /// Data entity events
    /// </summary>
    public class DataEntityEventArgs1 : EventArgs
    {
        private DataEntity _dataEntity;
        private ControlUnit _controlUnits;
 

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public DataEntityEventArgs1(ControlUnit controlunit,DataEntity dataEntity)
        {
            _dataEntity = dataEntity;
            _controlUnits = controlunit;
        }

        public DataEntity DataEntity
        {
            get { return _dataEntity; }
        }

        public ControlUnit ControlUnit 
        {
            get { return _controlUnits; }
        }

    }

    /// <summary>
    /// Data entity events if a Currnet Controll unit is changed
    /// </summary>
    public class ControlUnitChangedEventArgs : EventArgs
    {
        private ControlUnit _oldControlUnit;
        private ControlUnit _newControlUnit;
        public ControlUnit OldControlUnit
        {
            get { return _oldControlUnit; }
        }

        public ControlUnit NewControlUnit
        {
            get { return _newControlUnit; }
        }

        public ControlUnitChangedEventArgs(ControlUnit OldCU, ControlUnit NewCU)
        {
            _oldControlUnit = OldCU;
            _newControlUnit = NewCU;
        }

    }

    /// <summary>
    /// Rule entity events
    /// </summary>
    public class RuleEntityEventArgs : EventArgs
    {
        /// <summary>
        /// Public mutable field, unlike the other argument types, so handlers can replace the
        /// entity.
        /// </summary>
        public RuleEntity RuleEntity;

        public RuleEntityEventArgs(RuleEntity ruleEntity)
        {
            this.RuleEntity = ruleEntity;
        }
    }

    /// <summary>
    /// DVP events
    /// </summary>
    public class ProjectEventArgs : EventArgs
    {
        private Project _project;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public ProjectEventArgs(Project thisProject)
        {
            _project = thisProject;
        }

        public Project Project
        {
            get { return _project; }
        }
    }

    /// <summary>
    /// boolean events
    /// </summary>
    public class BoolEventArgs : EventArgs
    {
        private bool _bool;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public BoolEventArgs(bool boolean)
        {
            _bool = boolean;
        }

        public bool Boolean
        {
            get { return _bool; }
        }
    }

    /// <summary>
    /// String message for event
    /// </summary>
    public class StringEventArgs : EventArgs
    {
        private string _message;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public StringEventArgs(string message)
        {
            _message = message;
        }

        public string Message
        {
            get { return _message; }
        }
    }
    /// <summary>
    /// Replay control events
    /// </summary>
    public class ReplayEventArgs : EventArgs
    {
        private ReplayActionType _eventType;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public ReplayEventArgs(ReplayActionType eventType)
        {
            _eventType = eventType;
        }


        public ReplayActionType EventType
        {
            get { return _eventType; }
        }
    }
    /// <summary>
    /// Datetime struct event for raw data
    /// </summary>
    public class DateTimeEventArgs : EventArgs
    {
        private DateTime _dateTime;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public DateTimeEventArgs(DateTime dateTime)
        {
            _dateTime = dateTime;
        }


        public DateTime DateTime
        {
            get { return _dateTime; }
        }
    }
    /// <summary>
    /// SeekBar change event arg
    /// </summary>
   
    public class SeekBarMoveEventArgs : EventArgs
    {
        private DateTime _dateTime;
        private bool _shortMove;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public SeekBarMoveEventArgs(DateTime dateTime)
        {
            _dateTime = dateTime;
            // A one-argument move is always treated as a long move.
            _shortMove = false;
        }

        public SeekBarMoveEventArgs(DateTime dateTime, bool shortMove)
        {
            _dateTime = dateTime;
            _shortMove = shortMove;
        }

        public DateTime DateTime
        {
            get { return _dateTime; }
        }
        public bool ShortMove
        {
            get { return _shortMove; }
        }
    }

    /// <summary>
    /// Table Cell Selectable events
    /// </summary>
    public class CellSelectableEventArgs : EventArgs
    {
        private int _securityClass;
        private bool _isSelectable;
        private string _entityFullName;
        private List<GadgetEntity> _selectedList;


        public CellSelectableEventArgs(int securityClass, string entityFullName, bool isSelectable, List<GadgetEntity> selectedList)
        {

            _securityClass = securityClass;
            _isSelectable = isSelectable;
            _entityFullName = entityFullName;
            _selectedList = selectedList;
        }

        public List<GadgetEntity> SelectedList
        {
            get { return _selectedList;}
        }

        public int SecurityClass
        {
            get { return _securityClass; }
        }
        public bool IsSelectable
        {
            get { return _isSelectable; }
        }

        public string EntityFullName
        {
            get { return _entityFullName; }
        }

    }
    

    /// <summary>
    /// Data entity events to return value of gadget Entitiy
    /// </summary>
    public class GagetEntityEventArgs : EventArgs
    {
        private GadgetEntity _gagetValueEntity;

        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public GagetEntityEventArgs(GadgetEntity gagetValueEntity)
        {
            _gagetValueEntity = gagetValueEntity;
            
        }

        public GadgetEntity Value
        {
            get { return _gagetValueEntity; }
        }

    }

    #endregion

    /// <summary>
    /// Packet data arrived event for newtork
    /// </summary>
    public class PacketReceivedEventArgs : EventArgs
    {
        private byte[] _packet;
        private DateTime _timeStamp;
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public PacketReceivedEventArgs(byte[] packet, DateTime timeStamp)
        {
            _timeStamp = timeStamp;
            _packet = packet; 
        }

        public DateTime TimeStamp
        {
            get { return _timeStamp; }
        }
        public byte[] Packet
        {
            get { return _packet; }
        }

        /// <summary>
        /// Received packets carry sender at byte 0, destination at 1 and mode at 2; fewer than 3
        /// bytes makes these getters throw.
        /// </summary>
        public byte Mode
        {
            get { return _packet[2]; }
        }
        
        /// <summary>
        /// Gets the source address of packet
        /// </summary>
        public int SenderAddress
        {
            get { return Convert.ToInt16(_packet[0]); }
        }

        /// <summary>
        /// Gets the destination address of packet
        /// </summary>
        public int DestAddress
        {
            get { return Convert.ToInt16(_packet[1]); }
        }
    }

    /// <summary>
    /// Packet data arrived event for newtork
    /// </summary>
    public class NPacketReceivedEventArgs : EventArgs
    {
        private NASA.NPacket _packet;
        private DateTime _timeStamp;
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public NPacketReceivedEventArgs(NASA.NPacket packet, DateTime timeStamp)
        {
            _timeStamp = timeStamp;
            _packet = packet;
        }

        public DateTime TimeStamp
        {
            get { return _timeStamp; }
        }
        public NASA.NPacket Packet
        {
            get { return _packet; }
        }
    }

    /// <summary>
    /// Packet data arrived event for communication layer
    /// </summary>
    public class BytesReceiveEventArgs : EventArgs
    {
        private byte[] _data;
        private DateTime _timeStamp;

        public byte[] Data
        {
            get { return _data; }
        }

        public DateTime TimeStamp
        {
            get { return _timeStamp; }
        }

        /// <summary>
        /// Constructor with arguments
        /// </summary> 
        public BytesReceiveEventArgs(byte[] data, DateTime timeStamp)
        {
            _data = data;
            _timeStamp = timeStamp;
        }
    }

    /// <summary>
    /// Device added event for scanner 
    /// </summary>
    public class DeviceAddedEventArgs : EventArgs
    {
        private DeviceUnit _device;
        private DateTime _timeStamp;

        public DateTime TimeStamp
        {
            get { return _timeStamp; }
        }
        
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public DeviceAddedEventArgs(DeviceUnit device, DateTime timeStamp)
        {
            _device = device;
            _timeStamp = timeStamp;
        }

        public DeviceUnit Device
        {
            get { return _device; }
        }
    }

    /// <summary>
    /// Control unit added event for scanner 
    /// </summary>
    public class ControlUnitAddedEventArgs : EventArgs
    {
        private ControlUnit _controlUnit;
        private DateTime _timeStamp;

        public DateTime TimeStamp
        {
            get { return _timeStamp; }
        }
        
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public ControlUnitAddedEventArgs(ControlUnit controlUnit, DateTime timeStamp)
        {
            _controlUnit = controlUnit;
            _timeStamp = timeStamp;
        }

        public ControlUnit ControlUnit
        {
            get { return _controlUnit; }
        }
    }

    /// <summary>
    /// Frame event for event handling
    /// </summary>
    public class FrameEventArgs : EventArgs
    {
        private Gadget.FrameBase _frame;
        public Gadget.FrameBase Frame
        {
            get { return _frame; }
        }

        public FrameEventArgs(Gadget.FrameBase frame)
        {
            _frame = frame;
        }

    }

    /// <summary>
    /// Packet data sent event to newtork
    /// </summary>
    public class PacketSentEventArgs : EventArgs
    {
        private byte[] _packet;
        public PacketSentEventArgs(byte[] packet)
        {
            _packet = packet;
        }
        public byte[] Packet
        {
            get { return _packet; }
        }

        /// <summary>
        /// Sent packets are laid out one byte later than received ones: sender at 1, destination at
        /// 2, mode at 3.
        /// </summary>
        public byte Mode
        {
            get { return _packet[3]; }
        }               

        public int SenderAddress
        {
            get { return Convert.ToInt16(_packet[1]); }
        }

        /// <summary>
        /// Gets the destination address of packet
        /// </summary>
        public int DestAddress
        {
            get { return Convert.ToInt16(_packet[2]); }
        }
    }

}
