/*
 * Keeps a report's typed data tables in step with the data that arrives from connected units. The
 * constructor clears the per-outdoor list, reads two XML templates, localizes their labels and
 * registers reserved words, and only then subscribes to the display, communication and device-unit
 * events. Each received entity passes through the site, outdoor, indoor and test-run table updates
 * in that order. Outdoor entities at set address 0 also hand a new device to the Excel record
 * service. A list of per-outdoor report data and an option dictionary back the test-run fill, the
 * completeness check and the compressor capacity lookup.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;

using System.Globalization;

using TalbeNia.Communication;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Service
{
    public class ReportDataService
    {

        // it is reportdata that saved at excel by service.
        private List<ReportOutdoorData> _reportOutdoorDataList;

        // special data independent of outdoor, report option data
        private Dictionary<string, string> _reportOptionData; 

        /// <summary>
        /// Written only by CheckAllReportDataReceived, and false until that check finds every
        /// protocol ID for each outdoor entry.
        /// </summary>
        private bool _receivedAllReportData;
        /// <summary>
        /// Set to false in the constructor and exposed read-only through IsCurAutoCheckMode.
        /// </summary>
        private bool _isCurAutoCheckMode;
        
        /// <summary>
        /// Filled from the report template; its SiteInfo, OutdoorInfo and IndoorInfo tables are
        /// updated in place as entities arrive.
        /// </summary>
        private ReportDataSet _dataSet;
        /// <summary>
        /// Rows are matched by ProtocolID, and columns whose names are numbers are read as outdoor
        /// addresses by FillTestRunResultDataTable and GetCompCapacity.
        /// </summary>
        private TestRunResultDataSet _testRunResultDataSet;



        public event EventHandler TestRunResultDataTableUpdated;
        /// <summary>
        /// Re-raised with the same arguments once a device on the selected channel has been applied
        /// to the tables.
        /// </summary>
        public event EventHandler<DeviceAddedEventArgs> DeviceAdded;
        /// <summary>
        /// Raised on every CheckAllReportDataReceived call, carrying the result whether it is true
        /// or false.
        /// </summary>
        public event EventHandler<BoolEventArgs> AllReportDataReceived;
        /// <summary>
        /// Null until RefAvgResult is assigned; the array reference is stored and returned as
        /// given.
        /// </summary>
        private byte[] refAvgEepromData = null;

        public byte[] RefAvgResult
        {
            get { return refAvgEepromData; }
            set { refAvgEepromData = value; }
        }

        /// <summary>
        /// Holds "N/A" until setRefrigerantResult replaces it.
        /// </summary>
        string refrigerantvalue = "N/A";

        // file save refrigerant calc value
        public string getRefrigerantResult()
        {  return refrigerantvalue; }

        public void setRefrigerantResult(string result)
        {  refrigerantvalue = result; }

        


        public ReportDataSet ReportDataSet
        {
            get { return _dataSet; }
        }

        public TestRunResultDataSet TestRunResultDataSet
        {
            get { return _testRunResultDataSet; }
        }


        public bool ReceivedAllReportData
        {
            get { return _receivedAllReportData; }
        }

        public bool IsCurAutoCheckMode
        {
            get { return _isCurAutoCheckMode; }
        }

        /// <summary>
        /// Counts report data entries in the list, not rows in OutdoorInfoTable, so the two counts
        /// can differ.
        /// </summary>
        public int TotalOutdoor
        {         
            get { return _reportOutdoorDataList.Count; }
        }

        public List<ReportOutdoorData> ReportOutdoorData
        {
            get { return _reportOutdoorDataList; }
        }




        /// <summary>
        /// Every ReportOutdoorData must hold a ReportData entry for each of these keys before
        /// CheckAllReportDataReceived reports completion, so adding a name here makes that key
        /// required.
        /// </summary>
        string[] ReportDataProtocolList = 
        {        
           "RunComp1",
           "RunComp2",
           "RunComp3",
           "SvcValve",
           "IndoorSensor",
           "LowPressure",
           "HighPressure",
           "CurrentComp1",
           "CurrentComp2",
           "CurrentComp3",
           "OilGasValve",
           "LiquidValve",
           "PwmValve",
           "Dsh",
           "4wayValve",
           "MainEev",
           "EviEev",
           "HotGasValve",
           "Serial1",
           "Serial2",
           "Serial3",
           "Serial4",
           "Serial5",
           "Serial6",
           "Serial7",
           "Serial8",
           "Serial9",
           "Serial10",
           "Serial11",
           "Serial12",
           "Serial13",
           "Serial14",
           "Serial15",
           "DipSwitch_K5",
           "DipSwitch_K6",
           "DipSwitch_K7",
           "DipSwitch_K8",
           "DipSwitch_K9",
           "DipSwitch_K10",
           "DipSwitch_K11",
           "DipSwitch_K12",
           "DipSwitch_K13",
           "DipSwitch_K14",
           "DipSwitch_K15",
           "DipSwitch_K16",
           "DipSwitch_K17",
           "DipSwitch_K18",
           "DipSwitch_K19",
           "DipSwitch_K20",
           "DipSwitch_K21",
           "DipSwitch_K22",
           "DipSwitch_K23",
           "DipSwitch_K24"
        };

   
         


        public ReportDataService()
        {        

            // These collections are created before Initialize runs because Initialize clears them
            // and would fail on null.
            _reportOutdoorDataList = new List<ReportOutdoorData>();
            _reportOptionData = new Dictionary<string, string>();
            _dataSet = new ReportDataSet();

           
            
            // Initialize runs before the templates are read and fills the outdoor and indoor rows
            // from the devices that DeviceUnitService already knows.
            Initialize();

            
            _receivedAllReportData = false;
            _isCurAutoCheckMode = false;

          
            // Both templates are read from fixed paths under the startup folder, so a missing file
            // makes ReadXml throw and the constructor fails.
            _dataSet.ReadXml(Application.StartupPath + @"\Projects\RuleScript\ReportDataSetTemplate.xml");
            _testRunResultDataSet = new TestRunResultDataSet();
            _testRunResultDataSet.ReadXml(Application.StartupPath + @"\Projects\RuleScript\TestRunResultDataSetTemplate.xml");

            // AssignReservedWord walks the template rows, so it must come after both ReadXml
            // calls.
            AssignReservedWord();
            InitializeDataTable();

            // Handlers are attached last, so no entity or device event touches the tables before
            // they are loaded and localized.
            ServiceManager.DisplayService.DataEntityUpdated += new EventHandler<DataEntityEventArgs>(DisplayService_DataEntityUpdated);
            ServiceManager.CommunicationService.EntityReceived += new EventHandler<DataEntityEventArgs>(CommunicationService_EntityReceived);
            ServiceManager.DeviceUnitService.DeviceAdded +=new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);

        }

        private void CommunicationService_EntityReceived(object sender, DataEntityEventArgs e)
        {

            //모듈 설정 완료 이후부터 등록하기 위한 처리
            if (ServiceManager.ControlLayerService.SelectedControlUnit == null) return;
         
            
            // The guard above matters because the outdoor, indoor and test-run updates all read
            // SelectedControlUnit.Address.Channel.
            UpdateSiteInfoTable(e);
            UpdateOutdoorInfoTable(e);
            UpdateIndoorInfoTable(e);

              //장치 정보 등록    
            if(ServiceManager.CommunicationService.Status == CommunicationStatus.Connected && ServiceManager.ExcelRecordService != null && ServiceManager.CurrentProject != null && e.DataEntity.NSenderAddress.SetAddress == 0 &&
   e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor)
            {
                //AddressNumber  = 16.02.01
                DeviceUnit newDevice = new DeviceUnit(e.DataEntity.NSenderAddress);
                // Applies only when communication is connected, a record service and a project
                // exist, and the sender is the outdoor unit at set address 0; the device gets the
                // display service's gadget entities for that sender's address key.
                newDevice.GadgetEntities = ServiceManager.DisplayService.GetGadgetEntities(e.DataEntity.NSenderAddress.Key); 
                ServiceManager.ExcelRecordService.ApplyNewDevice(newDevice);
            }
           
            // Test-run values are written last, after the info tables and any device registration.
            UpdateTestRunResultDataTable(e);
        }




        /// <summary>
        /// Clears the outdoor list, the option data and the outdoor and indoor tables, but not
        /// SiteInfo or the test-run table. It then rebuilds one outdoor row for each outdoor
        /// device, plus indoor rows for indoor devices not already present.
        /// </summary>
        public void Initialize()
        {


            _reportOutdoorDataList.Clear();
            _reportOptionData.Clear();
            _dataSet.OutdoorInfoTable.Clear();
            _dataSet.IndoorInfoTable.Clear(); //실내기 정보도 초기화


            List<DeviceUnit> listOutdoorDevice = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);

            if (listOutdoorDevice.Count >= 0)
            {
                foreach (DeviceUnit device in listOutdoorDevice)
                {
                    // Labels are one-based: set address 0 gives "Unit 1" and set address 2 gives
                    // "Unit 3".
                    string address = "Unit " + (device.Address.SetAddress + 1).ToString();
                    
                    // The model is left empty when no project is loaded.
                    ReportDataSet.OutdoorInfoTableRow row = _dataSet.OutdoorInfoTable.AddOutdoorInfoTableRow(address, ServiceManager.CurrentProject != null ? ServiceManager.CurrentProject.RegionalName : "", "", "", "", "", "");
                    // AddressNumber keeps the raw address text; UpdateOutdoorInfoTable parses it
                    // back to match sender keys, and DeviceUnitService_DeviceAdded compares it to
                    // skip duplicates.
                    row["AddressNumber"] = device.Address.ToString();
               }
            }

            List<DeviceUnit> listIndoorDevice = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);

            if(listIndoorDevice.Count > 0)
            {
                foreach(DeviceUnit device in listIndoorDevice)
                {
                    // Indoor rows store the address in decimal form, so the lookup and the new row
                    // both go through ConvertToDecimal.
                    if(!isFindIndoorUnit(device.Address.ToString()))
                        _dataSet.IndoorInfoTable.AddIndoorInfoTableRow(ConvertToDecimal(device.Address.ToString()), "", "");
                }
            }
        }

        public void GenerateBissCSVFile(string filePath)
        {
        }

        private void Write_A_Fields(System.IO.StreamWriter csvWriter)
        {
          
        }

        private void DisplayService_DataEntityUpdated(object sender, DataEntityEventArgs e)
        {
        }

        

       
        public void InitializeDataTable()
        {
        }



        /// <summary>
        /// Replaces category, item and inspect-factor keys with localized text in place. Because
        /// the constructor calls it right after Initialize has emptied the option data, each
        /// SiteInfo row whose ProtocolID contains "#" starts with the value "-" once its ID is
        /// registered as a reserved word.
        /// </summary>
        private void AssignReservedWord()
        {
            foreach (ReportDataSet.SiteInfoTableRow row in _dataSet.SiteInfoTable)
            {
                row.CategoryStringKey = LocalText.GetInstance().GetAppText(row.CategoryStringKey);
                row.ItemStringKey = LocalText.GetInstance().GetAppText(row.ItemStringKey);
                
                if (row.ProtocolID != string.Empty && row.ProtocolID.Contains("#"))
                {
                    ServiceManager.ReservedWordService.RegisterEntity(row.ProtocolID);

                    string optionStr = GetOptionData(row.ProtocolID);
                    row.Value = optionStr;
                }
            }

            foreach (TestRunResultDataSet.TestRunResultTableRow row in _testRunResultDataSet.TestRunResultTable)
            {
                row.InspectFactor = LocalText.GetInstance().GetAppText(row.InspectFactor);
            }


        }


        /// <summary>
        /// A row whose ProtocolID equals the entity ID takes the entity's text. Every
        /// "#CurrentDate" row that does not match is refreshed to today's short date in the current
        /// culture on each entity.
        /// </summary>
        private void UpdateSiteInfoTable(DataEntityEventArgs e)
        {
            foreach (ReportDataSet.SiteInfoTableRow row in _dataSet.SiteInfoTable)
            {
                if (row.ProtocolID == e.DataEntity.ID)
                {
                    row.Value = e.DataEntity.TextValue;
                }
                else
                {
                    if (row.ProtocolID == "#CurrentDate")
                    {
                        row.Value = System.DateTime.Now.ToShortDateString();
                    }
                }
            }


        }

        /// <summary>
        /// Only outdoor senders on the selected channel are recorded, and every row whose
        /// ProtocolID equals the entity ID is updated.
        /// </summary>
        private void UpdateTestRunResultDataTable(DataEntityEventArgs e)
        {

            if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor &&
                e.DataEntity.NSenderAddress.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                foreach (TestRunResultDataSet.TestRunResultTableRow row in _testRunResultDataSet.TestRunResultTable)
                {
                    if (e.DataEntity.ID == row.ProtocolID)
                    {
                        int outDoorNumber = e.DataEntity.NSenderAddress.SetAddress;

                        // Set addresses 0 through 3 each have their own column setter; any other
                        // set address leaves the row unchanged.
                        switch (outDoorNumber)
                        {
                            case 0:
                                row._0 = e.DataEntity.TextValue;
                                break;
                            case 1:
                                row._1 = e.DataEntity.TextValue;
                                break;
                            case 2:
                                row._2 = e.DataEntity.TextValue;
                                break;
                            case 3:
                                row._3 = e.DataEntity.TextValue;
                                break;


                        }
                    }
                }


            }
        }


		/// <summary>
		/// Adds a row for the sender when the table is empty, refreshes the model on "Unit 1" rows
		/// when a project is loaded, and then fills one column of the row whose parsed address key
		/// matches the sender.
		/// </summary>
		private void UpdateOutdoorInfoTable(DataEntityEventArgs e)
		{
            // 실외기 주소는 이미 설정되어져 있음.
			if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor &&
				e.DataEntity.NSenderAddress.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
			{
				if (_dataSet.OutdoorInfoTable.Rows.Count == 0)
				{
					string address = "Unit " + (e.DataEntity.NSenderAddress.SetAddress + 1).ToString();
                    ReportDataSet.OutdoorInfoTableRow row = _dataSet.OutdoorInfoTable.AddOutdoorInfoTableRow(address, "", "", "", "", "", "");
                    row["AddressNumber"] = e.DataEntity.NSenderAddress.ToString();
					
				}

				if (ServiceManager.CurrentProject != null)
				{
					foreach (ReportDataSet.OutdoorInfoTableRow reprow in _dataSet.OutdoorInfoTable)
					{                    
                        // Only the row labeled "Unit 1" (set address 0) takes the project's
                        // regional name as its model.
                        if(reprow["Address"].Equals("Unit 1"))
						{
                            reprow["Model"] = ServiceManager.CurrentProject.RegionalName;
						}
					}
				}

				foreach (ReportDataSet.OutdoorInfoTableRow row in _dataSet.OutdoorInfoTable)
				{


                    // AddressNumber holds NAddress.ToString output, so parsing it back gives a key
                    // comparable with the sender's.
                    NAddress unitAddress = NAddress.Parse(row["AddressNumber"] as string);

                    if(e.DataEntity.NSenderAddress.Key == unitAddress.Key)
					{
                        // Serial number and position need an exact ID match, while the two micom
                        // checks use Contains; the first branch that matches wins.
                        if (e.DataEntity.ID == "STR_ad_id_serial_number")
                        {
                            row["SerialNumber"] = e.DataEntity.TextValue;
                        }
                        else if (e.DataEntity.ID == "STR_ad_info_equip_position")
                        {
                            row["Location"] = e.DataEntity.TextValue;
                        }
                        else if (e.DataEntity.ID.Contains("STR_ad_dbcode_micom_main"))
                        {
                            row["MainMicomVersion"] = e.DataEntity.TextValue;
                        }
                        else if (e.DataEntity.ID.Contains("SubMicomInfo"))
						{
                            row["SubMicomVersion"] = e.DataEntity.TextValue;
						}
					}
				}

			}
		}

        /// <summary>
        /// Looks for an indoor row whose address equals the sender's address in decimal form. On a
        /// match it may set the serial number or model and then stops searching. With no match, a
        /// row is added for that unit whatever the entity ID, so any entity from an unknown indoor
        /// unit creates its row.
        /// </summary>
        private void UpdateIndoorInfoTable(DataEntityEventArgs e)
        {
            bool isExist = false;

            if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Indoor &&
              e.DataEntity.NSenderAddress.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                foreach (ReportDataSet.IndoorInfoTableRow row in _dataSet.IndoorInfoTable)
                {
                    NAddress unitAddress = NAddress.Parse(row["Address"] as string);

                    // Rows whose Address does not parse are skipped rather than compared.
                    if(unitAddress != null && ConvertToDecimal(e.DataEntity.NSenderAddress.ToString()) == unitAddress.ToString())
                    {
                        switch (e.DataEntity.ID)
                        {
                            case "STR_ad_id_serial_number":
                                row["SerialNumber"] = e.DataEntity.TextValue;
                                break;
                            case "VAR_in_model_information":
                                row["Model"] = e.DataEntity.TextValue;
                                break;

                        }

                        isExist = true;
                        break;
                    }                   
                }

                if (!isExist)
                {
                    _dataSet.IndoorInfoTable.AddIndoorInfoTableRow(ConvertToDecimal(e.DataEntity.NSenderAddress.ToString()), "", "");
                }
            }
        }

        /// <summary>
        /// For each number-named column it fills every row from that outdoor's report data when
        /// ExistOutdoor finds the address, and otherwise blanks the column. For example, column "1"
        /// with no entry whose OutdoorAddr is 1 gets "" in every row.
        /// </summary>
        public void FillTestRunResultDataTable()
        {
            foreach (DataColumn column in _testRunResultDataSet.TestRunResultTable.Columns)
            {
                if (StringConvert.IsNumber(column.ColumnName))
                {
                    int columnValue = Convert.ToInt32(column.ColumnName);

                    if (ExistOutdoor(columnValue))
                    {
                        foreach (DataRow row in _testRunResultDataSet.TestRunResultTable.Rows)
                        {
                            // Row IDs may carry the "AutoCheck_" prefix, while report data is
                            // looked up under the bare ID.
                            string protocolID = ExtractProtocolID(row["ProtocolID"].ToString());
                            row[column.ColumnName] = GetOutdoorData(Convert.ToInt32(column.ColumnName), protocolID);   
                        }
                    }
                    else
                    {
                        foreach (DataRow row in _testRunResultDataSet.TestRunResultTable.Rows)
                        {                      
                            row[column.ColumnName] = "";
                        }
                    }
    
                }        
            }
        }


        /// <summary>
        /// An empty list counts as not received. Any missing key in any outdoor entry makes the
        /// result false, and the loops run to the end without stopping early.
        /// </summary>
        public void CheckAllReportDataReceived()
        {
            bool receivedData = true;

            if (_reportOutdoorDataList.Count != 0)
            {
                foreach (ReportOutdoorData data in _reportOutdoorDataList)
                {
                   foreach (string protocolID in ReportDataProtocolList)
                    {
                        if (!data.ReportData.ContainsKey(protocolID))
                        {
                            receivedData = false;
                        }
                    }
                }
            }
            else
            {
                receivedData = false;
            }

            _receivedAllReportData = receivedData;
            if (AllReportDataReceived != null)
            {
                AllReportDataReceived(this, new BoolEventArgs(_receivedAllReportData));
            }
        }

        /// <summary>
        /// protocolID 에 붙어 있는 "AutoCheck_"를 Extract.
        /// </summary>
        /// <param name="protocolID"></param>
        /// <returns></returns>
        private string ExtractProtocolID(string protocolID)
        {
            // The cut is taken at the prefix length: "AutoCheck_RunComp1" contains the prefix, so
            // the first 10 characters are dropped, leaving "RunComp1". IDs without the prefix are
            // returned unchanged.
            string autoCheckPrefix = "AutoCheck_";
            string buf = protocolID;
            if (buf.Contains(autoCheckPrefix))
            {
                int startIndex = buf.IndexOf(autoCheckPrefix);
                startIndex = autoCheckPrefix.Length;
                protocolID = buf.Substring(startIndex);
            }
            return protocolID;
        }



        /// <summary>
        /// Returns "-" when no outdoor entry has that address; otherwise it returns whatever that
        /// entry's GetReportData gives for the key.
        /// </summary>
        public string GetOutdoorData(int outdoorAddr, string key)
        {
            ReportOutdoorData outdoorData = new ReportOutdoorData();
            outdoorData = GetOutdoor(outdoorAddr);

            if (outdoorData != null)
            {
                return outdoorData.GetReportData(key);
            }
            else
                return "-";

        }

        /// <summary>
        /// Missing keys read as "-", the same placeholder GetOutdoorData uses.
        /// </summary>
        public string GetOptionData(string key)
        {
            if (_reportOptionData.ContainsKey(key))
            {
                return _reportOptionData[key];
            }
            return "-";
        }

        /// <summary>
        /// Inserts the key or overwrites its value, so repeated keys keep only the last value.
        /// </summary>
        public void SetOptionData(string key, string value)
        {
            if (_reportOptionData.ContainsKey(key))
            {
                _reportOptionData[key] = value;
            }
            else
            {
                _reportOptionData.Add(key, value);
            }
        }

        /// <summary>
        /// A linear search over OutdoorAddr that stops at the first match.
        /// </summary>
        public bool ExistOutdoor(int addr)
        {

            for (int i = 0; i < _reportOutdoorDataList.Count; i++)
            {

                if (_reportOutdoorDataList[i].OutdoorAddr == addr)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Reads key "807" for the outdoor behind each number-named column and returns the largest
        /// value. Non-numeric results such as "-" count as 0, so values "12" and "-" give 12, and
        /// no numeric columns give 0.
        /// </summary>
        public int GetCompCapacity()
        {
            int maxCompCapacity = 0;

            foreach (DataColumn column in _testRunResultDataSet.TestRunResultTable.Columns)
            {
                if (StringConvert.IsNumber(column.ColumnName))
                {
                    int compCapacity = 0;
                    string compValue = GetOutdoorData(Convert.ToInt32(column.ColumnName), "807");

                    if (StringConvert.IsNumber(compValue))
                    {
                        compCapacity = Convert.ToInt32(compValue);
                    }

                    if (compCapacity > maxCompCapacity)
                    {
                        maxCompCapacity = compCapacity;
                    }
                }
            }


            return maxCompCapacity;

        }

        /// <summary>
        /// Returns the first entry with a matching OutdoorAddr, or null, which GetOutdoorData turns
        /// into "-".
        /// </summary>
        private ReportOutdoorData GetOutdoor(int addr)
        {
            for (int i = 0; i < _reportOutdoorDataList.Count; i++)
            {
                if (_reportOutdoorDataList[i].OutdoorAddr == addr)
                {
                    return _reportOutdoorDataList[i];
                }
            }
            return null;
        }



        /// <summary>
        /// HEX to Decimal ----- xx.xx.xx
        /// </summary>
        /// <param name="hexAddr"></param>
        /// <returns></returns>
        private string ConvertToDecimal(string hexAddr)
        {
            // The first part is kept as is, and the second and third are parsed as hex and written
            // as two-digit decimal: "10.0A.1F" becomes "10.10.31". Fewer than three parts throws
            // IndexOutOfRangeException, non-hex text throws FormatException, and parts after the
            // third are dropped.
            string[] buffer = hexAddr.Split(new char[] { '.' });

            string decimalAddress = buffer[0];

            int subUnitAddress = Int32.Parse(buffer[1], NumberStyles.HexNumber);
            decimalAddress += "." + subUnitAddress.ToString("D2");

            subUnitAddress = Int32.Parse(buffer[2], NumberStyles.HexNumber);
            decimalAddress += "." + subUnitAddress.ToString("D2");

            return decimalAddress;

        }

        /// <summary>
        /// 시스템이 특정 Unit을 검색하고 Address 업데이트가 될떄 처리
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {         
            // Without a selected control unit there is no channel to compare, so the event is
            // ignored and not relayed.
            if (ServiceManager.ControlLayerService.SelectedControlUnit == null) return;
            
            // Devices on other channels change nothing and are not relayed through DeviceAdded.
            if (e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                switch (e.Device.Address.Class)
                {
                    case NAddress.AddressClass.Indoor:
                        if(!isFindIndoorUnit(e.Device.Address.ToString()))
                            _dataSet.IndoorInfoTable.AddIndoorInfoTableRow(ConvertToDecimal(e.Device.Address.ToString()), "", "");

                        break;
                    case NAddress.AddressClass.Outdoor:
                        string address = "Unit " + (e.Device.Address.SetAddress + 1).ToString();

                        bool isfind = false;
                        // Outdoor duplicates are found by comparing AddressNumber with the raw
                        // address string, unlike the decimal comparison used for indoor rows.
                        foreach (ReportDataSet.OutdoorInfoTableRow row in _dataSet.OutdoorInfoTable)
                        {
                            if (row["AddressNumber"].Equals(e.Device.Address.ToString()))
                            {
                                isfind = true;
                            }
                        }

                        if (!isfind)
                        {
                            
                            // The model is also left empty when no project is loaded.
                            ReportDataSet.OutdoorInfoTableRow newRow = _dataSet.OutdoorInfoTable.AddOutdoorInfoTableRow(address, ServiceManager.CurrentProject != null ? ServiceManager.CurrentProject.RegionalName : "", "", "", "", "", "");
                            newRow["AddressNumber"] = e.Device.Address.ToString();
                        }
                        break;
                }

                // Subscribers are notified only after the row for the device exists.
                if (DeviceAdded != null)
                {
                    DeviceAdded(this, e);
                }
            }            

         
        }

        /// <summary>
        /// Only the outdoor list and option data are cleared; the table rows and event
        /// subscriptions stay in place.
        /// </summary>
        internal void Close()
        {
            _reportOutdoorDataList.Clear();
            _reportOptionData.Clear();

        }

        /// <summary>
        /// Takes an address in its raw hex form, converts it to decimal and compares it with each
        /// parsable indoor row address, stopping at the first match.
        /// </summary>
        private bool isFindIndoorUnit(string deviceAddress)
        {
            bool isFind = false;
            foreach (ReportDataSet.IndoorInfoTableRow row in _dataSet.IndoorInfoTable)
            {
                NAddress unitAddress = NAddress.Parse(row["Address"] as string);
                if (unitAddress != null && unitAddress.ToString() == ConvertToDecimal(deviceAddress))
                {
                    isFind = true;
                    break;
                }
            }

            return isFind;
        }
    }
}
