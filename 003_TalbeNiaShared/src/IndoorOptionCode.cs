/*
 * Holds an indoor option type with a byte array parsed from a hex string, and formats a 10-byte
 * array as four labelled five-digit hex segments. Data stays null until SetSegmentArray is called.
 */
using System;
using System.Text;

namespace TalbeNia.Shared
{
    public class IndoorOptionCode
    {
        IndoorOptionType _type;
        byte[] _data;

        public byte[] Data
        {
            get { return _data; }
        }

        public IndoorOptionType OptionType
        {
            get { return _type; }
            set { _type = value; }
        }

        public IndoorOptionCode(IndoorOptionType type)
        {
            _type = type;
        }

        public void SetSegmentArray(string hex)
        {
            _data = StringToByteArray(hex);
        }

        /// <summary>
        /// Splits the 20 hex digits into four groups of five, so bytes 2 and 7 each straddle two
        /// groups. Example: bytes 01 23 45 67 89 AB CD EF 01 23 give
        /// [0]01234-[1]56789-[2]ABCDE-[3]F0123.
        /// </summary>
        public static string ToString(byte[] data)
        {
            StringBuilder sb = new StringBuilder();

            if (data == null || data.Length != 10)
            {
                throw new ApplicationException("Invalid Option Code Data");
            }
            sb.Append("[0]");
            sb.Append(data[0].ToString("X2"));
            sb.Append(data[1].ToString("X2"));
            sb.Append((data[2] >> 4).ToString("X"));

            sb.Append("-[1]");
            sb.Append((data[2] & 0x0F).ToString("X"));
            sb.Append(data[3].ToString("X2"));
            sb.Append(data[4].ToString("X2"));

            sb.Append("-[2]");
            sb.Append(data[5].ToString("X2"));
            sb.Append(data[6].ToString("X2"));
            sb.Append((data[7] >> 4).ToString("X"));

            sb.Append("-[3]");
            sb.Append((data[7] & 0x0F).ToString("X"));
            sb.Append(data[8].ToString("X2"));
            sb.Append(data[9].ToString("X2"));

            return sb.ToString();
        }

        /// <summary>
        /// Reads two characters per byte, so "0A1B" gives 0x0A, 0x1B. A string of odd length fails
        /// on the last Substring, and non-hex characters make Convert.ToByte throw.
        /// </summary>
        private static byte[] StringToByteArray(string hex)
        {
            int NumberChars = hex.Length;
            byte[] bytes = new byte[NumberChars / 2];
            for (int i = 0; i < NumberChars; i += 2)
            {
                bytes[i / 2] = Convert.ToByte(hex.Substring(i, 2), 16);
            }
            return bytes;
        }
    }
}
