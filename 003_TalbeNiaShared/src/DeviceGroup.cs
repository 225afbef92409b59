/*
 * Groups device units under one type name. The name is set once by the constructor and is
 * read-only afterwards. The list starts empty, and callers change it in place through DeviceRange.
 * TotalNum is a separate settable count that nothing here keeps in step with the list's length.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace TalbeNia.Shared
{
    public class DeviceGroup
    {
        public DeviceGroup(string typeName)
        {
            _typeName = typeName;
            _deviceRange = new List<DeviceUnit>();
            _totalNum = 0;
        }

        public string TypeName
        {
            get
            {
                return _typeName;
            }
        }

        public int TotalNum
        {
            get
            {
                return _totalNum;
            }
            set
            {
                _totalNum = value;
            }
        }
        
        public List<DeviceUnit> DeviceRange
        {
            get
            {
                return _deviceRange;
            }
        }

        private string _typeName;
        private List<DeviceUnit> _deviceRange;
        private int _totalNum;
    }
}
