/*
 * Collects report values for one outdoor unit as string pairs and tracks 20 dip switches. Each
 * SetReportData call stores the value; when the key names a dip switch ("DipSwitch_K" plus a
 * number), it also records that switch's on/off state and rewrites the "Switch" entry with the
 * list of switches that are off. Keys never set read back as "-".
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace TalbeNia.Shared
{
    public class ReportOutdoorData
    {
        private int _outdoorAddr;
        public int OutdoorAddr
        {
            get { return _outdoorAddr; }
            set { _outdoorAddr = value; }
        }

        private bool[] _switches;

        private Dictionary<string, string> _data;
        public Dictionary<string, string> ReportData
        {
            get { return _data; }
        }


        public ReportOutdoorData()
        {
            _data = new Dictionary<string, string>();
            // Every switch starts true, so the "Switch" entry lists only switches reported as 0.
            _switches = new bool[20]; // dip switch의 최대 개수 
            for (int i = 0; i < _switches.Length; i++)
            {
                _switches[i] = true;
            }
            
        }
        
        public ReportOutdoorData(int addr)
        {
            _outdoorAddr = addr;
            _data = new Dictionary<string, string>();
            _switches = new bool[20]; // dip switch의 최대 개수
            for (int i = 0; i < _switches.Length; i++)
            {
                _switches[i] = true;
            }

        }

        public string GetReportData(string key)
        {
            if (_data.ContainsKey(key))
            {
                return _data[key].ToString();
            }
            else
                return "-";
        }

        public void SetReportData(string key, string value)
        {
            if (_data.ContainsKey(key))
            {
                _data[key] = value;
            }
            else
            {
                _data.Add(key, value);
            }

            // Writing "Switch" re-enters this method, but that key lacks the keyword, so the
            // recursion stops after one level.
            SetSwitchData(key, value);

        }


        private void SetSwitchData(string key, string value)
        {
            int switchNumberStartOffset = 5;    // 5 switch 는 1번

            int switchNumber = ExtractSwitchNumber(key);

            if (switchNumber != -1)
            {
                // Numbering starts at 5, so K5 is index 0 and K24 index 19; numbers outside 5 to
                // 24 fall outside the array.
                int realSwitchNumber = switchNumber - switchNumberStartOffset;
                // The value must be an integer string: "0" gives false and any other integer gives
                // true.
                _switches[realSwitchNumber] = Convert.ToBoolean(Convert.ToInt32(value));

                string switchstr = GetSwitchData();
                SetReportData("Switch", switchstr);
            }
            
        }

        private string GetSwitchData()
        {
            int switchNumberStartOffset = 5; // 5 switch 는 1번
            // With K7 and K9 off the result is "-7, 9, "; with none off it is just "-".
            string switchstr = "-";
            
            for (int i = 0; i < _switches.Length; i++)
            {
                if (_switches[i] == false)
                { //스위치가 비정상 상태면
                    switchstr += (i + switchNumberStartOffset).ToString() + ", ";
                }
            }

            return switchstr;
        }

        /// <summary>
        /// Returns -1 when the keyword is absent. Otherwise the number is read from the end of the
        /// keyword onward, e.g. "DipSwitch_K12" gives 12.
        /// </summary>
        private int ExtractSwitchNumber(string protocolID)
        {
            string keyword = "DipSwitch_K";
            string str = protocolID;
            int number = -1;
            
            if (str.Contains(keyword))
            {
                int idx = str.IndexOf(keyword);
                idx += keyword.Length;

                // Everything after the keyword must be digits, or Convert.ToInt32 throws.
                protocolID = str.Substring(idx);

                return Convert.ToInt32(protocolID);
            }
            
            return number;
        }
    }

}
