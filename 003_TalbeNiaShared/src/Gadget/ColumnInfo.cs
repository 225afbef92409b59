/*
 * Describes one gadget table column: a display name, the protocol ID that keys its value, a value
 * type, widths, a multi-value limit, a format, an original position and an optional
 * UserCommandInfo. TableGadgetBase reads Name, ProtocolID, IsMetricShowed, MultiValue, Type and
 * UserCommandInfo when it builds the GadgetEntity for a cell. Name is fixed by the constructor,
 * and every other value has a setter.
 */
namespace TalbeNia.Shared.Gadget
{
    public class ColumnInfo
    {
        /// <summary>
        /// Null unless assigned. It is passed by reference into each GadgetEntity created for this
        /// column.
        /// </summary>
        public UserCommandInfo UserCommandInfo = null;

        string _name;
        string _protocolID;
        string _type;
        string _unit;
        int _width;
        int _multiValue;
        int _nameWidth;
        int _originalX;
        int _originalY;
        bool _isMetricShowed;
        string _format;

        /// <summary>
        /// 각 항목의 약식 이름
        /// </summary>
        public ColumnInfo(string name)
        {
            // Type starts as "string", which MeasureConverter.ConvertToValueType does not list, so
            // an unchanged column displays as Text. ProtocolID starts empty, so columns left that
            // way share one DisplayKEY per device.
            _name = name;
            _protocolID = "";
            _width = 0;
            _nameWidth = 0;
            _type = "string";
            _multiValue = 0;
            _originalX = 0;
            _originalY = 0;
            _isMetricShowed = false;
            _format = "defalut";
        }

        public string Name
        {
            get { return _name; }
        }

        public string ProtocolID
        {
            get { return _protocolID; }
            set { _protocolID = value; }
        }

        public string Format
        {
            get { return _format; }
            set { _format = value; }
        }
        public bool IsMetricShowed
        {
            get { return _isMetricShowed; }
            set { _isMetricShowed = value; }
        }

        public int Width
        {
            get { return _width; }
            set { _width = value; }
        }

        public int NameWidth
        {
            get { return _nameWidth; }
            set { _nameWidth = value; }
        }

        public string Type
        {
            get { return _type; }
            set { _type = value; }
        }

        /// <summary>
        /// Handed to GadgetEntity.FlagValueShowMax when a cell entity is allocated.
        /// </summary>
        public int MultiValue
        {
            get { return _multiValue; }
            set { _multiValue = value; }
        }
        /// <summary>
        /// Gadget에서 사용
        /// </summary>
        public int OriginalX
        {
            get { return _originalX; }
            set { _originalX = value; }
        }
        /// <summary>
        /// Gadget에서 사용
        /// </summary>
        public int OriginalY
        {
            get { return _originalY; }
            set { _originalY = value; }
        }
    }
}
