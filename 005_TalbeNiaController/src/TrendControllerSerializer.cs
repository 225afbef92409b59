/*
 * Turns the trend views into a flat XML form and back, with each view stored as its name, number
 * and a list of device address and protocol ID keys. Serialize fills TrendViews, writes this
 * object with XmlSerializer under the root "TrendControllerSerializer", and clears the list again.
 * Deserialize reads such a file and leaves the loaded list in TrendViews.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using TalbeNia.Shared;
using System.Xml;
using System.IO;
using System.Xml.Schema;
using TalbeNia.Controller;

namespace TalbeNia.Controller
{
    /// <summary>
    /// TrendView 직렬화/역직렬화할 때 사용할 보조 클래스
    /// </summary>
    public class TrendViewSerializeInfo
    {
        public string Name; // TrendView의 이름
        public int Number; // TrendView의 번호
        public List<DisplayKeySerializeInfo> GadgetKey = new List<DisplayKeySerializeInfo>(); // TrendView GadgetEntity의 정보를 키로 나타낸다
    }

    /// <summary>
    /// TrendController 직렬화/역직렬화시 사용하는 클래스
    /// </summary>
    [XmlRoot]
    public class TrendControllerSerializer
    {
        /// <summary>
        /// Empty again once Serialize finishes; after Deserialize it holds the views read from the
        /// file.
        /// </summary>
        public List<TrendViewSerializeInfo> TrendViews = new List<TrendViewSerializeInfo>();

        public void Serialize(SortedList<int, ITrendView> trendViewList, string filePath)
        {
            TrendViews.Clear();
            // SortedList values come in ascending key order, so the views are written sorted by
            // key.
            foreach (ITrendView trendView in trendViewList.Values)
            {
                TrendViewSerializeInfo tvsInfo = new TrendViewSerializeInfo();
                tvsInfo.Name = trendView.Name;
                tvsInfo.Number = trendView.Number;
                foreach (GadgetEntity gadget in trendView.GadgetEntities)
                {
                    DisplayKeySerializeInfo serializeKey = new DisplayKeySerializeInfo();
                    serializeKey.Address = gadget.ProtocolID.DeviceAddr;
                    serializeKey.ProtocolID = gadget.ProtocolID.ProtocolID;
                    tvsInfo.GadgetKey.Add(serializeKey);
                }

                // Keys of gadget entities not yet created are stored next to those of created
                // ones, so both kinds come back as plain keys in one list.
                foreach (DisplayKEY key in trendView.KeysOfNotGeneratedGadgetEntity)
                {
                    DisplayKeySerializeInfo serializeKey = new DisplayKeySerializeInfo();
                    serializeKey.Address = key.DeviceAddr;
                    serializeKey.ProtocolID = key.ProtocolID;
                    tvsInfo.GadgetKey.Add(serializeKey);
                }

                TrendViews.Add(tvsInfo);
            }
            // serializer 설정
            XmlSerializer serializer = new XmlSerializer(typeof(TrendControllerSerializer), new XmlRootAttribute("TrendControllerSerializer"));
            TextWriter textWriter = new StreamWriter(filePath);
            serializer.Serialize(textWriter, this);
            textWriter.Close();
            TrendViews.Clear();
        }

        public void Deserialize(string filePath)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(TrendControllerSerializer), new XmlRootAttribute("TrendControllerSerializer"));
            FileStream fileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read);
            XmlReaderSettings readerSettings = new XmlReaderSettings();
            // DTD processing is prohibited and no resolver is set, so the file cannot pull in
            // external entities or documents.
            readerSettings.DtdProcessing = DtdProcessing.Prohibit;
            readerSettings.XmlResolver = null;
            XmlReader xmlReader = XmlReader.Create(fileStream, readerSettings);
            TrendControllerSerializer tcs = (TrendControllerSerializer)serializer.Deserialize(xmlReader);
            xmlReader.Close();
            fileStream.Close();
            // The loaded list replaces the current one outright; nothing is merged.
            TrendViews = tcs.TrendViews;
        }
    }
}
