using System;

namespace TalbeNia.Shared
{
    /// <summary>
    /// String tests and conversions shared by the port and report code.
    /// </summary>
    public static class StringConvert
    {
        /// <summary>
        /// The number that ends a serial port name: "COM3" gives 3 and "/dev/ttyS9" gives 9. A name
        /// that does not end in a digit gives 0.
        /// </summary>
        public static int ExtractValidPortNum(string portName)
        {
            int start = portName.Length;
            while (start > 0 && Char.IsDigit(portName[start - 1]))
            {
                start--;
            }
            return start == portName.Length ? 0 : Int32.Parse(portName.Substring(start));
        }

        /// <summary>
        /// True when the text is a whole number of decimal digits, so Convert.ToInt32 can read it.
        /// </summary>
        public static bool IsNumber(string text)
        {
            int value;
            return Int32.TryParse(text, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, out value);
        }
    }
}
