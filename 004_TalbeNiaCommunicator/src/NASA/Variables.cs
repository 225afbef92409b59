using System.Collections.Generic;
using System.Globalization;
using System.Xml;
using System.Xml.XPath;
using TalbeNia.Shared;

namespace TalbeNia.Communicator.NASA
{
    /// <summary>
    /// One variable value; Data holds a number in invariant form or a text.
    /// </summary>
    public class VariableContent
    {
        public string Data;
        public bool IsGlobal;
    }

    /// <summary>
    /// The rule file's variables. &lt;VariableList&gt; declares each as
    /// &lt;VariableItem Name="..." IsGlobal="true|false"&gt;initial data&lt;/VariableItem&gt;; a message
    /// rule's &lt;VariableAssign&gt;name&lt;/VariableAssign&gt; stores the message's reading in it, once
    /// for all units when global, else per sender address.
    /// </summary>
    public static class Variables
    {
        private static Dictionary<string, VariableContent> _declared = new Dictionary<string, VariableContent>();
        private static Dictionary<string, VariableContent> _byAddress = new Dictionary<string, VariableContent>();

        public static void ParseRule(XPathNodeIterator variableLists)
        {
            _declared.Clear();
            _byAddress.Clear();
            foreach (XPathNavigator list in variableLists)
            {
                foreach (XPathNavigator item in list.SelectChildren(XPathNodeType.Element))
                {
                    VariableContent content = new VariableContent();
                    content.IsGlobal = item.GetAttribute("IsGlobal", "") != string.Empty && XmlConvert.ToBoolean(item.GetAttribute("IsGlobal", ""));
                    content.Data = item.Value;
                    _declared[item.GetAttribute("Name", "")] = content;
                }
            }
        }

        /// <summary>
        /// The declared variable, null when none has this name.
        /// </summary>
        public static VariableContent GetContent(string name)
        {
            VariableContent content;
            return _declared.TryGetValue(name, out content) ? content : null;
        }

        /// <summary>
        /// A global variable's content, or the address's own, null until the address has one.
        /// </summary>
        public static VariableContent GetContent(string name, string address)
        {
            VariableContent content = GetContent(name);
            if (content != null && content.IsGlobal)
            {
                return content;
            }
            return _byAddress.TryGetValue(name + "@" + address, out content) ? content : null;
        }

        public static void UpdateValue(DataEntity entity, XPathNodeIterator varAssign)
        {
            string data = double.IsNaN(entity.NumericValue) ? entity.TextValue : entity.NumericValue.ToString(CultureInfo.InvariantCulture);
            foreach (XPathNavigator assign in varAssign)
            {
                VariableContent content = GetContent(assign.Value, entity.NSenderAddress.ToString());
                if (content == null)
                {
                    content = new VariableContent();
                    _byAddress[assign.Value + "@" + entity.NSenderAddress.ToString()] = content;
                }
                content.Data = data;
            }
        }
    }
}
