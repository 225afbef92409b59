/*
 * Returns a fresh NumberFormatInfo for the current thread's culture, built without user overrides,
 * with the group separator forced to a comma and the decimal separator to a point.
 */
using System.Threading;
using System.Globalization;

namespace TalbeNia.Shared
{
    public class GlobalFormat
    {
        public GlobalFormat()
        {
        }

        public static NumberFormatInfo GetDefaultNumFormat()
        {
            NumberFormatInfo numberFormat = new CultureInfo(Thread.CurrentThread.CurrentCulture.LCID, false).NumberFormat;
            numberFormat.NumberGroupSeparator = ",";
            numberFormat.NumberDecimalSeparator = ".";
            return numberFormat;
        }
    }
}
