/*
 * Decides when to create a gadget from incoming data. The constructor turns each condition string
 * into a list of allowed numbers keyed by ID and marks every ID unmet. Each Evaluate call marks
 * its ID met once the data's numeric value is in that list. When every ID has been met, Evaluate
 * clones the template gadget, binds the copy to the data's sender address and exposes it through
 * Gadget. Met flags are never reset, so after that point each further matching value produces a
 * fresh clone that replaces the previous one.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace TalbeNia.Shared.Gadget
{
    public class CreationCondition
    {
        /// <summary>
        /// Null until the first Evaluate call that returns true; each later successful call
        /// replaces it.
        /// </summary>
        public GadgetBase Gadget
        {
            get
            {
                return _gadget;
            }
        }

        /// <summary>
        /// Type of validData = [ ID , ValidRange ]
        /// </summary>
        List<int> _deviceAddressRange;
        /// <summary>
        /// Temporarily saving element of ValidRange.
        /// </summary>
        List<double> _matchValueRange;
        /// <summary>
        /// Condition elements of ValidRange saving.
        /// </summary>
        Dictionary<string, List<double>> _createCondition;
        /// <summary>
        /// checking ValidData.
        /// </summary>
        Dictionary<string, bool> _createResult;

        GadgetBase _templateGadget = null;
        GadgetBase _gadget = null;


        /// <summary> Constructor. </summary>
        public CreationCondition(GadgetBase gadget, Dictionary<string, string> createCondition)
        {
            // GetRange over the full count yields a separate list, so later additions to the
            // gadget's own list are not seen here.
            _deviceAddressRange = gadget.ValidDeviceAddressRange.GetRange(0, gadget.ValidDeviceAddressRange.Count);
            _matchValueRange = new List<double>();
            _createCondition = new Dictionary<string, List<double>>();
            _createResult = new Dictionary<string, bool>();

            foreach (KeyValuePair<string, string> items in createCondition)
            {
                // Condition strings are parsed here, so a malformed one throws from the
                // constructor rather than from Evaluate.
                _createCondition.Add(items.Key, GetMatchValueRange(items.Value));
                _createResult.Add(items.Key, false);
            }

            _templateGadget = gadget;
        }

        /// <summary>
        /// Expands a comma-separated list of integers and inclusive "x~y" spans into single values,
        /// e.g. "1~3,7" gives 1, 2, 3, 7. A span whose start exceeds its end adds nothing.
        /// </summary>
        private List<double> GetMatchValueRange(string range)
        {
            // array conversion, create list. tokenize.
            List<double> _valueRange = new List<double>();
            range.Trim();
            string[] words = range.Split(',');
            //split till ","

            foreach (string word in words)
            {
                // convert list if "x~y" format
                if (word.Contains("~"))
                {
                    string[] number = word.Split('~');
                    int MinBound = System.Convert.ToInt32(number[0]);
                    int MaxBound = System.Convert.ToInt32(number[1]);

                    for (int i = MinBound; i <= MaxBound; i++)
                    {
                        _valueRange.Add(i);
                    }
                }
                // convert int of others
                else
                {
                    _valueRange.Add(System.Convert.ToInt32(word));
                }
            }

            return _valueRange;
        }

        /// <summary>
        /// Create Gadget when condition becomes true. 
        /// </summary>
        public bool Evaluate(DataEntity thisData)
        {
            if (_createCondition.ContainsKey(thisData.ID))
            {
                if (ValidRange(thisData.ID, thisData))
                {
                    bool CreateGadgetCondition = true;
                    // Every flag must be true, including the one just set by ValidRange; with a
                    // single condition the first matching value is enough.
                    foreach (KeyValuePair<string, bool> items in _createResult)
                    {
                        //if false
                        if (!items.Value)
                        {
                            CreateGadgetCondition = false;
                        }
                    }

                    if(CreateGadgetCondition)
                    {
                        // The template stays untouched, and each creation works on its own clone.
                        _gadget = _templateGadget.Clone();
                        _gadget.DeviceAddress = thisData.NSenderAddress.Key;
                        _gadget.ValidDeviceAddressRange.Add(thisData.NSenderAddress.Key);
                        _gadget.Name = thisData.NSenderAddress.ToString();

                        return CreateGadgetCondition;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// check differents of property and match value.
        /// </summary>
        bool ValidRange(string protocolID, DataEntity dataEntity)
        {
            //check match value.
            if (_createCondition[protocolID].Contains(dataEntity.NumericValue))
            {
                // The check is exact double equality against whole numbers, so a fractional value
                // never satisfies a condition. Once set, a flag stays true.
                _createResult[protocolID] = true;
                return true;
            }
            return false;
        }
    }
}
