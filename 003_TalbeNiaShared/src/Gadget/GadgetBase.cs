/*
 * Defines the shared base for display gadgets, each built from one XML rule element read through a
 * DisplayRuleParser. The constructor reads position, size, export flags, layout, localized name,
 * address class and a hexadecimal list of allowed device addresses, then the optional DeviceToJoin
 * and CreateCondition children. At runtime, UpdateDataEntity sends each incoming DataEntity to the
 * GadgetEntity stored under a key made from the sender address and the data ID, and that entity
 * then reformats itself. Nothing here adds to _valueDictionary; it is protected and also exposed
 * through GadgetEntityDictionary. The selection methods only notify CellSelectableChanged
 * listeners, so any real state change is made by those listeners.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.XPath;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared.Gadget
{
    public abstract class GadgetBase
    {
        #region Members
        /// <summary>
        /// Each concrete gadget supplies its own copy; nothing in this class copies fields.
        /// </summary>
        public abstract GadgetBase Clone();

        /// <summary>
        /// Keyed by a DisplayKEY built from the sender address key and the data ID, so incoming
        /// data reaches only the entity whose key matches both. UpdateDataEntity, GetValueEntity
        /// and RestoreSelectedToSelectable all read this one dictionary.
        /// </summary>
        protected Dictionary<DisplayKEY, GadgetEntity> _valueDictionary = new Dictionary<DisplayKEY, GadgetEntity>();
        
        protected GadgetFrame _parentFrame;

        /// <summary>
        /// Position and size start at 0 and are overwritten only when the matching XML attribute is
        /// present and non-empty.
        /// </summary>
        protected int _locationX = 0;
        protected int _locationY = 0;
        protected int _width = 0;
        protected int _height = 0;
        /// <summary>
        /// The constructor replaces this with the raw Layout attribute, so "None" survives only in
        /// instances made by the parameterless constructor.
        /// </summary>
        protected string _layout = "None";
        protected string _name = "";
        protected bool _isGridExportSelectable = false;
        /// <summary>
        /// Grid export starts off and report export starts on; the XML can switch either one.
        /// </summary>
        protected bool _isReportExport = true;

        protected CreationCondition _runtimeCreationCondition;

        /// <summary>
        /// -1 means no single fixed address. It stays -1 when the range list is empty or holds more
        /// than one entry.
        /// </summary>
        protected int _deviceAddress = -1;

        protected DisplayRuleParser _parser;

        protected Metric _thisMetric;

        #region Events & Associated OnEvent Method
        public event EventHandler<EventArgs> GadgetChanged;
        public event EventHandler<GagetEntityEventArgs> GadgetValueEntityAdded;
        public event EventHandler<CellSelectableEventArgs> CellSelectableChanged;
        public event EventHandler ControlUIChanged;

        #endregion

        protected NAddress.AddressClass _addressClass;//New variable to hold address class 

        protected DeviceToJoinCondition _deviceToJoinCondition;

        /// <summary>
        /// 256 is only the initial capacity. The list holds every address expanded from
        /// DeviceRange, including duplicates, and can grow past 256.
        /// </summary>
        protected List<int> _validDeviceAddressRange = new List<int>(256);

        #endregion

        /// <summary>
        /// Leaves _parser null and every field at its initializer, because no XML is read.
        /// </summary>
        protected GadgetBase()
        {
        }

        public GadgetBase(DisplayRuleParser parser, Metric thisMetric)
        {
            _thisMetric = thisMetric;
            _parser = parser;

            // Every initializer reads attributes of _parser.CurrentNavigator or paths relative to
            // it, so the parser must already be positioned on this gadget's rule element.
            _addressClass = InitializeDeviceType(_parser);

            InitializeAppearance();

            InitializeValidDeviceAddress();

            //Check for DeviceToJoinCondition

            XPathNavigator deviceJoinNav = _parser.SelectSingleNode("./ns:DeviceToJoin");
            if (deviceJoinNav != null)
            {
                _deviceToJoinCondition = new DeviceToJoinCondition(deviceJoinNav);
            }

            //Check for CreateCondition

            XPathNodeIterator ite = _parser.Select("./ns:CreateCondition/ns:DataEntity");
            // Each DataEntity child adds one pair, mapping its ProtocolID attribute to its text. A
            // repeated ProtocolID makes Dictionary.Add throw ArgumentException and aborts
            // construction. With no children, _runtimeCreationCondition stays null.
            if (ite.Count != 0)
            {
                Dictionary<string,string> conditions = new Dictionary<string,string>();
                foreach (XPathNavigator pro in ite)
                {
                    conditions.Add(pro.GetAttribute("ProtocolID",""),pro.Value);
                }
                _runtimeCreationCondition = new CreationCondition(this,conditions);
            }
        }

        /// <summary>
        /// 디바이스타입을 Gadget의 특성값을 통해 가져와 적정 타입을 지정
        /// 만약 기기타입에 의해 제품이 표현되지 않으면 Undefiend를 반환한다.
        /// </summary>
        private NAddress.AddressClass InitializeDeviceType(DisplayRuleParser _parser)
        {
            // A missing or empty attribute gives Undefiend. Otherwise Enum.Parse matches
            // case-sensitively and throws ArgumentException for a name that is not in
            // AddressClass.
            string deviceTypeString = _parser.CurrentNavigator.GetAttribute("AddressClass", "");
            if (deviceTypeString == string.Empty)
                return NAddress.AddressClass.Undefiend;
            else
                return (NAddress.AddressClass)Enum.Parse(typeof(NAddress.AddressClass), deviceTypeString);
        }

        /// <summary>
        /// Only raises CellSelectableChanged with the given class and list and a selectable flag of
        /// true; no entity changes here. With no subscribers the call does nothing.
        /// </summary>
        public void SetGadgetEntitySelectable(int securityClass, List<GadgetEntity> selectedList)
        {
            if (CellSelectableChanged != null)
            {
                CellSelectableChanged(this, new CellSelectableEventArgs(securityClass, null, true, selectedList));
            }
        }

        public void ResetGadgetEntitySelectable()
        {
            if (CellSelectableChanged != null)
            {
                // Security class -1, flag false and null key and list together signal a reset.
                CellSelectableChanged(this, new CellSelectableEventArgs(-1, null, false, null));
            }
        }

        #region Public members
        /// <summary>
        /// A live view over the dictionary values, so later additions show up in it; enumerating it
        /// while the dictionary changes throws.
        /// </summary>
        public Dictionary<DisplayKEY, GadgetEntity>.ValueCollection GadgetEntities
        {
            get
            {
                return _valueDictionary.Values;
            }
        }
        /// <summary>
        /// Returns the dictionary itself rather than a copy, so changes made by callers affect the
        /// lookups in this class.
        /// </summary>
        public Dictionary<DisplayKEY, GadgetEntity> GadgetEntityDictionary
        {
            get
            {
                return _valueDictionary;
            }
        }

        public bool IsGridExportSeletable
        {
            get
            {
                return _isGridExportSelectable;
            }
        }

        public bool IsReportExport
        {
            get
            {
                return _isReportExport;
            }
        }
         

        public int LocationX
        {
            get
            {
                return _locationX;
            }
            set
            {
                _locationX = value;
            }
        }
        public int LocationY
        {
            get
            {
                return _locationY;
            }
            set
            {
                _locationY = value;
            }
        }

        /// <summary>
        /// Width and Height have no setters; they come only from the XML attributes.
        /// </summary>
        public int Width
        {
            get
            {
                return _width;
            }
        }

        public int Height
        {
            get
            {
                return _height;
            }
        }

        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }
        public GadgetFrame ParentFrame
        {
            get
            {
                return _parentFrame;
            }
            set
            {
                _parentFrame = value;
            }
        }

        /// <summary>
        /// Looks up the entity by sender address and ID. Assigning HoldingDataEntity makes
        /// GadgetEntity reformat its Value according to its style, write to its bound DataRow and
        /// raise ValueChanged. Data with no matching entity is dropped silently.
        /// </summary>
        public virtual void UpdateDataEntity(DataEntity data)
        {
            
            GadgetEntity _gadgetEntity = GetCorrespondingGadgetEntity(data);
            if (_gadgetEntity == null)
            {
            }
            else
                _gadgetEntity.HoldingDataEntity = data;
        }

        public GadgetDockStyle Layout
        {
            get
            {
                // Matches the raw attribute text case-sensitively; for example, "Floating" gives
                // FrameFloating and "Fill" gives PanelFill. A missing attribute reads as an empty
                // string and, like any unlisted text, falls to the default.
                switch (_layout)
                {
                    case "Top":
                        return GadgetDockStyle.Top;
                    case "Bottom":
                        return GadgetDockStyle.Bottom;
                    case "Left":
                        return GadgetDockStyle.Left;
                    case "Right":
                        return GadgetDockStyle.Right;
                    case "Floating":
                        return GadgetDockStyle.FrameFloating;
                    case "Main":
                        return GadgetDockStyle.FrameMain;
                    case "Fill":
                        return GadgetDockStyle.PanelFill;
                    case "None":
                        return GadgetDockStyle.PanelNone;
                    default:
                        // Debug.Fail shows only in debug builds; release builds simply return
                        // PanelNone.
                        System.Diagnostics.Debug.Fail("Invalid Value is input for Layout : " + _layout);
                        return GadgetDockStyle.PanelNone;
                        
                }
            }
        }

        public XPathNavigator XmlRule
        {
            get
            {
                return null;
            }
        }

        public CreationCondition RuntimeCreationCondition
        {
            get
            {
                return _runtimeCreationCondition;
            }
            set
            {
                _runtimeCreationCondition = value;
            }
        }
        #endregion

        #region Private methods

        private GadgetEntity GetCorrespondingGadgetEntity(DataEntity data)
        {

            GadgetEntity result;
            DisplayKEY targeKey;
            // For this one ID the key is built with the three-argument DisplayKEY constructor,
            // passing true; every other ID uses the two-argument form. Because the dictionary
            // compares whole keys, an entity for this ID is found only if it was stored under a
            // key built the same way.
            if (data.ID == "LVAR_OUT_CONTROL_WATTMETER_1W_1MIN_SUM_Display")
            {
                targeKey = new DisplayKEY(data.NSenderAddress.Key, data.ID, true);
            }
            else
                targeKey = new DisplayKEY(data.NSenderAddress.Key, data.ID);
            if (_valueDictionary.TryGetValue(targeKey, out result))
            {
                return result;
            }

            return null;
        }


        protected void OnGadgetChangedEvent()
        {
            if (GadgetChanged != null)
            {
                GadgetChanged(this, new EventArgs());
            }
        }

        /// <summary>
        /// Public, unlike the other event raisers, so code outside the class can fire
        /// ControlUIChanged.
        /// </summary>
        public void OnControlUIChangedEvent()
        {
            if (ControlUIChanged != null)
            {
                ControlUIChanged(this, new EventArgs());
            }
        }

        protected void OnGadgetValueEntityAddedEvent(GadgetEntity gadgetValueEntity)
        {
            if (GadgetValueEntityAdded != null)
            {
                GadgetValueEntityAdded(this, new GagetEntityEventArgs(gadgetValueEntity));
            }
        }

        private void InitializeAppearance()
        {
            // Each numeric attribute is parsed as a base-10 Int16, so it must lie within
            // -32768..32767 or Convert throws OverflowException; for example, "120" sets 120.
            string attribute = _parser.CurrentNavigator.GetAttribute("LocationX", "");
            if (attribute != string.Empty)
                _locationX = Convert.ToInt16(attribute, 10);

            attribute = _parser.CurrentNavigator.GetAttribute("LocationY", "");
            if (attribute != string.Empty)
                _locationY = Convert.ToInt16(attribute, 10);

            attribute = _parser.CurrentNavigator.GetAttribute("Width", "");
            if (attribute != string.Empty)
                _width = Convert.ToInt16(attribute, 10);

            attribute = _parser.CurrentNavigator.GetAttribute("Height", "");
            if (attribute != string.Empty)
                _height = Convert.ToInt16(attribute, 10);

            // Convert.ToBoolean accepts only "True" or "False" in any letter case; any other text
            // throws FormatException.
            attribute = _parser.CurrentNavigator.GetAttribute("ExcelExportSelectable", "");
            if (attribute != string.Empty)
            {
                _isGridExportSelectable = Convert.ToBoolean(attribute);

            }

            attribute = _parser.CurrentNavigator.GetAttribute("ReportExport", "");
            if (attribute != string.Empty)
            {
                _isReportExport = Convert.ToBoolean(attribute);

            }

            _layout = _parser.CurrentNavigator.GetAttribute("Layout", "");

            // Only the first ns:Name element is used, and its text is localized for the current
            // metric.
            XPathNodeIterator ite = _parser.Select("ns:Name");
            if (ite.Count > 0)
            {
                ite.MoveNext();
                _name = DisplayRuleParser.GetLocalizedValueFromNameElement(ite.Current, _parser.CurrentMetric);
            }
            else
            {
                _name = System.String.Empty;
            }

        }
        #endregion

        private void InitializeValidDeviceAddress()
        {
            //Valid Range in form of '80' get,'40~7F' are coded in xml 

            string addressRange = _parser.CurrentNavigator.GetAttribute("DeviceRange", "");
            if (addressRange != string.Empty)
            {
                addressRange = addressRange.Trim();

                string[] ble = addressRange.Split(',');

                foreach (var item in ble)
                {
                    if (item.Contains("~"))
                    {
                        var temp = item.Split('~');
                        int l = Convert.ToInt32(temp[0],16);
                        int u = Convert.ToInt32(temp[1],16);
                        // When the low bound exceeds the high bound the loop adds nothing, and any
                        // part after a second tilde is ignored.
                        for (int i = l; i <= u; i++)
                        {
                            _validDeviceAddressRange.Add(i);
                        }
                    }
                    else
                    {
                        _validDeviceAddressRange.Add(Convert.ToInt32(item, 16));
                    }                    
                }                
            }

            // Exactly one entry fixes the gadget's address, so "80" sets _deviceAddress to 128.
            // Two or more entries leave it at -1, even duplicates such as "80,80".
            if (_validDeviceAddressRange.Count > 0)
            {
                if (_validDeviceAddressRange.Count == 1)
                {
                    _deviceAddress = this._validDeviceAddressRange[0];
                }
                else
                {
                    _deviceAddress = -1;
                }
            }
        }

        /// <summary>
        /// The setter overwrites whatever value was chosen from DeviceRange.
        /// </summary>
        public virtual int DeviceAddress
        {
            get
            {
                return _deviceAddress;
            }
            set
            {
                _deviceAddress = value;
            }
        }

        /// <summary>
        /// A linear search over the expanded list; an empty list gives false for every address.
        /// </summary>
        public bool HasDeviceRange(int addr)
        {
            return _validDeviceAddressRange.Contains(addr);
        }

        public List<int> ValidDeviceAddressRange
        {
            get
            {
                return _validDeviceAddressRange;
            }
        }

        public virtual void ResetDataField()
        {
            
        }

        /// <summary>
        /// Returns false and sets value to null when no entity has the key.
        /// </summary>
        public bool GetValueEntity(DisplayKEY displayID, out GadgetEntity value)
        {
            bool ret = _valueDictionary.TryGetValue(displayID, out value);
            return ret;
        }

        /// <summary>
        /// Compares deletingKey with each entity's FullName, which is "(" plus the device address
        /// as two hex digits plus ") " plus the name, such as "(80) Fan". The event is raised at
        /// most once, for the first match; with no match, nothing happens.
        /// </summary>
        public void RestoreSelectedToSelectable(int securityClass, string deletingKey)
        {
            string compare;
            foreach (GadgetEntity item in _valueDictionary.Values)
            {
                compare = item.FullName;

                if (compare == deletingKey)
                {
                    if (CellSelectableChanged != null)
                    {
                        CellSelectableChanged(this, new CellSelectableEventArgs(securityClass, deletingKey ,true, null));
                    }
                    return;
                }
            }
        }
    }
}
