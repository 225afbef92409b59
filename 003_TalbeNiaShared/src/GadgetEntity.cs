using System;
using System.Data;
using System.Drawing;

namespace TalbeNia.Shared
{
    public class GadgetEntity
    {
        private DisplayKEY _protocolID;

        private Object _value;
        private DataEntity _dataEntity;


        private int _address;
        private Metric _thisMetric;

        private bool _selected;

        public TalbeNia.Shared.Gadget.UserCommandInfo UserCommandInfo;

        public bool canBeaddToGraph
        {
            get { return canbeaddedToGraph; }
            set { canbeaddedToGraph = value; }
        }

        private int _flagValueShowMax;

        private string _valueForToString;
        private string _name;
        private bool _isMetricShowed = true;

        private DataRow _referenceRow;

        private int _referenceColumnIndex;

        private GagetEntityStyle _style = GagetEntityStyle.Text;

        private bool canbeaddedToGraph = true;

        public GadgetEntity(DisplayKEY protocolID, Metric thisMetric, bool isMetricShowed)
        {
            _isMetricShowed = isMetricShowed;
            _thisMetric = thisMetric;
            _protocolID = protocolID;

            _value = null;
            _valueForToString = "";
            _name = "";
            _flagValueShowMax = 0;
            _style = GagetEntityStyle.Text;
        }

        /// <summary>
        /// Gets or sets the Data_Row of the DataTable which holds this entity.
        /// </summary>
        public DataRow ReferenceRow
        {
            set
            {
                _referenceRow = value;
            }
            get
            {
                return _referenceRow;
            }
        }

        /// <summary>
        /// Gets or Set the DataEntity which holds this entity.
        /// Value bound to this entity will be updated when the holding DataEntity is updated.
        /// </summary>
        public DataEntity HoldingDataEntity
        {
            // Setting this re-formats the value immediately using the current Type, so Type must
            // be set before binding.
            set
            {
                _dataEntity = value;
                Update(_dataEntity);
            }
            get
            {
                return _dataEntity;
            }
        }

        /// <summary>
        /// Gets or sets the Address of this entity
        /// </summary>
        public int Address
        {
            get { return _address; }
            set { _address = value; }
        }

        /// <summary>
        /// Gets the security class of the DataEntity which holds this entity, or 0 if there is none.
        /// </summary>
        public int SecurityClass
        {
            get { 
                // Returns 0 when no data entity has been bound yet.
                if (_dataEntity == null) return 0;
                else return _dataEntity.SecurityClass;
            }
        }

        /// <summary>
        /// COLUMN index in the DataRow to which this entity belongs.
        /// 
        /// </summary>
        public int ReferenceColumnIndex
        {
            get { return _referenceColumnIndex; }
            set { _referenceColumnIndex = value; }
        }

        /// <summary>
        /// Gets the timestamp when the holding DataEntity is last updated.
        /// </summary>
        public DateTime UpdateTimeStamp
        {
            get {
                if (_dataEntity != null)
                {
                    return _dataEntity.TimeStamp;
                }
                else
                {
                    // Returns DateTime.MinValue until a data entity is bound.
                    return DateTime.MinValue;
                }
            }

        }

        /// <summary>
        /// Gets or sets the boolean value to indicate whether this entity is in Selected state.
        /// When it is set, SelectChanged event is raised to notify to the holding DataRow.
        /// </summary>
        public bool Selected
        {
            set
            {
                // The event is raised even when the value does not change.
                _selected = value;

                if (SelectChanged != null)
                {
                    SelectChanged(this, new GagetEntityEventArgs(this));
                }
            }
            get
            {
                return _selected;
            }
        }


        /// <summary>
        /// Gets the display key which identifies this entity.
        /// </summary>
        public DisplayKEY ProtocolID
        {
            get
            {
                return _protocolID;
            }
        }

