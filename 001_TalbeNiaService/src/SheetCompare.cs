/*
 * Orders sheet names of the form type, space, address: Outdoor sheets come first, then Indoor,
 * then other types alphabetically, with MCU last; names of the same type are ordered by their
 * address text.
 */
using System;
using System.Collections.Generic;

namespace TalbeNia.Service
{
    class SheetCompare : IComparer<string>
    {
        public int Compare(string x, string y)
        {
            // Both names must contain a space; without one, IndexOf returns -1 and Substring
            // throws ArgumentOutOfRangeException.
            string leftType = GetType(x);
            string rightType = GetType(y);
            if (string.Compare(leftType, rightType) == 0)
            {
                // order by address
                string leftAddress = GetAddress(x);
                string rightAddress = GetAddress(y);
                
                // Addresses compare as text, not numbers: Indoor 10 sorts before Indoor 9 because
                // 1 precedes 9.
                return string.Compare(leftAddress, rightAddress);
            }
            else
            {
                // A left Indoor facing anything but Outdoor breaks out and the next line returns
                // -1; any other left type falls through, landing before MCU and after Outdoor and
                // Indoor.
                switch (leftType)
                {
                    case "Outdoor": return -1;
                    case "Indoor": { if (rightType == "Outdoor") return 1; } break;
                    case "MCU": return 1;
                }
                if (leftType == "Indoor" || rightType == "MCU") return -1;
                if (rightType == "Outdoor" || rightType == "Indoor") return 1;
                return string.Compare(leftType, rightType);
            }
        }

        private string GetType(string name)
        {
            int index = name.IndexOf(" ");
            return name.Substring(0, index);
        }

        private string GetAddress(string name)
        {
            int index = name.IndexOf(" ");
            string value = name.Substring(index + 1, name.Length-index-1);
            return value;
        }
    }
}
