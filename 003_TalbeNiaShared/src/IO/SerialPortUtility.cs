/*
 * Lists serial ports and chooses a port number. GetPortNames trims one trailing non-digit
 * character from each reported name. GetValidPort returns the requested number if a listed port
 * has it. Otherwise it returns the number of the first port in sorted order, or 0 when no ports
 * exist.
 */
using System;
using System.Collections;
using System.IO.Ports;

namespace TalbeNia.Shared.IO
{
    public class SerialPortUtility
    {


        /// <summary>
        /// Serial Port를 Query한다.
        /// </summary>
        /// <returns>존재하는 Serial Port 들</returns>
        public static string[] GetPortNames()
        {
            string[] portNames = SerialPort.GetPortNames();
            for(int i=0; i<portNames.Length;i++)
            {
                // Only the last character is checked and removed, so a name ending in two
                // non-digits keeps one of them.
                if (Char.IsDigit(portNames[i][portNames[i].Length-1]) == false)
                {
                    portNames[i] = portNames[i].Remove(portNames[i].Length-1,1);
                }
            }

            return portNames;
        }

        /// <summary>
        /// Serial Port를 찾을 수 없을시 또는 입력한 값이 존재하지 않을시에는 0을 리턴
        /// </summary>
        /// <returns></returns>
        public static int GetValidPort(int port)
        {
            int validPort = 0;
            bool existPort = false;
            string[] serialPortes = GetPortNames();
            if (serialPortes.Length > 0)
            {
                foreach (string serialPort in serialPortes)
                {
                    int serialNum = StringConvert.ExtractValidPortNum(serialPort);

                    if(serialNum == port)
                    {
                        validPort = port;
                        existPort = true;
                    }
                }

                if(!existPort)
                {
                    // ArrayList.Sort compares the names as strings, not as numbers. Example: with
                    // COM3 and COM10 present and port 5 requested, "COM10" sorts first and 10 is
                    // returned.
                    ArrayList sortList = new ArrayList();
                    foreach (string serialPort in serialPortes)
                    {
                        sortList.Add(serialPort);
                    }
                    sortList.Sort();
                    string[] sortedSerialPort = (string[])sortList.ToArray(typeof(string));

                    validPort = StringConvert.ExtractValidPortNum(sortedSerialPort[0]);
                }
            }
            return validPort;
        }
    }
}
