/*
 * Holds the layout and protocol description of one factor shown on an image, together with the
 * GadgetEntity that carries its current value. Property setters raise no events. A caller that
 * updates the entity calls OnPropertyChanged, which announces a TextValue change through both
 * PropertyChanged and TextValueChanged so either kind of binding refreshes.
 */
using System;
using System.ComponentModel;

namespace TalbeNia.Shared
{
    public class FactorInfo : INotifyPropertyChanged
    {
        private string _name;
        private string _protocolID;
        private string _type;
        private string _unit;
        /// <summary>
        /// Handed to the value entity as FlagValueShowMax when an ImageGadget builds the entity.
        /// </summary>
        private int _multiValue;
        private int _locationX;
        private int _locationY;
        private int _deviceAddr;
        private GadgetEntity _gadgetValueEntity;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The same change under the name Mono's data binding listens for (it does not follow
        /// PropertyChanged).
        /// </summary>
        public event EventHandler TextValueChanged;

        /// <summary>
        /// Defaults are an empty protocol ID, type "string", zero counts and coordinates, and no
        /// value entity; Unit is left null.
        /// </summary>
        public FactorInfo(string name)
        {
            _name = name;
            _protocolID = "";
            _type = "string";
            _multiValue = 0;
            _locationX = 0;
            _locationY = 0;
            _deviceAddr = 0;
            _gadgetValueEntity = null;
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }
        public string ProtocolID
        {
            get { return _protocolID; }
            set { _protocolID = value; }
        }
        public string Type
        {
            get { return _type; }
            set { _type = value; }
        }
        public int MultiValue
        {
            get { return _multiValue; }
            set { _multiValue = value; }
        }
        public int LocationX
        {
            get { return _locationX; }
            set { _locationX = value; }
        }
        public int LocationY
        {
            get { return _locationY; }
            set { _locationY = value; }
        }
        public int DeviceAddr
        {
            get { return _deviceAddr; }
            set { _deviceAddr = value; }
        }
        public string Unit
        {
            get { return _unit; }
            set { _unit = value; }
        }
        public GadgetEntity Value
        {
            get { return _gadgetValueEntity; }
            set { _gadgetValueEntity = value; }
        }

        /// <summary>
        /// Read-only text of the attached entity through its ToString, or an empty string while no
        /// entity is attached.
        /// </summary>
        public string TextValue
        {
            get
            {
                if (_gadgetValueEntity != null)
                {
                    return _gadgetValueEntity.ToString();
                }
                else
                {
                    return "";
                }
            }
        }
        /// <summary>
        /// Always reports "TextValue" as the changed property, whatever was actually altered, and
        /// raises each event only when it has subscribers.
        /// </summary>
        public void OnPropertyChanged()
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs("TextValue"));
            if (TextValueChanged != null)
                TextValueChanged(this, EventArgs.Empty);
        }
    }
}
