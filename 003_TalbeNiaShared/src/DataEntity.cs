/*
 * Holds one measured point: an ID, timestamp, unit, security class, out-of-range flag and either a
 * number or text, plus sender and destination addresses and the command header that travels with
 * it. Text is derived lazily from the number when none was set, so NaN reads as "N/A". Clone
 * copies every field into a new instance, cloning both addresses through NAddress.Clone but
 * sharing one NCommand object with the original.
 */
using System;
using System.Text;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public class DataEntity
    {

        #region 데이터 엔티티

        #region private variable
        
        private int _securityClass = 0;
        private string _id;
        private DateTime _timeStamp;
        private bool _outOfRange = false;
        private MeasureType _unit = MeasureType.None;
        private string _textValue = String.Empty;
        /// <summary>
        /// NaN marks "no numeric reading"; ConvertToString turns it into "N/A".
        /// </summary>
        private double _numericValue = double.NaN;
        #endregion

        #region Public variable

        public NAddress NSenderAddress;
        public NAddress NDestAddress;
        public NCommand NCommandPacket;

        #endregion

        public double NumericValue
        {
            get { return _numericValue; }
            set { _numericValue = value; }
        }

        public string TextValue
        {
            get
            {
                // An empty string means "not set", so the first read fills the text from the
                // number (23.46 becomes "23.5") and keeps it; a later NumericValue change leaves
                // the kept text alone until TextValue is set again, and setting "" makes the next
                // read recompute it.
                if (_textValue == String.Empty)
                {
                    _textValue = ConvertToString(_numericValue);
                }
                return this._textValue;
            }
            set { _textValue = value; }
        }

        public string ID
        {
            get { return _id; }
            set { _id = value; }
        }
        public DateTime TimeStamp
        {
            get { return _timeStamp; }
            set { _timeStamp = value; }
        }

        public MeasureType Unit
        {
            get { return _unit; }
            set { _unit = value; }
        }

        public int SecurityClass
        {
            get { return this._securityClass; }
            set { _securityClass = value; }
        }
        public DataEntity()
        {
            _id = "";
            _unit = MeasureType.None;
            _timeStamp = DateTime.MinValue;
            // Each new entity gets its own header, whose constructor draws a packet number.
            NCommandPacket = new NCommand();
        }

        public override string ToString()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            sb.Append("ID : " + _id);

            sb.Append("   Sender : " + NSenderAddress.ToString());
            sb.Append("   Destination : " + NDestAddress.ToString());

            return sb.ToString();
        }

        public DataEntity Clone()
        {
            DataEntity clone = new DataEntity();
            clone._securityClass = _securityClass;
            clone._id = _id;
            clone._timeStamp = _timeStamp;
            clone._unit = _unit;
            clone._outOfRange = _outOfRange;
            clone._numericValue = _numericValue;
            clone._textValue = _textValue;
            clone.NSenderAddress = NSenderAddress.Clone();
            clone.NDestAddress = NDestAddress.Clone();
            // This replaces the header made by the constructor with the same NCommand instance, so
            // header changes through the clone also show in the original.
            clone.NCommandPacket = NCommandPacket;
            return clone;
        }

        /// <summary>
        /// Double 값이 Nan일 경우 N/A 반환. 나머지는 double 그대로 반환
        /// Convert numeric value to string, format is 0.#
        /// </summary>
        /// <param name="_numericValue"></param>
        /// <returns></returns>
        private string ConvertToString(double _numericValue)
        {
            // "0.#" keeps at most one decimal digit and drops a trailing zero, so 5.0 gives "5";
            // the decimal separator follows the current culture.
            if (double.IsNaN(_numericValue))
            {
                return "N/A";
            }
            else
                return _numericValue.ToString("0.#");
        }

        public bool outOFRange
        {
            get { return _outOfRange; }
            set { _outOfRange = value; }
        }
        #endregion
    }
}