        public int FlagValueShowMax
        {
            get
            {
                return _flagValueShowMax;
            }
            set
            {
                _flagValueShowMax = value;
            }
        }

        /// <summary>
        /// Gets or sets the display style of the DataEntity.
        /// 
        /// </summary>
        public GagetEntityStyle Type
        {
            set
            {
                _style = value;
            }
            get
            {
                return _style;
            }
        }

        /// <summary>
        /// Gets properly formatted value to be displayed. When _dataEntity is updated, this value is re-calculated according to the display style
        /// </summary>
        public Object Value
        {
            get
            {
                return _value;
            }
        }

        /// <summary>
        /// Gets or sets the full display name of the entity.
        /// </summary>
        public string Name
        {
            set
            {
                _name = value;
            }
            get
            {
                return _name;
            }
        }

        public string FullName
        {
            get
            {
                // Shows the device address as two hex digits, e.g. 0x1F gives "(1F) name".
                return "(" + string.Format("{0:X2}", _protocolID.DeviceAddr) + ") " + _name;
            }
        }

        #region Events
        public event EventHandler<GagetEntityEventArgs> SelectChanged;
        public event EventHandler<GagetEntityEventArgs> ValueChanged;
        public event EventHandler ColorUIChange;

        #endregion

        /// <summary>
        /// Gets the formatted value to be displayed (text representation).
        /// </summary>
        /// <returns>
        /// a string that represents the formatted value to be displayed (text representation)
        /// </returns>
        public override string ToString()
        {
            // Shows "-" until the first update sets a value.
            if (_value == null)
                return "-";
            else
                return _valueForToString;

        }

