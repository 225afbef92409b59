/*
 * Builds derived values from individual device data entities and republishes them through
 * ServiceManager.CommunicationService.FlowEntityStream: per-channel sums, indoor and outdoor
 * device counts, an AND of two indoor flags, a combined water-heating state, and a two-bit split
 * of a 2-way valve value. Four dictionaries keep the latest value seen per protocol ID (and, for
 * sums, per channel) and per sender address Key, so each incoming entity is combined with what
 * earlier entities left behind. Initialize must run before the four value-combining Update methods
 * do anything, because it seeds the fixed protocol IDs and registers the IDs the displayed gadgets
 * use; an Update call whose ID is not registered publishes nothing. The constructor hooks the
 * device-added and control-unit-changed events, which drive the count and summary updates.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Service
{
    /// <summary>
    /// 시스템 예약어를 수행할 Gadget이 변화에 따라 Gadget을 Update한다.
    /// </summary>
    public class ReservedWordService
    {
        /// <summary>
        /// 데이터 스트림에 대한 디바이스별 합계 결과를 불러오기 위한 key(protocolID), [Channel, [key, value]] 로 이루어져 있다.
        /// </summary>
        /*
         * 채널에 대한 key를 추가했다.
         * 
         * 이 스트림 ID의 channel별, key별 수치의 합계를 포관한다.
         */
        private Dictionary<string, Dictionary<string, Dictionary<int, double>>> _sumOfEntityValuesDictionary;

        /// <summary>
        /// 예약어/합을 사용하는 Entity를 register하기 위한 Dictionary, [ProtocolID, [key, value]] 로 이루어져 있다.
        /// </summary>
        private Dictionary<string, Dictionary<int, double>> _andOperationOfEntityValuesDictionary;

        /// <summary>
        /// 예약어/합을 사용하는 Entity를 register하기 위한 Dictionary, [ProtocolID, [key, value]] 로 이루어져 있다.
        /// </summary>
        private Dictionary<string, Dictionary<int, double>> _combinationOperationOfEntityValuesDictionary;

        /// <summary>
        /// 2-Way Valve 역산을 수행경우 Entity를 register하기 위한 Dictionary, [ProtocolID, [key, value]] 로 이루어져 있다.
        /// </summary>
        private Dictionary<string, Dictionary<int, double>> _twoWayValveValuesDictionary;

        /// <summary>
        /// The dictionaries start empty, so until Initialize seeds them every ContainsKey check in
        /// the combining methods fails and those methods return without publishing.
        /// ServiceManager.DeviceUnitService and ServiceManager.ControlLayerService must already be
        /// non-null when this object is built, or the event subscriptions below throw
        /// NullReferenceException.
        /// </summary>
        public ReservedWordService()
        {
            _sumOfEntityValuesDictionary = new Dictionary<string, Dictionary<string, Dictionary<int, double>>>();
            _andOperationOfEntityValuesDictionary = new Dictionary<string, Dictionary<int, double>>();
            _combinationOperationOfEntityValuesDictionary = new Dictionary<string, Dictionary<int, double>>();
            _twoWayValveValuesDictionary = new Dictionary<string, Dictionary<int, double>>();
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);

            ServiceManager.ControlLayerService.ControlUnitChanged += ControlLayerService_ControlUnitChanged;
        }

        /// <summary>
        /// 시리얼 포트 변경 시(UserControl과 연결된 시리얼포트로 재설정한 후) 
        /// Indoor/Outdoor Total Number 합계를 갱신한다.
        /// </summary>
        void ControlLayerService_ControlUnitChanged(object sender, ControlUnitChangedEventArgs e)
        {
            // With no previous control unit nothing is refreshed, so the first selection does not
            // trigger a summary update; only a change from one unit to another does.
            if (e.OldControlUnit != null)
            {
                updateSummaryTable();
            }
        }


        /// <summary>
        /// Re-emits the device counts and two channel sums for the selected control unit's channel.
        /// SelectedControlUnit must be non-null, or the first property access throws
        /// NullReferenceException.
        /// </summary>
        public void updateSummaryTable()
        {
            
            // Channel별로 합을 구한다
            NAddress senderAddress = new NAddress();
            // Only Channel is set, so Class keeps NAddress's initial value; UpdateDeviceTotalNum
            // publishes only when that class is Indoor or Outdoor and otherwise returns silently.
            senderAddress.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            UpdateDeviceTotalNum(senderAddress, DateTime.Now);


            NAddress senderAddress2 = new NAddress();
            senderAddress2.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            // Outdoor makes UpdateDeviceTotalNum publish "#OutdoorUnit" with the number of outdoor
            // devices returned by DeviceUnitService.
            senderAddress2.Class = NAddress.AddressClass.Outdoor;
            senderAddress2.SetAddress = 0x00;
            UpdateDeviceTotalNum(senderAddress2, DateTime.Now);


            
            /* DataEntity 객체 생성 (ID, nsAddress, nCmd, NumericValue .. )*/
            DataEntity entity = new DataEntity();
            // NumericValue is left at DataEntity's default; if that is NaN, UpdateSumOfEntity
            // stores nothing and only re-publishes the sum already held for this channel, which
            // refreshes the output without changing the stored values.
            entity.NSenderAddress = new NAddress();
            entity.NSenderAddress.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            // This ID is not seeded in Initialize, so it is summed only when a gadget asked for
            // "#SUM_VAR_out_install_capa"; otherwise UpdateSumOfEntity ignores it.
            entity.ID = "VAR_out_install_capa";
            entity.NCommandPacket.PacketType = NPacketType.Normal;
            UpdateSumOfEntity(entity);

            
            DataEntity entity2 = new DataEntity();
            entity2.NSenderAddress = new NAddress();
            entity2.NSenderAddress.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            entity2.ID = "VAR_in_capacity_request";
            entity2.NCommandPacket.PacketType = NPacketType.Normal;
            UpdateSumOfEntity(entity2);
            



        }

        /// <summary>
        /// 프로그램 초기 디바이스 서비스 예약어 정보를 초기화한다.
        /// </summary>
        public void Initialize()
        {
            // 초기화
            _sumOfEntityValuesDictionary.Clear();
            // Seeded so this sum is tracked even when no gadget references it.
            _sumOfEntityValuesDictionary.Add("VAR_in_capacity_request", new Dictionary<string, Dictionary<int,double>>()); // 실내기 용량요구 합

            _andOperationOfEntityValuesDictionary.Clear();
            // The And and combination updates index these fixed keys directly, so they must exist
            // before any of those updates runs, or the indexer throws KeyNotFoundException.
            _andOperationOfEntityValuesDictionary.Add("ENUM_IN_DISCHAGE_TEMP_CONTROL", new Dictionary<int, double>()); // 토출 온도 제어 중			
            _andOperationOfEntityValuesDictionary.Add("ENUM_IN_OPERATION_TYPE", new Dictionary<int, double>()); // 운전 모드			
            
            _combinationOperationOfEntityValuesDictionary.Clear();
            _combinationOperationOfEntityValuesDictionary.Add("ENUM_in_operation_power", new Dictionary<int, double>()); // 운전 여부
            _combinationOperationOfEntityValuesDictionary.Add("ENUM_IN_WATER_HEATER_POWER", new Dictionary<int, double>()); // 급탕 가열 여부			
            _combinationOperationOfEntityValuesDictionary.Add("ENUM_IN_3WAY_VALVE", new Dictionary<int, double>()); // 3-Way valve control step

            // UpdateTwoWayValveEntity reads both of these keys directly. The gadget scan below
            // adds nothing to this dictionary.
            _twoWayValveValuesDictionary.Clear();
            _twoWayValveValuesDictionary.Add("ENUM_IN_2WAY_VALVE", new Dictionary<int, double>()); // 2-Way (CHILLER) valve opening			
            _twoWayValveValuesDictionary.Add("ENUM_IN_FSV_4061", new Dictionary<int, double>()); // FSV 4061 도입 여부			            

            foreach (GadgetFrame frame in ServiceManager.DisplayService.Frames)
            {
                foreach (GadgetBase gb in frame.ChildGadgets)
                {
                    foreach (GadgetEntity ge in gb.GadgetEntities)
                    {
                        // Matching uses Contains, so "#SUM_VAR_x" registers a sum under the
                        // stripped key "VAR_x"; UpdateSumOfEntity looks up the raw incoming ID,
                        // which is why the prefix must be removed.
                        if (ge.ProtocolID.ProtocolID.Contains("#SUM_"))
                        {
                            RegisterEntity(ge.ProtocolID.ProtocolID); 
                            
                            string id = ge.ProtocolID.ProtocolID.Replace("#SUM_", "");
                            // update~에서는 #SUM_을 제거한 상태의 ProtocolID로 서치
                            if (!_sumOfEntityValuesDictionary.ContainsKey(id) && !id.Contains("#"))
                            {
                                _sumOfEntityValuesDictionary.Add(id, new Dictionary<string, Dictionary<int, double>>());
                            }
                        }

                        // Contains also matches an ID such as "#SUM_ENUM_IN_OPERATION_TYPE", but
                        // the register methods reject any ID containing '#', so only plain IDs
                        // become keys.
                        if (ge.ProtocolID.ProtocolID.Contains("ENUM_IN_DISCHAGE_TEMP_CONTROL") ||
                            ge.ProtocolID.ProtocolID.Contains("ENUM_IN_OPERATION_TYPE"))
                        {
                            RegisterAndOperationEntity(ge.ProtocolID.ProtocolID);
                        }
                        if (ge.ProtocolID.ProtocolID.Contains("ENUM_in_operation_power") ||
                            ge.ProtocolID.ProtocolID.Contains("ENUM_IN_WATER_HEATER_POWER") ||
                            ge.ProtocolID.ProtocolID.Contains("ENUM_IN_3WAY_VALVE"))
                        {
                            RegisterCombinationOperationEntity(ge.ProtocolID.ProtocolID);
                        }                        
                    }
                }
            }
        }

        /// <summary>
        /// 새로 등록된 Protocol에 대한 합 예약어를 등록한다.
        /// </summary>
        public void RegisterEntity(string id)
        {
            // Example: "#SUM_VAR_in_capacity_request" becomes "VAR_in_capacity_request", which is
            // already present and skipped; "#SUM_#Total_No_Indoor_Unit" becomes
            // "#Total_No_Indoor_Unit", which still contains '#' and is rejected. Repeated
            // registration is harmless because existing keys are skipped.
            string convertId = id.Replace("#SUM_", "");
            if (!_sumOfEntityValuesDictionary.ContainsKey(convertId) && !convertId.Contains("#"))
            {
                _sumOfEntityValuesDictionary.Add(convertId, new Dictionary<string, Dictionary<int, double>>());
            }
        }

        /// <summary>
        /// 새로 등록된 Protocol에 대한 and 연산 예약어를 등록한다.
        /// </summary>
        private void RegisterAndOperationEntity(string targetProtocolID)
        {
            // Existing keys are left untouched, so values already stored for them survive another
            // registration.
            if (!_andOperationOfEntityValuesDictionary.ContainsKey(targetProtocolID) && !targetProtocolID.Contains("#"))
            {
                _andOperationOfEntityValuesDictionary.Add(targetProtocolID, new Dictionary<int, double>());
            }
        }        

        /// <summary>
        /// 새로 등록된 Protocol에 대한 조합 연산 예약어를 등록한다.
        /// </summary>
        private void RegisterCombinationOperationEntity(string targetProtocolID)
        {
            if (!_combinationOperationOfEntityValuesDictionary.ContainsKey(targetProtocolID) && !targetProtocolID.Contains("#"))
            {
                _combinationOperationOfEntityValuesDictionary.Add(targetProtocolID, new Dictionary<int, double>());
            }
        }

        /// <summary>
        /// 새로 등록된 Protocol에 대한 2Way Valve 역산 예약어를 등록한다.
        /// </summary>
        private void RegisterTwoWayValvenEntity(string targetProtocolID)
        {
            if (!_twoWayValveValuesDictionary.ContainsKey(targetProtocolID) && !targetProtocolID.Contains("#"))
            {
                _twoWayValveValuesDictionary.Add(targetProtocolID, new Dictionary<int, double>());
            }
        }

        /// <summary>
        /// 디바이스 Add 이벤트 시 디바이스에 대한 합계를 갱신한다.
        /// </summary>
        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // Refreshes the total for the added device's class first, then the per-control-unit
            // counts; the event timestamp is carried only onto the class total entity.
            UpdateDeviceTotalNum(e.Device.Address, e.TimeStamp);
            UpdateTotalIndoors();
        }

        /// <summary>
        /// Channel별 및 전체 Indoor Number, Outdoor Number 값을 갱신한다.
        /// </summary>
        public void UpdateTotalIndoors()
        {
            // Frames hold the gadgets scanned in Initialize; with none, no counts are published.
            if(ServiceManager.DisplayService.Frames.Count == 0)
            {
                return;
            }

            /* Indoor, Outdoor Number를 세어 추가 */
            int indoorTotalCount = 0;
            int outdoorTotalCount = 0;
            // Counts are taken per control unit, and devices whose class is neither Indoor nor
            // Outdoor are not counted. Example: unit A with 3 indoor and 1 outdoor and unit B with
            // 2 indoor and none outdoor publish 1/3 and 0/2, then totals of 1 outdoor and 5
            // indoor.
            foreach (KeyValuePair<byte, ControlUnit> keyValuePair in ServiceManager.ControlLayerService.ControlUnits)
            {
                int currentIndoorCount = 0;
                int currentOutdoorCount = 0;
                foreach (KeyValuePair<int, DeviceUnit> deviceKeyValuePair in keyValuePair.Value.DeviceUnits)
                {
                    if (deviceKeyValuePair.Value.Address.Class == NAddress.AddressClass.Indoor)
                    {
                        currentIndoorCount++;
                    }
                    else if (deviceKeyValuePair.Value.Address.Class == NAddress.AddressClass.Outdoor)
                    {
                        currentOutdoorCount++;
                        outdoorTotalCount++;
                    }
                }

                indoorTotalCount += currentIndoorCount;

                DataEntity currentOutdoorCountEntity = new DataEntity();
                currentOutdoorCountEntity.NSenderAddress = new NAddress();
                // Each per-unit count carries the class, channel and set address of the control
                // unit it was counted for.
                currentOutdoorCountEntity.NSenderAddress.Class = keyValuePair.Value.Address.Class;
                currentOutdoorCountEntity.NSenderAddress.Channel = keyValuePair.Value.Address.Channel;
                currentOutdoorCountEntity.NSenderAddress.SetAddress = keyValuePair.Value.Address.SetAddress;
                currentOutdoorCountEntity.ID = "VAR_No_Outdoor_Unit";
                currentOutdoorCountEntity.NumericValue = currentOutdoorCount;
                currentOutdoorCountEntity.TextValue = currentOutdoorCount.ToString();
                currentOutdoorCountEntity.NCommandPacket.PacketType = NPacketType.Normal;
                // Per-unit counts are published even when zero, so a unit with no devices reports
                // 0.
                ServiceManager.CommunicationService.FlowEntityStream(currentOutdoorCountEntity); // 각 Channel 별로 outdoor 값을 갱신한다.

                DataEntity currentIndoorCountEntity = new DataEntity();
                currentIndoorCountEntity.NSenderAddress = new NAddress();
                currentIndoorCountEntity.NSenderAddress.Class = keyValuePair.Value.Address.Class;
                currentIndoorCountEntity.NSenderAddress.Channel = keyValuePair.Value.Address.Channel;
                currentIndoorCountEntity.NSenderAddress.SetAddress = keyValuePair.Value.Address.SetAddress;
                currentIndoorCountEntity.ID = "VAR_No_Indoor_Unit";
                currentIndoorCountEntity.NCommandPacket.PacketType = NPacketType.Normal;
                currentIndoorCountEntity.NumericValue = currentIndoorCount;
                currentIndoorCountEntity.TextValue = currentIndoorCount.ToString();
                ServiceManager.CommunicationService.FlowEntityStream(currentIndoorCountEntity); // 각 Channel 별로 indoor 값을 갱신한다.
            }

            DataEntity totalOutdoorCountEntity = new DataEntity();
            totalOutdoorCountEntity.NSenderAddress = new NAddress();
            // The totals carry only the selected unit's channel, so SelectedControlUnit must be
            // non-null here; with no control units both totals are published as 0.
            totalOutdoorCountEntity.NSenderAddress.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            totalOutdoorCountEntity.ID = "#Total_No_Outdoor_Unit";
            totalOutdoorCountEntity.NCommandPacket.PacketType = NPacketType.Normal;
            totalOutdoorCountEntity.NumericValue = outdoorTotalCount;
            totalOutdoorCountEntity.TextValue = outdoorTotalCount.ToString();
            ServiceManager.CommunicationService.FlowEntityStream(totalOutdoorCountEntity); // total outdoor 값을 갱신한다.

            DataEntity totalIndoorCountEntity = new DataEntity();
            totalIndoorCountEntity.NSenderAddress = new NAddress();
            totalIndoorCountEntity.NSenderAddress.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
            totalIndoorCountEntity.ID = "#Total_No_Indoor_Unit";
            totalIndoorCountEntity.NCommandPacket.PacketType = NPacketType.Normal;
            totalIndoorCountEntity.NumericValue = indoorTotalCount;
            totalIndoorCountEntity.TextValue = indoorTotalCount.ToString();
            ServiceManager.CommunicationService.FlowEntityStream(totalIndoorCountEntity); // total indoor 값을 갱신한다.
        }

        /// <summary>
        /// 인자로 들어 온 Protocol의 새로운 합을 계산한다.
        /// </summary>
        public void UpdateSumOfEntity(DataEntity dataEntity)
        {
            // Only registered IDs are summed. Values are stored per channel (keyed by its string
            // form) and per sender address Key, so a new reading from a device replaces its
            // earlier one instead of adding to it.
            if (_sumOfEntityValuesDictionary.ContainsKey(dataEntity.ID))
            {
                // A NaN reading is not stored, so it cannot turn the sum into NaN; the stored sum
                // is still re-published below.
                if (!double.IsNaN(dataEntity.NumericValue))
                {
                    // A new channel gets its inner dictionary here; the assignment after this
                    // block adds or overwrites the Key entry in either case.
                    if (!_sumOfEntityValuesDictionary[dataEntity.ID].ContainsKey(dataEntity.NSenderAddress.Channel.ToString()))
                    {
                        _sumOfEntityValuesDictionary[dataEntity.ID].Add(dataEntity.NSenderAddress.Channel.ToString(), new Dictionary<int,double>());
                        _sumOfEntityValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Channel.ToString()].Add(dataEntity.NSenderAddress.Key, 0d);
                    }

                    _sumOfEntityValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Channel.ToString()][dataEntity.NSenderAddress.Key] = dataEntity.NumericValue;
                }

                // Example: channel "1" holds key 10 = 3.5 and key 11 = 2.0; a new reading 4.0 from
                // key 11 overwrites 2.0, so the sum is 7.5 and is published as "#SUM_" plus the
                // ID.
                double sum = 0d;                               

                // False only when this channel has never received a non-NaN value; then nothing is
                // published.
                if (_sumOfEntityValuesDictionary[dataEntity.ID].ContainsKey(dataEntity.NSenderAddress.Channel.ToString()))
                {
                    foreach (double value in _sumOfEntityValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Channel.ToString()].Values)
                    {
                        double temp = (double)value;
                        sum += temp;
                    }
                
                    DataEntity entity = new DataEntity();
                    entity.ID = "#SUM_" + dataEntity.ID;
                    entity.NumericValue = sum;
                    // The sum is addressed to the triggering sender, so the result carries that
                    // sender's channel.
                    entity.NSenderAddress = dataEntity.NSenderAddress;
                    entity.NCommandPacket.PacketType = NPacketType.Normal;
                    ServiceManager.CommunicationService.FlowEntityStream(entity);
                }
            }
        }

        /// <summary>
        /// Add, Delete 이벤트 발생 시 현재 Class에 대한 Total Number Entity를 업데이트 한다.
        /// </summary>
        public void UpdateDeviceTotalNum(NAddress senderAddress, DateTime timeStamp)
        {          
            DataEntity dataEntity = new DataEntity();
            // The count is taken before the class switch below and is unused when the class is
            // neither Indoor nor Outdoor.
            dataEntity.NumericValue = ServiceManager.DeviceUnitService.FindDeviceUnits(senderAddress.Class).Count;
            dataEntity.NSenderAddress = senderAddress;
            dataEntity.NCommandPacket.PacketType = NPacketType.Normal;
            dataEntity.TimeStamp = timeStamp;

            switch (senderAddress.Class)
            {
                case NAddress.AddressClass.Indoor:
                    dataEntity.ID = "#IndoorUnit";
                    break;
                case NAddress.AddressClass.Outdoor:
                    dataEntity.ID = "#OutdoorUnit";
                    break;
                default:
                    return;
            }

            ServiceManager.CommunicationService.FlowEntityStream(dataEntity);            
        }

        /// <summary>
        /// 인자로 들어 온 Protocol 및 Address의 And 연산 값을 계산한다.
        /// </summary>
        public void UpdateAndOperationOfEntity(DataEntity dataEntity)
        {
            // Only registered flag IDs reach the calculation, and each sender Key keeps its latest
            // value per ID.
            if (_andOperationOfEntityValuesDictionary.ContainsKey(dataEntity.ID))/* dataEntity 등록 */
            {
                if (!_andOperationOfEntityValuesDictionary[dataEntity.ID].ContainsKey(dataEntity.NSenderAddress.Key))
                {
                    // The 0xFF placeholder is overwritten by the next assignment, so it never
                    // takes part in the calculation.
                    _andOperationOfEntityValuesDictionary[dataEntity.ID].Add(dataEntity.NSenderAddress.Key, 0xFF);
                }

                // Values are stored as received, so a flag must be exactly 1 to count as set in
                // the comparisons below.
                _andOperationOfEntityValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Key] = dataEntity.NumericValue;

                /* And Entity 계산 */
                if (_andOperationOfEntityValuesDictionary.ContainsKey(dataEntity.ID))
                {
                    double sum = 0d;
                    bool calculatable = false;
                    // The AND is computed only for Indoor senders that have reported both flags;
                    // otherwise sum stays 0, and 0 is still published.
                    if (dataEntity.NSenderAddress.Class == NAddress.AddressClass.Indoor)
                    {
                        if (_andOperationOfEntityValuesDictionary["ENUM_IN_DISCHAGE_TEMP_CONTROL"].ContainsKey(dataEntity.NSenderAddress.Key) &&
                            _andOperationOfEntityValuesDictionary["ENUM_IN_OPERATION_TYPE"].ContainsKey(dataEntity.NSenderAddress.Key))
                        {
                            calculatable = true;
                        }
                    }

                    if (calculatable)
                    {					
                        // Example: ENUM_IN_DISCHAGE_TEMP_CONTROL = 1 arrives while the stored
                        // ENUM_IN_OPERATION_TYPE for the same Key is 1, giving 1; a stored type of
                        // 2 gives 0. A registered ID that matched by Contains but equals neither
                        // case leaves sum at 0.
                        switch (dataEntity.ID)
                        {
                            case "ENUM_IN_DISCHAGE_TEMP_CONTROL":
                                sum = ((dataEntity.NumericValue == 1 && _andOperationOfEntityValuesDictionary["ENUM_IN_OPERATION_TYPE"][dataEntity.NSenderAddress.Key] == 1)? 1 : 0);
                                break;
                            case "ENUM_IN_OPERATION_TYPE":
                                sum = ((dataEntity.NumericValue == 1 && _andOperationOfEntityValuesDictionary["ENUM_IN_DISCHAGE_TEMP_CONTROL"][dataEntity.NSenderAddress.Key] == 1) ? 1 : 0);
                                break;                                 
                        }
                    }

                    // The published entity is a clone of the input with only ID and NumericValue
                    // replaced here.
                    DataEntity entity = dataEntity.Clone();
                    entity.ID = "ENUM_IN_DISCHARGE_AIR_CONTROL_USE";
                    entity.NumericValue = sum;
                    ServiceManager.CommunicationService.FlowEntityStream(entity);
                }
            }
        }

        /// <summary>
        /// 인자로 들어 온 Protocol 및 Address의 조합 연산 값을 계산한다.
        /// </summary>
        public void UpdateCombinationOperationOfEntity(DataEntity dataEntity)
        {
            // Uses the same registration pattern as the And update; each sender Key keeps its
            // latest value for each of the three IDs.
            if (_combinationOperationOfEntityValuesDictionary.ContainsKey(dataEntity.ID)) /*dataEntity 등록*/
            {
                if (!_combinationOperationOfEntityValuesDictionary[dataEntity.ID].ContainsKey(dataEntity.NSenderAddress.Key))
                {
                    _combinationOperationOfEntityValuesDictionary[dataEntity.ID].Add(dataEntity.NSenderAddress.Key, 0xFF);
                }

                _combinationOperationOfEntityValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Key] = dataEntity.NumericValue;

                if (_combinationOperationOfEntityValuesDictionary.ContainsKey(dataEntity.ID))   /*combinationOperationOfEntity 계산*/
                {
                    // -1 stands for no result. It is published when the sender is not Indoor, has
                    // not reported all three IDs, or does not have operation power and water
                    // heater power both equal to 1.
                    double sum = -1;
                    bool calculatable = false;
                    if (dataEntity.NSenderAddress.Class == NAddress.AddressClass.Indoor)
                    {
                        if (_combinationOperationOfEntityValuesDictionary["ENUM_in_operation_power"].ContainsKey(dataEntity.NSenderAddress.Key) &&
                            _combinationOperationOfEntityValuesDictionary["ENUM_IN_WATER_HEATER_POWER"].ContainsKey(dataEntity.NSenderAddress.Key) &&
                            _combinationOperationOfEntityValuesDictionary["ENUM_IN_3WAY_VALVE"].ContainsKey(dataEntity.NSenderAddress.Key))
                        {
                            calculatable = true;
                        }
                    }

                    if (calculatable)
                    {
                        // Whichever of the three IDs arrives, the result is the stored 3-way valve
                        // value when operation power and water heater power are both 1. Example:
                        // power 1, heater 1 and valve 1 give 1; heater 0 gives -1.
                        switch (dataEntity.ID)
                        {
                            case "ENUM_in_operation_power":
                                if (dataEntity.NumericValue == 1 && (_combinationOperationOfEntityValuesDictionary["ENUM_IN_WATER_HEATER_POWER"][dataEntity.NSenderAddress.Key] == 1))
                                {
                                    sum = _combinationOperationOfEntityValuesDictionary["ENUM_IN_3WAY_VALVE"][dataEntity.NSenderAddress.Key];
                                }
                                break;
                            case "ENUM_IN_WATER_HEATER_POWER":
                                if (dataEntity.NumericValue == 1 && (_combinationOperationOfEntityValuesDictionary["ENUM_in_operation_power"][dataEntity.NSenderAddress.Key] == 1))
                                {
                                    sum = _combinationOperationOfEntityValuesDictionary["ENUM_IN_3WAY_VALVE"][dataEntity.NSenderAddress.Key];
                                }
                                break;
                            case "ENUM_IN_3WAY_VALVE":
                                if (_combinationOperationOfEntityValuesDictionary["ENUM_in_operation_power"][dataEntity.NSenderAddress.Key] == 1 && (_combinationOperationOfEntityValuesDictionary["ENUM_IN_WATER_HEATER_POWER"][dataEntity.NSenderAddress.Key] == 1))
                                {
                                    // Here the incoming value is the valve step itself, so a new
                                    // step is published directly while both power flags are 1.
                                    sum = dataEntity.NumericValue;
                                }
                                break;
                        } 
                    }

                    DataEntity entity = dataEntity.Clone();
                    entity.ID = "ENUM_IN_COMBINATION_OPERATION";
                    entity.NumericValue = sum;
                    // The cast to int truncates, so 1.0 selects the "Hydro_Power" text and 0.0 the
                    // "Hydro_NormalPower" text; -1 and any other valve value show "-".
                    switch ((int)sum)
                    {
                        case 0:
                            entity.TextValue = TalbeNia.Shared.LocalText.GetInstance().GetAppText("Hydro_NormalPower");
                            break;
                        case 1:
                            entity.TextValue = TalbeNia.Shared.LocalText.GetInstance().GetAppText("Hydro_Power");
                            break;
                        default:
                            entity.TextValue = "-";
                            break;
                    }
                    // Published on every registered update, including the -1 case, so the
                    // displayed state is reset when the conditions no longer hold.
                    ServiceManager.CommunicationService.FlowEntityStream(entity);
                }
            }
        }

        /// <summary>
        /// 2-Way (CHILLER) valve opening & FSV 4061 도입 여부에 따른 2-Way Valve 1, 2 연산 값을 계산한다.
        /// </summary>
        public void UpdateTwoWayValveEntity(DataEntity dataEntity)
        {
            bool updatable = false;
            double fsv_exist_val = -1;
            double twoWay_valve_val = -1;

            /* dataEntity 등록 */
            if (_twoWayValveValuesDictionary.ContainsKey(dataEntity.ID))
            {
                // Unlike the And and combination updates, no Indoor class check is made; the only
                // requirement is that this Key has reported both IDs.
                if (!_twoWayValveValuesDictionary[dataEntity.ID].ContainsKey(dataEntity.NSenderAddress.Key))
                {
                    _twoWayValveValuesDictionary[dataEntity.ID].Add(dataEntity.NSenderAddress.Key, 0xFF);
                }

                _twoWayValveValuesDictionary[dataEntity.ID][dataEntity.NSenderAddress.Key] = dataEntity.NumericValue;

                /* Update 여부 확인 */
                if (_twoWayValveValuesDictionary["ENUM_IN_FSV_4061"].ContainsKey(dataEntity.NSenderAddress.Key) &&
                    _twoWayValveValuesDictionary["ENUM_IN_2WAY_VALVE"].ContainsKey(dataEntity.NSenderAddress.Key))
                {
                    updatable = true;
                }

                /* 2-way valve2 계산 */
                if (updatable)
                {
                    switch (dataEntity.ID)
                    {
                        case "ENUM_IN_FSV_4061":
                            // When the FSV flag is 1, a stored valve value v from 0 to 3 becomes 3
                            // - v, which flips both of its bits; with any other FSV value, v
                            // passes through unchanged. Example: FSV 1 with a stored valve value
                            // of 1 gives 2.
                            twoWay_valve_val = _twoWayValveValuesDictionary["ENUM_IN_2WAY_VALVE"][dataEntity.NSenderAddress.Key];

                            /* 2Way 열렸고 FSV가 열렸을 때 */
                            if (dataEntity.NumericValue == 1)
                            {
                                /* 둘 다 꺼진 상태일 때 3으로 강제 세팅 */
                                if (twoWay_valve_val == 0)
                                {
                                    twoWay_valve_val = 3;
                                }
                                /* 계산 */
                                else
                                {
                                    if (twoWay_valve_val == 1)
                                        twoWay_valve_val = 2;
                                    else if (twoWay_valve_val == 2)
                                        twoWay_valve_val = 1;
                                    else if (twoWay_valve_val == 3)
                                        twoWay_valve_val = 0;
                                }
                            }
                            break;
                        case "ENUM_IN_2WAY_VALVE":
                            fsv_exist_val = _twoWayValveValuesDictionary["ENUM_IN_FSV_4061"][dataEntity.NSenderAddress.Key];
                            // Applies the same mapping as the FSV branch, but to the incoming
                            // valve value and checked against the stored FSV flag.
                            twoWay_valve_val = dataEntity.NumericValue;

                            /* FSV 열려있고 2Way 열렸을 때 */
                            if (fsv_exist_val == 1)
                            {
                                /* 2Way 닫혔으면 3으로 강제 세팅 */
                                if (dataEntity.NumericValue == 0)
                                {
                                    twoWay_valve_val = 3;
                                }
                                /* 계산 */
                                else
                                {
                                    if (dataEntity.NumericValue == 1)
                                        twoWay_valve_val = 2;
                                    else if (dataEntity.NumericValue == 2)
                                        twoWay_valve_val = 1;
                                    else if (dataEntity.NumericValue == 3)
                                        twoWay_valve_val = 0;
                                }
                            }
                            break;
                    }

                    DataEntity entity_1 = dataEntity.Clone();
                    DataEntity entity_2 = dataEntity.Clone();

                    entity_1.ID = "ENUM_IN_2WAY_VALVE1";
                    entity_2.ID = "ENUM_IN_2WAY_VALVE2";

                    // Bit 0 of the value drives VALVE1 and bit 1 drives VALVE2: 0 gives 0/0, 1
                    // gives 1/0, 2 gives 0/1, 3 gives 1/1, and anything outside 0 to 3 gives 0/0.
                    // Example: FSV 0 with valve 1 gives VALVE1 1 and VALVE2 0; FSV 1 with valve 1
                    // maps to 2, giving VALVE1 0 and VALVE2 1.
                    if (twoWay_valve_val == 0)
                    {
                        entity_1.NumericValue = 0;
                        entity_2.NumericValue = 0;
                    }
                    else if (twoWay_valve_val == 1)
                    {
                        entity_1.NumericValue = 1;
                        entity_2.NumericValue = 0;
                    }
                    else if (twoWay_valve_val == 2)
                    {
                        entity_1.NumericValue = 0;
                        entity_2.NumericValue = 1;
                    }
                    else if (twoWay_valve_val == 3)
                    {
                        entity_1.NumericValue = 1;
                        entity_2.NumericValue = 1;
                    }
                    else
                    {
                        entity_1.NumericValue = 0;
                        entity_2.NumericValue = 0;
                    }

                    // Both halves are published on every qualifying update, even when their values
                    // have not changed.
                    ServiceManager.CommunicationService.FlowEntityStream(entity_1);
                    ServiceManager.CommunicationService.FlowEntityStream(entity_2);
                }
            }
        }
    }
}
