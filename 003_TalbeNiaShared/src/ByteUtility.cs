/*
 * Converts between byte arrays and hex text, and copies or compares byte ranges. ToString writes
 * each byte as two uppercase hex digits, with a delimiter between bytes. ConvertToByte reads such
 * text back, keeping only the two-character tokens. SubBytes and Extract copy a prefix or a slice
 * into a new array, and BytesCompare tests element-wise equality. All methods are static and share
 * no state.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace TalbeNia.Shared
{
    public class ByteUtility
    {
        public static string ToString(byte[] data, int length)
        {
            return ToString(data, length, " ");
        }
        public static string ToString(byte[] data, int length, string delimiter)
        {
            StringBuilder strBuilder = new StringBuilder(length);

            // Example: {0x0A, 0xFF} with length 2 and " " gives "0A FF". The delimiter goes only
            // between bytes, never after the last one. A length of 0 gives "", and a length beyond
            // data.Length throws on indexing.
            for (int i = 0; i <= length - 1; i++)
            {
                strBuilder.Append(data[i].ToString("X2"));
                if (i <= length - 2)
                {
                    strBuilder.Append(delimiter);
                }
            }
            return strBuilder.ToString();
        }

        public static string ToString(byte data)
        {
            return data.ToString("X2");
        }

        public static byte[] SubBytes(byte[] data, int length)
        {
            byte[] subBytes = new byte[length];
            // Copies the first length bytes. Buffer.BlockCopy throws ArgumentException if length
            // exceeds data.Length.
            Buffer.BlockCopy(data, 0, subBytes, 0, length);
            return subBytes;
        }

        public static byte[] ConvertToByte(string dataContent)
        {
            //데이터 시작과 마지막의 공백을 지운다.
            dataContent = dataContent.Trim();
            string[] splitData = dataContent.Split(new char[] { ' ', '\t' });

            List<byte> convertedData = new List<byte>();

            //Tab이나 공백으로 잘려진 문자열을 byte로 변환하여 리턴한다.
            foreach (string addElement in splitData)
            {
                // Tokens of any other length are skipped silently, including the empty strings
                // left by consecutive separators. Example: "0a  1 FF" gives {0x0A, 0xFF}. A
                // two-character token that is not hex makes byte.Parse throw FormatException.
                if (addElement.Length == 2)
                {
                    byte tmp = byte.Parse(addElement, System.Globalization.NumberStyles.HexNumber);
                    convertedData.Add(tmp);
                }
            }
            return convertedData.ToArray();
        }

        public static bool BytesCompare(byte[] target, byte[] compare)
        {
            // Arrays of different lengths are unequal without a scan. Two empty arrays compare
            // equal.
            if (target.Length != compare.Length)
            {
                return false;
            }
            else
            {
                for (int i = 0; i < target.Length; i++)
                {
                    if (target[i] != compare[i])
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        public static byte[] Extract(byte[] source, int index, int count)
        {
            byte[] result = new byte[count];
            // index + count must lie within source, or BlockCopy throws ArgumentException.
            Buffer.BlockCopy(source, index, result, 0, count);
            return result;
        }
    }
}
