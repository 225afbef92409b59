using System.Collections.Generic;
using System.Xml.XPath;

namespace TalbeNia.Communicator.NASA
{
    /// <summary>
    /// The rule file's lookup tables: each &lt;MappingTable Name="..."&gt; holds
    /// &lt;Item Key="..." Value="..."/&gt; children.
    /// </summary>
    public class MappingTable
    {
        private Dictionary<string, Dictionary<string, string>> _tables = new Dictionary<string, Dictionary<string, string>>();

        public MappingTable(XPathNodeIterator tables)
        {
            foreach (XPathNavigator table in tables)
            {
                Dictionary<string, string> items = new Dictionary<string, string>();
                foreach (XPathNavigator item in table.SelectChildren(XPathNodeType.Element))
                {
                    items[item.GetAttribute("Key", "")] = item.GetAttribute("Value", "");
                }
                _tables[table.GetAttribute("Name", "")] = items;
            }
        }

        /// <summary>
        /// Null when the table or the key is missing.
        /// </summary>
        public string GetValue(string table, string key)
        {
            Dictionary<string, string> items;
            string value;
            return _tables.TryGetValue(table, out items) && items.TryGetValue(key, out value) ? value : null;
        }
    }
}
