/*
 * A named region keyed by a string fixed at construction, holding a list of ISO names that callers
 * fill through the returned list itself. ToString yields Name, which stays null until set.
 */
using System.Collections.Generic;

namespace TalbeNia.Shared
{
    public class Region
    {
        private string _key;
        private string _name;
        private List<string> _regionIsoNames = new List<string>();

        public Region(string key)
        {
            _key = key;
        }

        public string Key
        {
            get { return _key; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public List<string> RegionIsoNames
        {
            get { return _regionIsoNames; }
        }

        public override string ToString()
        {
            return Name;
        }        
    }
}
