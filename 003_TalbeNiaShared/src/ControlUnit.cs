/*
 * Holds one control unit identified by an NAddress, with a settable model name and model key and a
 * dictionary of DeviceUnit objects keyed by int. The address is fixed at construction and is also
 * what ToString returns. The dictionary starts empty and is handed out directly, so callers add
 * and remove devices through it.
 */
using System;
using System.Collections.Generic;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public class ControlUnit
    {
        NAddress _address;
        string _modelName = string.Empty;
        string _modelKey = string.Empty;
        Dictionary<int, DeviceUnit> _deviceUnits;

        public event EventHandler<DeviceAddedEventArgs> DeviceAdded;

        public ControlUnit(NAddress address)
        {
            _address = address;
            _modelName = string.Empty;
            _deviceUnits = new Dictionary<int, DeviceUnit>();
        }

        public string ModelName
        {
            get { return _modelName; }
            set { _modelName = value; }
        }

        public string ModelKey
        {
            get { return _modelKey; }
            set { _modelKey = value; }
        }

        public NAddress Address
        {
            get
            {
                return _address;
            }
        }

        /// <summary>
        /// Returns the live dictionary, not a copy, so changes made through it are seen by every
        /// holder of this ControlUnit.
        /// </summary>
        public Dictionary<int, DeviceUnit> DeviceUnits
        {
            get { return _deviceUnits; }
        }

        public override string ToString()
        {
            return _address.ToString();
        }
    }
}
