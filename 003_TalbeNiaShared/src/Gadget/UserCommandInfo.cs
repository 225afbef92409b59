/*
 * Plain holder for a user command's target ID, type, allowed range, default value, step, scale and
 * optional enum items. Min and Max start at the double extremes, so the range is unbounded until
 * set.
 */
using System.Xml.XPath;
using System.Collections.Generic;

namespace TalbeNia.Shared.Gadget
{
    public class UserCommandInfo
    {
        public ushort TargetID = 0;
        public string Type = string.Empty;
        public double Min = double.MinValue;
        public double Max = double.MaxValue;
        public double defaultValue = 0;
        public double Step = 1;
        public double Scale = 1;
        public Dictionary<int,string> EnumItems = null;

        public UserCommandInfo()
        {
        }
    }

}
