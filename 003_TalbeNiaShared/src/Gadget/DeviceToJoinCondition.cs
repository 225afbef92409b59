/*
 * Decides from an XML description whether a device joins. The constructor reads each child element
 * into either a model-code range or a text code, and Evaluate tests one incoming DataEntity
 * against them. A model-information entity is checked against the ranges and a main micom code
 * entity against the text codes. A match returns the policy's own answer (true for include, false
 * for exclude), and anything else returns the opposite.
 */
using System;
using System.Collections.Generic;
using System.Xml.XPath;

namespace TalbeNia.Shared.Gadget
{
    public class DeviceToJoinCondition
    {
        private enum DeviceJoinPolicy { Include, Exclude };
        /// <summary>
        /// One policy covers the whole object: each child element overwrites it, so the last
        /// element's name decides, and only "IncludeModel" means include.
        /// </summary>
        private DeviceJoinPolicy _policy;

        public int ModelRangeListCount { get { return _modelRangeToEvaluate.Count; } }

        public int ValueListCount { get { return _valueToEvaluate.Count; } }

        private struct Range
        {
            public int From;
            public int To;
            public int Equal;
        }

        private struct Value
        {
            public string TextValue;
        }

        private List<Range> _modelRangeToEvaluate = new List<Range>();

        private List<Value> _valueToEvaluate = new List<Value>();


        public DeviceToJoinCondition(XPathNavigator deviceToJoinElement)
        {
            XPathNodeIterator conditionElements = deviceToJoinElement.SelectChildren(XPathNodeType.Element);

            foreach (XPathNavigator thisNavigator in conditionElements)
            {
                if (thisNavigator.Name == "IncludeModel")
                {
                    _policy = DeviceJoinPolicy.Include;
                }
                else
                {
                    _policy = DeviceJoinPolicy.Exclude;
                }

                // An element with a From attribute becomes a range and its MicomCode attribute is
                // ignored; missing attributes read as empty strings.
                if (!thisNavigator.GetAttribute("From", "").Equals(string.Empty))
                {
                    Range range = new Range();
                    range.From = Convert.ToInt16(thisNavigator.GetAttribute("From", ""));
                    // A missing To reads as an empty string, which Convert.ToInt16 rejects with a
                    // FormatException; values outside the Int16 range overflow.
                    range.To = Convert.ToInt16(thisNavigator.GetAttribute("To", ""));
                    // Without Equal the field is -1, so only the From–To span can match a
                    // non-negative code.
                    range.Equal = thisNavigator.GetAttribute("Equal", "") != string.Empty ? Convert.ToInt16(thisNavigator.GetAttribute("Equal", "")) : -1;
                    _modelRangeToEvaluate.Add(range);
                }
                else if (!thisNavigator.GetAttribute("MicomCode", "").Equals(string.Empty))
                {
                    Value value = new Value();
                    value.TextValue = thisNavigator.GetAttribute("MicomCode", "");
                    _valueToEvaluate.Add(value);
                }               
            }
        }

        /// <summary>
        /// The first matching entry ends the search. An unrecognized ID, or no match, falls through
        /// to the policy default at the end.
        /// </summary>
        internal bool Evaluate(DataEntity data)
        {
            int _modelCode;
            string _microCode;

            if(data.ID == "VAR_in_model_information")
            {
                _modelCode = Convert.ToInt32(data.NumericValue);
                foreach (Range range in _modelRangeToEvaluate)
                {
                    // Bounds are inclusive: with From 10, To 20 and no Equal, codes 10 through 20
                    // match and 21 does not.
                    if ((_modelCode >= range.From && _modelCode <= range.To) || _modelCode == range.Equal)
                    {
                        if (_policy == DeviceJoinPolicy.Include)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }

            if(data.ID == "STR_ad_dbcode_micom_main")
            {
                // "N/A" returns false whatever the policy is, unlike the fall-through default.
                if (data.TextValue == "N/A")
                {
                    return false;
                }

                // Only the first 11 characters are compared; a shorter text is compared
                // whole.
                _microCode = data.TextValue.Length > 11 ? data.TextValue.Substring(0, 11) : data.TextValue;

                foreach (Value value in _valueToEvaluate)
                {
                    if (value.TextValue == _microCode)
                    {
                        if (_policy == DeviceJoinPolicy.Include)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }
            //modelcode, microcode를 가져올 수 없거나, 모델코드와 비교
            if (_policy == DeviceJoinPolicy.Include)
            {
                return false;
            }
            else
            {
                return true;
            }
        }
    }
}
