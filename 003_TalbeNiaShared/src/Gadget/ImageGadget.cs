/*
 * Builds an image gadget from a rule element: an optional image file plus a list of factors, each
 * a named value placed at X/Y coordinates and tied to a protocol ID and device. Setting
 * DeviceAddress or calling ExpandImageGadgetFromFoundDevice creates a GadgetEntity for each factor
 * and stores it on the factor and in the inherited value dictionary. UpdateDataEntity later feeds
 * incoming data into the matching factor's entity and raises its change events. Construction
 * consumes the parser's current cursor, so the parser must point at the ImageGadget element first.
 */
using System;
using System.Linq;
using System.Collections;
using System.Xml.XPath;
using System.Drawing;
using System.IO;

namespace TalbeNia.Shared.Gadget
{
    public class ImageGadget : GadgetBase
    {
        private ArrayList _factorInfos;
        private Image _image;
        /// <summary>
        /// The element this instance was built from, kept so Clone can rebuild from the same XML.
        /// </summary>
        private XPathNavigator _rootXml;

        public ImageGadget(DisplayRuleParser parser, Metric thisMetric)
            : base(parser, thisMetric)
        {
            this._rootXml = parser.CurrentNavigator;
            this._image = null;
            _factorInfos = new ArrayList();
            DisplayAnalyze();
        }

        public override int DeviceAddress
        {
            set
            {
                base.DeviceAddress = value;

                // The dictionary is rebuilt from scratch, and every factor moves to the new
                // address, overriding any Device attribute read from XML.
                _valueDictionary.Clear();
                foreach (FactorInfo info in _factorInfos)
                {
                    info.DeviceAddr = _deviceAddress;
                    DisplayKEY key = new DisplayKEY(info.DeviceAddr, info.ProtocolID);
                    GadgetEntity entity = new GadgetEntity(key, _thisMetric, true);
                    info.Value = entity;
                    entity.Name = info.Name;
                    entity.FlagValueShowMax = info.MultiValue;
                    entity.Type = MeasureConverter.ConvertToValueType(info.Type);
                    // Factors that produce the same key share one dictionary entry, the first
                    // factor's entity, while each factor keeps its own entity. For example, two
                    // factors with ProtocolID "T" at address 5 are both keyed "5_T".
                    if (!_valueDictionary.ContainsKey(key))
                    {
                        this._valueDictionary.Add(key, entity);
                    }
                }                
            }
            get
            {
                return base.DeviceAddress;
            }
        }
        public Image DataSource
        {
            get
            {
                return _image;
            }
        }
        public ArrayList FactorInfos
        {
            get { return _factorInfos; }
        }
        public int ValueNum
        {
            get { return _factorInfos.Count; }
        }
        /// <summary>
        /// A factor is updated only when its protocol ID and device address both match the data and
        /// it already has an entity. Listeners are told unless the text reads "-".
        /// </summary>
        public override void UpdateDataEntity(DataEntity data)
        {
            base.UpdateDataEntity(data);

            foreach (FactorInfo factor in _factorInfos)
            {
                if (factor.ProtocolID == data.ID && factor.Value != null && factor.DeviceAddr == data.NSenderAddress.Key)
                {
                    factor.Value.HoldingDataEntity = data;
                    if (factor != null && !factor.TextValue.Equals("-"))
                    {
                        factor.OnPropertyChanged();
                    }
                }
            }
        }

        protected void DisplayAnalyze()
        {
            // The image is loaded only if the path is non-empty and the file exists; otherwise
            // DataSource stays null.
            string imgPath = _parser.CurrentNavigator.GetAttribute("ImgPath", "");
            if (imgPath != string.Empty)
            {
                if (File.Exists(imgPath))
                {
                    _image = Image.FromFile(imgPath);
                }
            }

            XPathNodeIterator iter = _parser.Select("./ns:Factor");

            foreach (XPathNavigator navigator in iter)
            {
                // Moves the shared parser cursor to each factor so the relative selects below read
                // its children. After the loop the cursor rests on the last factor, which is why
                // Clone resets it.
                _parser.CurrentNavigator = navigator;
                XPathNodeIterator name = _parser.Select("./ns:Name");
                name.MoveNext();
                string localizedString = DisplayRuleParser.GetLocalizedValueFromNameElement(name.Current, _parser.CurrentMetric);

                FactorInfo factorInfo = new FactorInfo(localizedString);
                if(navigator.GetAttribute("Device","") != string.Empty)
                {
                    // Device is parsed as hexadecimal, so "1A" becomes address 26. Without it, the
                    // gadget's address is used only when non-negative; otherwise the default 0
                    // stays.
                    factorInfo.DeviceAddr = Convert.ToInt32(navigator.GetAttribute("Device", ""), 16);
                }
                else
                {
                    if(DeviceAddress >= 0)
                    {
                        factorInfo.DeviceAddr = DeviceAddress;
                    }
                }
                factorInfo.ProtocolID = navigator.GetAttribute("ProtocolID", "");
                name = _parser.Select("./ns:Value/ns:MultiValue");
                if (name.Count > 0)
                {
                    name.MoveNext();
                    factorInfo.MultiValue = Convert.ToInt16(name.Current.Value);
                }
                name = _parser.Select("./ns:Value/ns:Type");
                if (name.Count > 0)
                {
                    name.MoveNext();
                    factorInfo.Type = name.Current.Value;
                }
                name = _parser.Select("./ns:Value/ns:Unit");
                if (name.Count > 0)
                {
                    name.MoveNext();
                    factorInfo.Unit = name.Current.Value;
                }
                
                factorInfo.LocationX = Convert.ToInt16(navigator.GetAttribute("LocationX", ""));
                factorInfo.LocationY = Convert.ToInt16(navigator.GetAttribute("LocationY", ""));

                _factorInfos.Add(factorInfo);
            }
        }

        /// <summary>
        /// Points the parser back at the stored element so the new gadget re-reads the same XML;
        /// the copy shares the parent frame, but its factors start without entities.
        /// </summary>
        public override GadgetBase Clone()
        {
            _parser.CurrentNavigator = _rootXml;
            ImageGadget gadget = new ImageGadget(this._parser, this._thisMetric);
            gadget.ParentFrame = this.ParentFrame;
            return gadget;
        }
        public override void ResetDataField()
        {
            base.ResetDataField();
            _valueDictionary.Clear();
        }

        /// <summary>
        /// Same entity setup as the DeviceAddress setter, keyed to the found device's address. It
        /// neither clears the dictionary nor changes factor DeviceAddr, and it then raises the
        /// gadget-changed event.
        /// </summary>
        public void ExpandImageGadgetFromFoundDevice(DeviceUnit device)
        {
            foreach (FactorInfo info in _factorInfos)
            {
                DisplayKEY key = new DisplayKEY(device.Address.Key, info.ProtocolID);
                GadgetEntity entity = new GadgetEntity(key, _thisMetric, true);
                info.Value = entity;
                entity.Name = info.Name;
                entity.FlagValueShowMax = info.MultiValue;
                entity.Type = MeasureConverter.ConvertToValueType(info.Type);
                if (!_valueDictionary.ContainsKey(key))
                {
                    this._valueDictionary.Add(key, entity);
                }
            }            
            OnGadgetChangedEvent();            
        }
    }
}