        /// <summary>
        /// Interprets the display type and set the _value and _valueForToString using _dataEntity.
        /// </summary>
        /// <param name="_dataEntity">DataEntity which holds this entity.</param>
        private void Update(DataEntity _dataEntity)
        {
            try
            {
                switch (_style)
                {
                    case GagetEntityStyle.OX:
                        // Any non-zero numeric value shows as "O" and zero shows as "X".
                        _value = Convert.ToBoolean(_dataEntity.NumericValue);
                        _valueForToString = Convert.ToBoolean(_dataEntity.NumericValue) ? "O" : "X";
                        break;
                    case GagetEntityStyle.Hex:
                        _value = Convert.ToInt32(_dataEntity.NumericValue);
                        // Formats as at least two hex digits, so 10 shows as "0A" and 300 as
                        // "12C".
                        _valueForToString = Convert.ToInt32(_value).ToString("X2");
                        break;
                    case GagetEntityStyle.Lamp:
                        if (Convert.ToBoolean(_dataEntity.NumericValue))
                            _value = (Bitmap)GadgetImages.ResourceManager.GetObject("ledon");
                        else
                            _value = (Bitmap)GadgetImages.ResourceManager.GetObject("ledoff");

                        (_value as Bitmap).Tag = this;

                        _valueForToString = Convert.ToBoolean(_dataEntity.NumericValue) ? "On" : "Off";                                                
                        break;
                    case GagetEntityStyle.Switch:
                        if (Convert.ToBoolean(_dataEntity.NumericValue))
                            _value = (Bitmap)GadgetImages.ResourceManager.GetObject("switchon");
                        else
                            _value = (Bitmap)GadgetImages.ResourceManager.GetObject("switchoff");
                       
                        (_value as Bitmap).Tag = this;

                        _valueForToString = Convert.ToBoolean(_dataEntity.NumericValue) ? "On" : "Off";
                        break;
                    default:
                        // A non-empty TextValue takes precedence, and the unit is appended
                        // directly with no space. The numeric branch below adds a space.
                        if (_dataEntity.TextValue != string.Empty)//Text type
                        {
                            _value = _dataEntity.TextValue;
                            _valueForToString = _dataEntity.TextValue;
                            if (_isMetricShowed)
                            {
                                if (this._dataEntity.Unit == MeasureType.Celsius || this._dataEntity.Unit == MeasureType.Fahrenheit)
                                {
                                    _valueForToString += Metric.ToString(_thisMetric.Temperature);
                                }
                                else if (this._dataEntity.Unit == MeasureType.kW || this._dataEntity.Unit == MeasureType.Btu)
                                {
                                    _valueForToString += Metric.ToString(_thisMetric.Power);
                                }
                                else if (this._dataEntity.Unit == MeasureType.HP || this._dataEntity.Unit == MeasureType.tons)
                                {
                                    _valueForToString += Metric.ToString(_thisMetric.CoolingCapa);
                                }
                                else if (this._dataEntity.Unit == MeasureType.kgfcm2 || this._dataEntity.Unit == MeasureType.kPa || this._dataEntity.Unit == MeasureType.psi)
                                {
                                    _valueForToString += Metric.ToString(_thisMetric.Pressure);
                                }
                                else if (this._dataEntity.Unit == MeasureType.Enthalpy)
                                {
                                    _valueForToString += Metric.ToString(MeasureType.Enthalpy);
                                }
                                else if (this._dataEntity.Unit == MeasureType.Percent)
                                {
                                    _valueForToString += Metric.ToString(MeasureType.Percent);
                                }
                            }
                        }
                        else//Numeric type
                        {
                            _value = _dataEntity.NumericValue;
                            // Rounds to one decimal, with halves away from zero: 2.25 becomes 2.3,
                            // and -2.25 becomes -2.3. "0.#" then drops a trailing zero, so 3.0
                            // shows as "3".
                            _value = Math.Round((double)_value, 1, MidpointRounding.AwayFromZero);
                            _valueForToString = ((double)_value).ToString("0.#");
                            if (_isMetricShowed)
                            {
                                if (this._dataEntity.Unit == MeasureType.Celsius || this._dataEntity.Unit == MeasureType.Fahrenheit)
                                {
                                    _valueForToString = _valueForToString + " " + Metric.ToString(_thisMetric.Temperature);
                                }
                                else if (this._dataEntity.Unit == MeasureType.kW || this._dataEntity.Unit == MeasureType.Btu)
                                {
                                    _valueForToString = _valueForToString + " " + Metric.ToString(_thisMetric.Power);
                                }
                                else if (this._dataEntity.Unit == MeasureType.kgfcm2)
                                {
                                    _valueForToString = _valueForToString + " " + Metric.ToString(_thisMetric.Pressure);
                                }
                                else if (this._dataEntity.Unit == MeasureType.HP || this._dataEntity.Unit == MeasureType.tons)
                                {
                                    _valueForToString = _valueForToString + " " + Metric.ToString(_thisMetric.CoolingCapa);
                                }
                            }                            
                        }
                        break;
                }
            }
            catch (ApplicationException)
            {
                SystemLogger.WriteLine("DisplayType is not matching with protocol type", false);
            }

            //Update referenceRow
            if (_referenceRow != null)
            {
                // The cell is cleared first, so the new assignment counts as a change even when
                // the same object is stored again.
                _referenceRow[_referenceColumnIndex] = null;
                if (_value is Bitmap)   //Lamp or Switch
                {
                    _referenceRow[_referenceColumnIndex] = _value;
                }
                else   //Numeric, Hex, OX or Text
                {
                    // Text-like styles store the entity itself, and the grid shows it through
                    // ToString.
                    _referenceRow[_referenceColumnIndex] = this;
                    // This dereferences _dataEntity, so it must not be null once a reference row
                    // is set.
                    if (this._dataEntity.outOFRange)
                    {
                        if (ColorUIChange != null)
                            ColorUIChange(this, new EventArgs());
                    }
                }
            }

            //Raise ValueChanged event to notify that the _value has been changed.
            if (ValueChanged != null)
            {
                ValueChanged(this, new GagetEntityEventArgs(this));
            }
        }
    }
}
