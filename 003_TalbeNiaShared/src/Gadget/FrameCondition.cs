/*
 * Builds a condition from an XML element and tests data entities against it. The constructor reads
 * the ProtocolID attribute and the Operation, Equal, Range and Value child elements into a private
 * range and text value. Evaluate then accepts a DataEntity whose ID matches and whose number falls
 * in the range or equals the optional equal value; one protocol ID is first tried against a text
 * prefix.
 */
using System;
using System.Xml.XPath;
using System.Globalization;

namespace TalbeNia.Shared.Gadget
{
    public class FrameCondition
    {
        private string _protocolID;
        public string ProtocolID
        {
            get
            {
                return _protocolID;
            }
        }
        private FrameOperation _operation = FrameOperation.NoOperation;
        public FrameOperation Operation
        {
            get
            {
                return _operation;
            }
        }
        private Range _range;
        private Value _value;

        /// <summary>
        /// 생성자1
        /// </summary>
        /// <param name="condition"></param>
        public FrameCondition(XPathNavigator condition)
        {
            _protocolID = condition.GetAttribute("ProtocolID", "");

            XPathNodeIterator properties = condition.SelectChildren(XPathNodeType.Element);
            _range = new Range();
            // NaN never compares equal, so without an "equal" attribute the equal test in Evaluate
            // cannot pass.
            _range._equal = double.NaN;
            _value = new Value();

            // Unknown children are ignored and a later Equal or Range overwrites earlier bounds;
            // if neither appears, from and to stay 0, so only a value of 0 matches.
            foreach (XPathNavigator property in properties)
            {
                switch (property.Name)
                {
                    case "Operation":
                        // Only the text "Create" sets an operation; anything else leaves
                        // NoOperation.
                        if (property.Value == "Create")
                        {
                            _operation = FrameOperation.Visible;
                        }
                        break;
                    case "Equal":
                        // Equal is stored as a one-point range with from and to both set to the
                        // value.
                        _range._from = property.ValueAsDouble;
                        _range._to = property.ValueAsDouble;
                        break;
                    case "Range":
                        // Invariant culture makes "1.5" parse the same on every locale; a missing
                        // from or to attribute makes double.Parse throw.
                        _range._from = double.Parse(property.GetAttribute("from", ""), CultureInfo.InvariantCulture);
                        _range._to = double.Parse(property.GetAttribute("to", ""), CultureInfo.InvariantCulture);

                        if (property.GetAttribute("equal", "") != String.Empty)
                            _range._equal = double.Parse(property.GetAttribute("equal", ""), CultureInfo.InvariantCulture);
                        break;
                    case "Value":
                        _value._textValue = property.Value;
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Group m_dataEntity의 DataEntity값이 setCondition에 해당하는지 알려줍니다. true/false
        /// 한 값이 해당하는 Range에 포함되어 있으면 true 반환
        /// </summary>
        /// <param name="data"></param>
        /// <returns></returns>
        internal bool Evaluate(DataEntity data)
        {
            if (_protocolID.Equals("STR_ad_dbcode_micom_main"))
            {
                // For this ID the first 11 characters of the text are compared with the Value
                // element; a mismatch falls through to the numeric test below. Reading TextValue
                // can fill the entity's kept text.
                if (data.TextValue != "N/A" && data.TextValue.Length >= 11 && data.TextValue.Substring(0,11) == _value._textValue)
                    return true;
            }
            if ((_protocolID != data.ID) || (Double.IsNaN(data.NumericValue)))
            {
                return false;
            }

            // Bounds are inclusive: with from 10, to 20 and equal 25, the values 15 and 20 pass,
            // 25 passes through equal, and 21 fails.
            if (((data.NumericValue >= _range._from) && (data.NumericValue <= _range._to)) || (_range._equal == data.NumericValue))
            {
                return true;
            }
            return false;
        }


        private struct Range
        {
            public double _from;
            public double _to;
            public double _equal;
        }

        private struct Value
        {
            public string _textValue;
        }


    }


}
