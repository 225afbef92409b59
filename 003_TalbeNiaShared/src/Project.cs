/*
 * Reads a project description XML file into a Project instance through XPath. It fills the region
 * list, the model key, the OEM text, the localized model and category names, the baud rate, the
 * display rule path and five support flags. A file whose Project element has test="true" produces
 * null instead of an instance. Localized names come from
 * MarketDivisionPref.GetLocalizedValueFromNameElement, applied to the Name element under Model and
 * under Category.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Serialization;
using System.IO;

namespace TalbeNia.Shared
{
    [XmlRoot]
    public class Project
    {
        [XmlIgnore]
        private static XmlSerializer _serializer = new XmlSerializer(typeof(Project), new XmlRootAttribute("Project"));
        
        public string FilePath = string.Empty;
        public string Key;
        public string RegionalName = string.Empty;
        public string Category = string.Empty;
        /// <summary>
        /// Parse keeps these defaults unless the element text is the opposite word. Test runs start
        /// off and are enabled only by TRUE; the other four flags start on and are disabled only by
        /// FALSE.
        /// </summary>
        public bool IsTestRunSupport = false;
        public bool IsRefrigerantCheckSupport = true;
        public bool IsTestRunHistorySuppport = true;
        public bool IsEepromWriteSupport = true;
		public bool IsAbnormalDataBackupSupport = true;
        public int Baud = 9600;
        public string DisplayRulePath = string.Empty;
        public string ProtocolRulePath = string.Empty;
        public string MasterLayOutPath = string.Empty;
        public string OEMinfo = string.Empty;
        public List<string> RegionKeys = new List<string>();

        /// <summary>
        /// Expects the Project, Project/Model, Project/Baud and Project/DisplayRulePath elements to
        /// exist. If one is missing, SelectSingleNode returns null and the next member access
        /// throws.
        /// </summary>
        public static Project Parse(string curentDirectory, string filePath)
        {
            XmlReader reader = XmlReader.Create(filePath);
            XPathDocument xPathDocument = new XPathDocument(reader);
            XPathNavigator nav = xPathDocument.CreateNavigator();

			string testValue = nav.SelectSingleNode("Project").GetAttribute("test", "");
			// GetAttribute returns an empty string for a missing attribute, so only the exact
			// lowercase text true marks a test file.
			if ( testValue != string.Empty && testValue == "true" )
			{
				return null;
			}

            Project instance = new Project();
            // Adds one key per Region element, in document order, keeping duplicates.
            XPathNodeIterator nodeSet = nav.Select("Project/MarketInfo/Region");
            foreach (XPathNavigator navigator in nodeSet)
            {
                instance.RegionKeys.Add(navigator.Value);
            }

            XPathNavigator modelElement = nav.SelectSingleNode("Project/Model");
            instance.Key = modelElement.GetAttribute("key", "");
            instance.OEMinfo = modelElement.GetAttribute("oem", "");
            XPathNavigator nameElement = modelElement.SelectSingleNode("./Name");
            instance.RegionalName = MarketDivisionPref.GetLocalizedValueFromNameElement(nameElement);

            XPathNavigator category = nav.SelectSingleNode("Project/Category/Name");
            instance.Category = MarketDivisionPref.GetLocalizedValueFromNameElement(category);

            // ValueAsInt throws unless the element text is an integer.
            instance.Baud = nav.SelectSingleNode("Project/Baud").ValueAsInt;

            instance.FilePath = filePath;
            // The path is joined by plain concatenation, so curentDirectory must already end with
            // a path separator for the result to point inside it.
            instance.DisplayRulePath = curentDirectory + nav.SelectSingleNode("Project/DisplayRulePath").Value;

            nodeSet = nav.Select("Project/TestRunSupport");
            // Uses the first matching element. Its text is upper-cased, so true, True and TRUE all
            // count.
            nodeSet.MoveNext();
            string support = nodeSet.Current.Value;
            if (support.ToUpper() == "TRUE")
            {
                instance.IsTestRunSupport = true;
            }

            nodeSet = nav.Select("Project/IsRefrigerantCheckSupport");
            nodeSet.MoveNext();
            support = nodeSet.Current.Value;
            if (support.ToUpper() == "FALSE")
            {
                instance.IsRefrigerantCheckSupport = false;
            }

            nodeSet = nav.Select("Project/IsTestRunHistorySupport");
            nodeSet.MoveNext();
            support = nodeSet.Current.Value;
            if (support.ToUpper() == "FALSE")
            {
                instance.IsTestRunHistorySuppport = false;
            }

            nodeSet = nav.Select("Project/IsEepromWriteSupport");
            nodeSet.MoveNext();
            support = nodeSet.Current.Value;
            if (support.ToUpper() == "FALSE")
            {
                instance.IsEepromWriteSupport = false;
            }

			nodeSet = nav.Select("Project/IsAbnormalDataBackupSupport");
			nodeSet.MoveNext();
			support = nodeSet.Current.Value;
			if ( support.ToUpper() == "FALSE" )
			{
				instance.IsAbnormalDataBackupSupport = false;
			}

            return instance;
        }
    }
}
