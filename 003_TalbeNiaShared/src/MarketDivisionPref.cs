/*
 * Loads market regions from an XML file into a dictionary keyed by each Market element's region
 * attribute, then adds a fixed "All Region" entry with a localized name. GetCurrentRegion prefers
 * the key stored through ConfigurationRegistry, which ChangeRegion writes. Failing that, it
 * matches the machine's country code against each region's ISO list and finally falls back to "All
 * Region", which exists only in instances built by Read.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.XPath;
using System.Globalization;
using System.Threading;
using Microsoft.Win32;
using System.IO;

namespace TalbeNia.Shared
{
    public class MarketDivisionPref
    {
        private Dictionary<string, Region> _regions = new Dictionary<string, Region>();
        public Dictionary<string, Region> Regions
        {
            get { return _regions; }
        }

        public static MarketDivisionPref Read(string filePath)
        {
            MarketDivisionPref result = new MarketDivisionPref();

            using (XmlReader xmlReader = XmlReader.Create(filePath))
            {
                XPathDocument document = new XPathDocument(xmlReader);
                XPathNavigator doc = document.CreateNavigator();
                // Each Market under the MarketDivision root becomes one Region; Name holds
                // culture-specific String children, and each TargetRegions element adds one code
                // from its isoName attribute.
                XPathNodeIterator marketIterator = doc.Select("MarketDivision/Market");
                foreach (XPathNavigator market in marketIterator)
                {
                    string key = market.GetAttribute("region", "");
                    Region region = new Region(key);
                    XPathNavigator nameValue = market.SelectSingleNode("./Name");
                    string name = GetLocalizedValueFromNameElement(nameValue);
                    region.Name = name;
                    foreach (XPathNavigator regionIsoName in market.Select("./TargetRegions"))
                    {
                        region.RegionIsoNames.Add(regionIsoName.GetAttribute("isoName", ""));
                    }
                    // Dictionary.Add throws ArgumentException on a repeated region attribute, and
                    // also when the file itself uses the key "All Region", because that entry is
                    // added afterwards.
                    result._regions.Add(region.Key, region);
                }
            }
            Region all = new Region("All Region");
            all.Name = LocalText.GetInstance().GetAppText("DlgOption_MarketRegion_AllRegion");
            result._regions.Add(all.Key, all);
            
            return result;
        }

        public Region GetCurrentRegion()
        {
            string key = ConfigurationRegistry.GetRegionValue();
            // A missing, empty or unknown stored key falls back to RegionInfo.CurrentRegion; for a
            // code such as "DE", the first region met in enumeration whose list holds "DE" is
            // returned.
            if (string.IsNullOrEmpty(key) || !_regions.ContainsKey(key))
            {
                string countryIso = RegionInfo.CurrentRegion.TwoLetterISORegionName;
                foreach(Region region in _regions.Values)
                {
                    if(region.RegionIsoNames.Contains(countryIso))
                    {
                        return region;
                    }
                }
                return _regions["All Region"];
            }
            else
            {
                return _regions[key];
            }
        }

        /// <summary>
        /// Only persists the key; the next GetCurrentRegion call uses it if the dictionary contains
        /// it.
        /// </summary>
        public void ChangeRegion(string regionKey)
        {
            ConfigurationRegistry.SetRegionValue(regionKey);
        }

        //
        // 언어에 맞는 Element의 Value를 리턴한다. 
        //
        public static string GetLocalizedValueFromNameElement(XPathNavigator thisNavigator)
        {
            // Tries a String child whose Language attribute equals the UI culture's two-letter
            // code, then one with no Language attribute; if neither exists, resultNavigator is
            // null and reading Value throws NullReferenceException.
            string twoLetterISOLanguageName = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName;

            XPathNavigator resultNavigator = thisNavigator.SelectSingleNode("child::String[@Language='" + twoLetterISOLanguageName + "']");
            if (resultNavigator == null)
            {
                resultNavigator = thisNavigator.SelectSingleNode("child::String[not(@Language)]");
            }
            return resultNavigator.Value;
        }
    }
}
