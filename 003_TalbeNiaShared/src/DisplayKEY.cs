/*
 * Builds the text key that identifies one displayed value by device address and protocol ID, and
 * makes that text the object's whole identity. ToString, GetHashCode and Equals all use only that
 * text, so two instances built from the same inputs match as dictionary keys.
 */
using System;
using System.Linq;

namespace TalbeNia.Shared
{
    public class DisplayKEY
    {
        private string _key;
        private string _protocolID;
        private Int32 _deviceAddr;

        /// <summary>
        /// Key forms, traced: (5, "TEMP") gives "5_TEMP" and (-1, "TEMP") gives "TEMP". A
        /// protocolID containing '#' overrides both forms and is used as is, with any "ADDR"
        /// replaced by the decimal address, so (5, "A#ADDR") gives "A#5".
        /// </summary>
        public DisplayKEY(Int32 deviceAddr, string protocolID)
        {
            if (deviceAddr == -1)
            {
                _key = protocolID;
            }
            else
            {
                _key = Convert.ToString(deviceAddr, 10) + "_" + protocolID;
            }

            _protocolID = protocolID;
            _deviceAddr = deviceAddr;
            if (protocolID.Contains("#"))
            {
                _key = protocolID;
                if (_key.Contains("ADDR"))
                {
                    _key = _key.Replace("ADDR", Convert.ToString(deviceAddr, 10));
                }
            }
        }
        /// <summary>
        /// Keys on the protocolID text alone. Neither field is set, so ProtocolID stays null and
        /// DeviceAddr stays 0.
        /// </summary>
        public DisplayKEY(Int32 deviceAddr, string protocolID,Boolean val)
        {
            _key = protocolID;
        }
        public string ProtocolID
        {
            get
            {
                return _protocolID;
            }
        }
        public Int32 DeviceAddr
        {
            get
            {
                return _deviceAddr;
            }
        }
        public override string ToString()
        {
            return _key;
        }
        public override int GetHashCode()
        {
            return _key.GetHashCode();
        }
        /// <summary>
        /// Equality is by the key string alone.
        /// </summary>
        public override bool Equals(object obj)
        {
            DisplayKEY other = obj as DisplayKEY;
            return (other != null && _key == other._key) ;
        }
    }
}
