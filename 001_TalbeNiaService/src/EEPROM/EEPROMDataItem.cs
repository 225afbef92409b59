/*
 * Holds one EEPROM data-file row (an integer index, a name and a byte value) parsed from the first
 * three of the given text fields.
 */
using System;
namespace TalbeNia.Service.EEPROM
{
    public struct EEPROMDataItem
    {
        public int Index;
        public string Name;
        public byte Data;

        public static EEPROMDataItem Parse(string[] words)
        {
            return new EEPROMDataItem
                {
                    Index = Convert.ToInt32(words[0]),
                    Name = words[1],
                    Data = Convert.ToByte(words[2])
                };
        }
    }
}
