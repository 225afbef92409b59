/*
 * Holds one address, name and byte value as a record for EEPROM writing; the class has no
 * behaviour beyond its properties.
 */
namespace TalbeNia.View
{
    public class WriteEEPROMData
    {
        private int _addr;
        private string _name;
        private byte _value;

        public int Addr
        {
            get { return _addr; }
            set { _addr = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public byte Value
        {
            get { return _value; }
            set { _value = value; }
        }

        /// <summary>
        /// The default marks the address as unset with -1, with an empty name and a zero value.
        /// </summary>
        public WriteEEPROMData()
        {
            _addr = -1;
            _name = string.Empty;
            _value = 0;
        }

        public WriteEEPROMData(int addr, string name, byte value)
        {
            _addr = addr;
            _name = name;
            _value = value;
        }
    }
}
