/*
 * Runs a remote-control window for indoor air-conditioning and hot-water units. It keeps a
 * ListView of the indoor units on the selected control unit's channel and turns user actions into
 * write packets. The constructor builds the view, calls Initialize to bind _uiUnitList, subscribes
 * to the display, control-layer and device services, and then adds six columns whose Names are
 * data entity IDs. Device-added and control-unit-changed events add rows keyed by address, and
 * data-entity updates write text into the matching row and column. ExecuteRemocon passes the
 * chosen action and string value to SetRemoconValue, wraps a multi-unit selection into one
 * broadcast packet with address bitmasks, and sends it through the communication service.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using TalbeNia.Shared;
using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.View;
using Action = TalbeNia.View.Action;

using TalbeNia.Shared.NASA;

namespace TalbeNia.Controller
{
    /// <summary>
    /// Owns one RemoconView and one RemoconComCheckView for its lifetime. Every row it adds is tied
    /// to a device address through the row's ImageKey, and every cell is tied to a data entity ID
    /// through the cell's Name.
    /// </summary>
    public class RemoconController
    {
        /// <summary>
        /// Uses when sending packet to other controllers.
        /// </summary>
        /// <remarks>
        /// PacketSent event로 보냄.
        /// </remarks>
        public event EventHandler<PacketSentEventArgs> PacketSent;

        #region properties
        /// <summary>
        /// To get a List View of Indoor units.
        /// </summary>
        public ListView IndoorUnitList { get { return _uiUnitList; } }
        #endregion

        #region Private 필드

        /// <summary>
        /// Created in the constructor before Initialize runs, because Initialize reads the view's
        /// list control.
        /// </summary>
        private RemoconView _remoconView;

        /// <summary>
        /// And call the Remocon communicaion check view
        /// </summary>
        private RemoconComCheckView _remoconComCheckView;

        /// <summary>
        /// The same ListView instance that the view shows, so rows added or edited here appear in
        /// the window directly. It stays null until Initialize has run.
        /// </summary>
        private ListView _uiUnitList;

        // 20160219 error remocon
        private bool _isTempUnit;

        // packet queueing at send PacketBuffer
        private Queue<byte[]> _bufferedPacket;

        #endregion


        #region Constructor


        /// <summary>
        /// Create instance and connect component and function related MainView
        /// </summary>

        public RemoconController() // 20121116
        {
            // The view must exist before Initialize, which calls the view's own Initialize and
            // then takes its _uiUnitList.
            _remoconView = new RemoconView(this);
            _remoconComCheckView = new RemoconComCheckView();

            // 100 is only the starting capacity. A Queue grows past it as items are added.
            _bufferedPacket = new Queue<byte[]>(100);

            // 원격제어 초기화 
            Initialize();

            // 20130403 RemoconView DataEntityUpdated event add
            ServiceManager.DisplayService.DataEntityUpdated += (sender, e) => { UpdateFromDataEntity(e.DataEntity); };

            // subscribe controlUnitChanged event
            ServiceManager.ControlLayerService.ControlUnitChanged += new EventHandler<ControlUnitChangedEventArgs>(ControlLayerService_ControlUnitChanged);

            // subscribe DeviceAdded event 
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);

            // TalbeNia.PacketSend event add
            PacketSent += new EventHandler<PacketSentEventArgs>(ServiceManager.CommunicationService.Remocon_PacketSent);

            //원격제어 리스트뷰 columns Add //20121116
            ColumnHeader columnAddr = new ColumnHeader("ADDR");
            // The string passed to the ColumnHeader constructor becomes its ImageKey, not its key.
            // The Name set below is what Columns.ContainsKey and name lookups match.
            ColumnHeader columnNumber = new ColumnHeader("Model");
            ColumnHeader lFlag1 = new ColumnHeader("ENUM_in_operation_power");
            ColumnHeader lFlag2 = new ColumnHeader("ENUM_in_operation_mode_real");
            ColumnHeader lFlag3 = new ColumnHeader("VAR_in_temp_target_f");//20120109
            ColumnHeader lFlag4 = new ColumnHeader("ENUM_in_fan_mode_real");

            //define
            columnAddr.Name = "Addr"; //"ADDR";
            columnAddr.TextAlign = HorizontalAlignment.Center;
            // Column Names are set to data entity IDs so that UpdateFromDataEntity can find a
            // column by dataEntity.ID and write into the cell of the same name.
            columnNumber.Name = "VAR_in_model_information"; //"Model";
            columnNumber.TextAlign = HorizontalAlignment.Center;
            lFlag1.Name = "ENUM_in_operation_power"; //"Power";
            lFlag1.TextAlign = HorizontalAlignment.Center;
            lFlag2.Name = "ENUM_in_operation_mode_real"; //"OpMode";
            lFlag2.TextAlign = HorizontalAlignment.Center;
            lFlag3.Name = "VAR_in_temp_target_f"; //"SetTemp";
            lFlag3.TextAlign = HorizontalAlignment.Center;
            lFlag4.Name = "ENUM_in_fan_mode_real"; //"FanSpeed";
            lFlag4.TextAlign = HorizontalAlignment.Center;

            //text
            columnAddr.Text = LocalText.GetInstance().GetDomainText("Idiom_Address");
            // Header captions come from localized domain text, so they are independent of the
            // Names used for lookups.
            columnNumber.Text = LocalText.GetInstance().GetDomainText("Idiom_Model");
            lFlag1.Text = LocalText.GetInstance().GetDomainText("Idiom_Power");
            lFlag2.Text = LocalText.GetInstance().GetDomainText("Idiom_OpMode");
            lFlag3.Text = LocalText.GetInstance().GetDomainText("Indoor_SetTemp");
            lFlag4.Text = LocalText.GetInstance().GetDomainText("Indoor_FanSpeed");

            //Width
            columnAddr.Width = 45;
            // The model column starts at 120 pixels, but UpdateListViewItem sets it to 50 every
            // time a row is added.
            columnNumber.Width = 120;
            lFlag1.Width = 60;
            lFlag2.Width = 65;
            lFlag3.Width = 65;
            lFlag4.Width = 60;

            // The add order fixes the column indexes. UpdateListViewItem reads the Names of
            // columns 1 to 5 by index to name each row's cells.
            _uiUnitList.Columns.Add(columnAddr);
            _uiUnitList.Columns.Add(columnNumber);
            _uiUnitList.Columns.Add(lFlag1);
            _uiUnitList.Columns.Add(lFlag2);
            _uiUnitList.Columns.Add(lFlag3);
            _uiUnitList.Columns.Add(lFlag4);

            // Rows sort by the first cell's text, which is the address padded to two digits. For
            // example, "05" sorts before "12", so for addresses 0 to 99 the text order matches the
            // numeric order.
            _uiUnitList.Sorting = SortOrder.Ascending;

        }

        #endregion

        #region DisposeView
        /// <summary>
        /// FOTA V15 Start
        /// Remocon 종료 시 객체 해제 
        /// </summary>
        public void DisposeRemoconView()
        {
            // Does nothing when the view is already null. The view is not set to null here, so a
            // second call disposes it again.
            if (_remoconView != null)
            {
                try
                {
                    // Any exception from Dispose is caught and dropped, so the DeviceAdded handler
                    // below is still removed.
                    _remoconView.Dispose();
                }
                catch (Exception)
                {
                }
                
                // A new delegate instance still unsubscribes, because delegate equality compares
                // the target object and the method. Only the DeviceAdded handler is detached in
                // this method.
                ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            }
        }
        #endregion

        #region Initialize

        /// <summary>
        /// The constructor calls this, and it can be called again later. Each call clears the list
        /// and reads the temperature unit again.
        /// </summary>
        public void Initialize()
        {
            // Must run before _uiUnitList is taken from the view below, so that the list control
            // is ready.
            _remoconView.Initialize();

            _remoconView.StartPosition = FormStartPosition.CenterScreen;

            _uiUnitList = _remoconView._uiUnitList;
            // Clears rows but keeps the columns, so calling this again leaves the constructor's
            // columns in place.
            _uiUnitList.Items.Clear();

            // The Celsius setting selects the Celsius limits in the SetTemp methods. Every other metric
            // uses the Fahrenheit limits.
            if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Celsius)
            {
                // Read once here. A change to the configured metric later takes effect in the
                // SetTemp methods only after Initialize runs again.
                _isTempUnit = true;
            }
            else
            {
                _isTempUnit = false;
            }
        }

        #endregion

        #region Private Method
        
        #region DisableNetworkReset
        // 2012.02.24.
        // Nwork Address 제거
        public void DisableNetworkResetView()
        {
            // Forwards to the view, which handles the network-reset control itself.
            _remoconView.DisableNetworkReset();
        }
        #endregion

        #region ToggleShow
        /// <summary>
        /// The show argument is not read. The current Visible state alone decides: a hidden view is
        /// shown and a visible one is hidden.
        /// </summary>
        public void ToggleShow(Boolean show) // 20121116
        {
            if (!_remoconView.Visible)
                _remoconView.Show();
            else
                _remoconView.Hide();
        }
        #endregion

        #region CreateComCheckView
        public void CreateComCheckView()
        {
            // Shows the communication-check window created in the constructor. The same instance
            // is reused on each call.
            _remoconComCheckView.Show();
        }
        #endregion

        #region GetDevice
        /// <summary>
        /// 20150522 Add Key factors that were in Service
        /// </summary>
        /// <param name="address"></param>
        /// <returns></returns>
        public DeviceUnit GetDevice(NAddress address)
        {
            // Looks the unit up through the device unit service and adds no logic of its own.
            return ServiceManager.DeviceUnitService.GetDeviceUnit(address);
        }
        #endregion

        #region SelectAllIndoor
        /// <summary>
        /// Select all Indoors while pressing the listview
        /// </summary>
        public void SelectAllIndoor()
        {
            // Sets Selected on each row in the list, so the view's selection handlers see every
            // indoor unit.
            foreach (ListViewItem item in _uiUnitList.Items)
            {
                item.Selected = true;
            }
        }
        #endregion

        #region DeSelectAllIndoor
        /// <summary>
        /// Release the Select all Indoors while pressing the listview
        /// </summary>
        public void DeSelectAllIndoor()
        {
            foreach (ListViewItem item in _uiUnitList.Items)
            {
                item.Selected = false;
            }
        }
        #endregion

        #region SettingTemperature
        /// <summary>
        /// setting chage temperature.
        /// </summary>
        /// <param name="temp"></param>
        /// <returns>return a tempeature of value.</returns>
        public int SetTempUp(int temp)//20121116
        {
            // Raises the value one degree at a time up to 30 in Celsius or 86 in Fahrenheit. For
            // example, 29 becomes 30, while 30 stays 30. A value already above the limit, such as
            // 90 in Fahrenheit, is returned unchanged rather than pulled down.
            if (_isTempUnit == true)//C
            {
                if (temp < 30)
                {
                    temp = temp + 1;
                }
            }
            else //F
            {
                if (temp < 86)
                {
                    temp = temp + 1;
                }
            }

            return temp;
        }

        /// <summary>
        /// Lowers the value one degree at a time down to 18 in Celsius or 64 in Fahrenheit. For
        /// example, 19 becomes 18, while 18 stays 18. A value already below the floor is returned
        /// unchanged.
        /// </summary>
        public int SetTempDown(int temp)//20121116
        {
            if (_isTempUnit == true)//C
            {
                if (temp > 18)
                {
                    temp = temp - 1;
                }
            }
            else //F
            {
                if (temp > 64)
                {
                    temp = temp - 1;
                }
            }

            return temp;
        }

        // 20160219 error remocon
        public int SetTempDownHeat(int temp)
        {
            // Same step as SetTempDown, but with lower floors of 16 in Celsius and 61 in
            // Fahrenheit. For example, 17 becomes 16 here, where SetTempDown would stop at 18.
            if (_isTempUnit == true)//C
            {
                if (temp > 16)
                {
                    temp = temp - 1;
                }
            }
            else //F
            {
                if (temp > 61)
                {
                    temp = temp - 1;
                }
            }

            return temp;
        }
        #endregion

        #region OnPacketSentEvent
        /// <summary>
        /// Raise PacketSent event with the given packet data.
        /// </summary>
        /// <param name="data"></param>
        private void OnPacketSentEvent(byte[] data)
        {
            // The null check covers the case of no subscribers. The constructor subscribes the
            // communication service, so once it has run there is at least one handler.
            if (PacketSent != null)
            {
                PacketSent(this, new PacketSentEventArgs(data));
            }
        }
        #endregion

        #region UpdateFromDataEntity
        /// <summary>
        /// Update values related to DataEntity to original values.
        /// </summary>
        /// <param name="dataEntity"></param>
        private void UpdateFromDataEntity(DataEntity dataEntity)
        {
            // Only entities whose ID equals a column Name can change a cell. Other entity IDs pass
            // through without effect.
            string dataEntityID = dataEntity.ID;
            bool updatedFlag = false;

            // 20121130 remocon에 나오지 않던 문제 
            // BLDC형 실내기의 출력 되는 데이터 갱신
            if (ServiceManager.ControlLayerService.ControlUnits.Count > 0
                && dataEntity.NSenderAddress.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                if (_uiUnitList.Columns.ContainsKey(dataEntityID))
                {
                    foreach (ListViewItem lItem in _uiUnitList.Items)
                    {
                        // A row belongs to a sender when its ImageKey equals the sender address
                        // Key as text, which is how UpdateListViewItem creates rows. Only the
                        // first match is updated.
                        if (lItem.ImageKey == dataEntity.NSenderAddress.Key.ToString())
                        {
                            // The cell is found by its Name, which UpdateListViewItem set to the
                            // column's entity ID.
                            lItem.SubItems[dataEntityID].Text = dataEntity.TextValue;
                            updatedFlag = true;
                            break;
                        }
                    }

                    // When no row exists, a new one is created with dashes in every cell. This
                    // entity's value is not written to it in this call, so the cell fills on the
                    // next update for that column.
                    if (!updatedFlag)
                    {
                        // 삽입된 유닛이 리모컨 ListView에 삽입되지 않았을 경우 추가로 삽입하여 값을 갱신한다.
                        UpdateListViewItem(dataEntity.NSenderAddress);
                    }
                }
            }
        }
        #endregion

        #region UpdateListViewItem
        /// <summary>
        /// view an indoor unit list along with DeviceUnit passed
        /// </summary>
        /// <param name="addressFound">view unit which unit</param>
        private void UpdateListViewItem(NAddress addressFound)
        {
            // Cell 0 holds the set address as two digits, for example 5 becomes "05". Cells 1 to 5
            // are named after the entity-ID columns, so UpdateFromDataEntity can address each cell
            // by ID.
            string[] columnNames = new string[6];
            columnNames[0] = addressFound.SetAddress.ToString("D2");
            columnNames[1] = _uiUnitList.Columns[1].Name;
            // Sets the model column width again each time a row is added, overriding the
            // constructor's 120.
            _uiUnitList.Columns[1].Width = 50;
            columnNames[2] = _uiUnitList.Columns[2].Name;
            columnNames[3] = _uiUnitList.Columns[3].Name;
            columnNames[4] = _uiUnitList.Columns[4].Name;
            columnNames[5] = _uiUnitList.Columns[5].Name;

            string[] subItems = new string[] 
                { 
                    columnNames[0],
                    "-",
                    "-",
                    "-",
                    "-",
                    "-"
                };

            // The second argument is the row's ImageKey. The address Key stored there as text is
            // what UpdateFromDataEntity matches rows against.
            ListViewItem item = new ListViewItem(subItems, addressFound.Key.ToString());
            // With ascending sorting on, the row is placed by its address text rather than
            // appended at the end.
            _uiUnitList.Items.Add(item);

            for (int i = 0; i < columnNames.Length; i++)
            {
                // Naming each cell after its column lets SubItems[dataEntityID] find it later.
                // Cell 0 is named with the address text, not "Addr".
                item.SubItems[i].Name = columnNames[i];
                // A GadgetEntity is built for each cell with the row's key and the column name.
                // Its Name comes from column 2's caption, and columns 2 and 3 get a text style and
                // FlagValueShowMax set to 1.
                GadgetEntity gadget = new GadgetEntity(new DisplayKEY(addressFound.Key, columnNames[i]), ServiceManager.ConfigService.CurrentMetric, false);

                gadget.Name = _uiUnitList.Columns[2].Text;
                if (i == 2) gadget.Type = GagetEntityStyle.Text;
                else if (i == 3) gadget.FlagValueShowMax = 1;
            }
        }
        #endregion

        #region DeviceAdded
        /// <summary>
        /// Handles both live device additions and the replay in
        /// ControlLayerService_ControlUnitChanged. It adds a row without first checking for an
        /// existing one.
        /// </summary>
        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            try
            {
                NAddress address = e.Device.Address;

                // Only indoor units get rows. Every other address class is skipped.
                if (address.Class != NAddress.AddressClass.Indoor)
                {
                    return;
                }

                // The count check guards the SelectedControlUnit read. The device's channel must
                // equal the selected control unit's channel for a row to be added.
                if (ServiceManager.ControlLayerService.ControlUnits.Count > 0
                    && address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
                {
                    UpdateListViewItem(address);
                }
            }
            catch (Exception)
            {
                // Any exception, including one from a missing selected control unit, is written to
                // the console and not rethrown, so the service raising the event carries on.
                Console.WriteLine("Exception occurred in remoteController");
            }
        }
        #endregion

        #region Set Remocon Value

        /// <summary>
        /// Builds the command packet for one action. The incoming commandPacket is returned
        /// unchanged for actions with no case here.
        /// </summary>
        private NPacket SetRemoconValue(NAddress address, Action action, string value, NPacket commandPacket)
        {
            // For the limit actions, data packs the setpoint in tenths of a degree into the upper
            // 16 bits.
            int data = 0;
            // Placed in the second-lowest byte of the set-limit values only. The four Clear
            // actions leave the lower 16 bits zero.
            int data2 = 96; // 2byte 후에 나머지 20도로 고정

            switch (action)
            {
                // Any value other than "on", including null or "On", sends 0 to the power address.
                case Action.Power:
                    //IDU Power
                    if (value == "on")
                    {
                        commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.ACTIVE_POWER_INDOOR, 1); //Power ON
                    }
                    else
                    {
                        commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.ACTIVE_POWER_INDOOR, 0);
                    }
                    break;

                case Action.ACMode: //IDU Mode Change
                    // A mode or fan value not listed here leaves commandPacket unchanged, which is
                    // null when the call comes from ExecuteRemocon. The bulk path then sends
                    // nothing and returns false.
                    switch (value)
                    {
                        case "auto":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.OPERATION_MODE, 0); //auto heat
                            break;
                        case "cool":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.OPERATION_MODE, 1); //Cool
                            break;
                        case "dry":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.OPERATION_MODE, 2); //Dry
                            break;
                        case "fan":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.OPERATION_MODE, 3); //Fan
                            break;
                        case "heat":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.OPERATION_MODE, 4); //Heat
                            break;
                    }
                    break;

                case Action.FanSpeed:  //IDU Fan Speed Change
                    switch (value)
                    {
                        case "auto":
                            // Fan codes are auto 0, low 1, mid 2 and high 3. Any other string
                            // leaves commandPacket as passed in.
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.DI_FAN_OUTPUT, 0); //FAN_AUTO
                            break;
                        case "high":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.DI_FAN_OUTPUT, 3); //FAN_HIGH
                            break;
                        case "mid":
                            // 2017-07-24, 윗단 수정으로 string 타입으로 변경됨
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.DI_FAN_OUTPUT, 2); //FAN_MID(MEDIUM)
                            break;
                        case "low":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.DI_FAN_OUTPUT, 1); //FAN_LOW
                            break;
                    }
                    break;

                case Action.ACTemp:  //IDU TempChange 80 to 2 bytes
                    // Double.Parse throws on non-numeric text and uses the current culture's
                    // decimal separator. The int cast truncates toward zero, so "24.5" is sent as
                    // 245 and "24.57" as 245.
                    double idufahrenheit = Double.Parse(value);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.GLB_SETTEMP_ADJUST, ((int)(idufahrenheit * 10)));
                    break;

                case Action.Level:  //IDU Level Change
                    // The value is sent as parsed, with no range check, to the raw write address
                    // 16410.
                    int level = int.Parse(value);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, 16410, level);
                    break;

                case Action.CoolLowerLimit: // 냉방 하한 온도 설정
                    // Example: "18.5" gives 185. 185 shifted left by 16 is 0xB90000, adding 96
                    // shifted left by 8 (0x6000) gives 0xB96000, which is 12148736. Truncate drops
                    // extra decimals, so "18.57" also gives 185.
                    double CoolLowerTemp = Math.Truncate(Double.Parse(value) * 10); //소수점 한자리까지 나오게 10을 곱함
                    data = Convert.ToInt32(CoolLowerTemp) << 16;//윗자리 2바이트는 설정값 ex)18.0 * 10, 아래 2바이트는 세팅 후 기존 온도 32도로 아무값이나 넣어도 작동됨.
                    data = data + (data2 << 8);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_COOLLOW, data);
                    break;

                case Action.CoolUpperLimit: // 냉방 상한 온도 설정 
                    double CoolUpperTemp = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(CoolUpperTemp) << 16;
                    data = data + (data2 << 8);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_COOLHIGH, data);
                    break;

                case Action.HeatLowerLimit: // 난방 하한 온도 설정
                    double HeatLowerTemp = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(HeatLowerTemp) << 16;
                    data = data + (data2 << 8);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_HEATLOW, data);
                    break;

                case Action.HeatUpperLimit: // 난방 상한 온도 설정
                    double HeatUpperTemp = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(HeatUpperTemp) << 16;
                    data = data + (data2 << 8);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_HEATHIGH, data);
                    break;

                case Action.CoolLowerLimitClear: // 냉방 하한 온도 설정 해제
                    // Clearing uses the same address as setting but sends only the upper half. For
                    // example, "18.0" gives 180 shifted left by 16, which is 0xB40000, with the
                    // lower 16 bits zero.
                    double CoolLowerTempCancelMode = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(CoolLowerTempCancelMode) << 16;
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_COOLLOW, data);
                    break;

                case Action.CoolUpperLimitClear: // 냉방 상한 온도 설정 해제
                    double CoolUpperTempCancelMode = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(CoolUpperTempCancelMode) << 16;
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_COOLHIGH, data);
                    break;

                case Action.HeatLowerLimitClear: // 난방 하한 온도 설정 해제
                    double HeatLowerTempCancelMode = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(HeatLowerTempCancelMode) << 16;
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_HEATLOW, data);
                    break;

                case Action.HeatUpperLimitClear: // 난방 상한 온도 설정 해제
                    double HeatUpperTempCancelMode = Math.Truncate(Double.Parse(value) * 10);
                    data = Convert.ToInt32(HeatUpperTempCancelMode) << 16;
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_HEATHIGH, data);
                    break;

                case Action.ModeLimitClear: // 냉방, 난방 상한하한 설정 해제
                    // The whole integer is written to the mode-setting address. Int32.Parse
                    // rejects decimals and non-numeric text with an exception.
                    int runModeCancelMode = Int32.Parse(value);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_COOLHEATCHANGEMODE.ADR_CONTROL_MODESETTING, runModeCancelMode);
                    break;

                case Action.TemperatureSensor: // 운전가능온도 (자동, 냉방, 난방, 제습) 설정
                    // Sends the parsed value to a single address, where RefreshSensorType writes 0
                    // by broadcast.
                    int temperatureSensor = Int32.Parse(value);
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.MD_TEMP_SENSOR_SEL, temperatureSensor);
                    break;

                case Action.WaterPower: //Hot water On/Off
                    // As with Power, anything other than exactly "on" turns hot water off.
                    if (value == "on")
                    {
                        commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_POWER, 1);
                    }
                    else
                    {
                        commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_POWER, 0);
                    }
                    break;

                case Action.WaterMode: //Hot water mode, read back as HotWaterMode
                    switch (value)
                    {
                        // Hot-water mode codes are force 0, save 1, normal 2 and power 3. Other
                        // strings leave commandPacket unchanged.
                        case "force":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_MODE, 0);
                            break;
                        case "save":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_MODE, 1);
                            break;
                        case "normal":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_MODE, 2);
                            break;
                        case "power":
                            commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_MODE, 3);
                            break;
                    }
                    break;

                case Action.WaterTemp: //Hot water set temperature, in tenths of a degree
                    // Tenths of a degree with the cast truncating toward zero, for example "45.5"
                    // becomes 455.
                    commandPacket = NPacket.Create(address, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.HOT_WATER_SETTEMP, ((int)(Double.Parse(value) * 10)));
                    break;
            }
            return commandPacket;
        }
        #endregion 

        #endregion


        #region Event Handler
        /// <summary>
        /// If ControlUnitChanged even, view IduListView
        /// </summary>
        void ControlLayerService_ControlUnitChanged(object sender, ControlUnitChangedEventArgs e)
        {
            // Rows from the previous control unit are removed first, so the replay below rebuilds
            // the list from scratch rather than adding a second row per device.
            _uiUnitList.Items.Clear();

            //리모컨 ListView 그림 그 다른 ControllUnit에 있었던 실내기 state 반영 
            foreach (KeyValuePair<int, DeviceUnit> addressUnitPair in e.NewControlUnit.DeviceUnits)
            {
                // Rows are added for all of a unit's devices before its entities are replayed.
                // Each entity then finds its row instead of creating a blank one. Devices are
                // filtered by the selected control unit's channel inside the handler.
                DeviceUnitService_DeviceAdded(this, new DeviceAddedEventArgs(addressUnitPair.Value, DateTime.Now));

                foreach (KeyValuePair<String, DataEntity> dataEntityPair in addressUnitPair.Value.DataEntities)
                {
                    // Each stored entity goes through the same path as a live update, so cells
                    // whose ID matches a column show the last known value.
                    UpdateFromDataEntity(dataEntityPair.Value);
                }
            }
        }
        #endregion

        #region 원격 전송기능 메서드

        /// <summary>
        /// 원격제어 각각 이벤트에 대한 작동 (송신에 대한 부분)
        /// </summary>
        /// <param name="selectedAddr"></param>
        /// <param name="action"></param>
        /// <param name="value"></param>
        /// <param name="isIndividual"></param>
        /// <returns></returns>
        internal bool ExecuteRemocon(List<string> selectedAddr, Action action, string value, bool isIndividual)
        {
            NPacket packetToSend = null;
            CrpResult crpResult = null;

            // Starts as a default address. It is replaced by the decoded address for one unit, or
            // filled in as a broadcast address for several.
            NAddress address = new NAddress();
            int controlAddr1 = 0;
            int controlAddr2 = 0;
            int controlAddr3 = 0;

            // 개별 제어 시에는 하나의 address를 제어한다.
            if (selectedAddr.Count == 1)
            {
                // Each entry is an encoded address as decimal text. Int32.Parse throws on anything
                // else.
                address = NAddress.Decode(Int32.Parse(selectedAddr[0]));
                // Passes in null, so an action value with no matching case gives a null packet on
                // this path.
                packetToSend = SetRemoconValue(address, action, value, packetToSend);
            }
            // 일괄제어 시에는 고도화된 명령어를 통해 한번의 packet으로 여러 주소의 유닛를 제어한다. (2017-07-03) 
            else
            {
                // An empty list also takes this path and produces all-zero masks. SetAddress 0x20
                // on the broadcast set-layer class marks the packet for the address ranges
                // inserted below.
                address.Class = NAddress.AddressClass.BroadcastSetLayer;
                address.Channel = ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel;
                address.SetAddress = 0x20;

                foreach (string addrToSend in selectedAddr)
                {
                    // Each unit sets one bit in one of three 32-bit masks. Example: set addresses
                    // 3, 33 and 70 give controlAddr1 = 8, controlAddr2 = 2 and controlAddr3 = 64.
                    int decodedAddr = NAddress.Decode(Int32.Parse(addrToSend)).SetAddress;

                    if (decodedAddr < 32)
                    {
                        // The masks use addition, so they are only correct when the list holds no
                        // duplicates. Two entries of 3 add up to 16, which is bit 4.
                        controlAddr1 += (0x00000001 << decodedAddr);
                    }
                    else if (decodedAddr < 64)
                    {
                        controlAddr2 += (0x00000001 << (decodedAddr - 32));
                    }
                    else
                    {
                        // C# takes an int shift count modulo 32, so a set address of 96 or above
                        // wraps. For example, 96 marks the same bit as 64.
                        controlAddr3 += (0x00000001 << (decodedAddr - 64));
                    }
                }

                // Built after the masks and checked for null, so an unsupported mode or fan value
                // sends nothing and returns false.
                packetToSend = SetRemoconValue(address, action, value, packetToSend);

                if (packetToSend == null)
                {
                    return false;
                }

                // Each Insert at index 0 pushes earlier entries back. Inserting CTRL3, then CTRL2,
                // then CTRL1 leaves the order CTRL1, CTRL2, CTRL3, followed by the command's own
                // message.
                packetToSend.MessageSetList.Insert(0, new NMessageSet(NP.Define.ADR_READ_WRITE.ADDR_RANGE_CTRL3, controlAddr3));
                packetToSend.MessageSetList.Insert(0, new NMessageSet(NP.Define.ADR_READ_WRITE.ADDR_RANGE_CTRL2, controlAddr2));
                packetToSend.MessageSetList.Insert(0, new NMessageSet(NP.Define.ADR_READ_WRITE.ADDR_RANGE_CTRL1, controlAddr1));
            }

            // The CrpResult is stored but not checked, so true only means a packet was built and
            // handed to NSend.
            crpResult = ServiceManager.CommunicationService.NSend(packetToSend);

            return true;
        }
        #endregion

        /// <summary>
        /// Writes 1 to the reset address for three fixed address strings in turn. Each packet is
        /// flagged IsTryOnce before it is sent.
        /// </summary>
        internal void Reset()
        {
            NPacket packet = NPacket.Create(NAddress.Parse("b1.ff.ff"), NPacketType.Normal, NDataType.Write, NP.Define.ADR_HPMCONTROL.ADR_MC_RESET, 1); 
            packet.Command.IsTryOnce = true;
            ServiceManager.CommunicationService.NSend(packet);

            packet = NPacket.Create(NAddress.Parse("b2.ff.ff"), NPacketType.Normal, NDataType.Write, NP.Define.ADR_HPMCONTROL.ADR_MC_RESET, 1); 
            packet.Command.IsTryOnce = true;
            ServiceManager.CommunicationService.NSend(packet);

            packet = NPacket.Create(NAddress.Parse("b4.ff.ff"), NPacketType.Normal, NDataType.Write, NP.Define.ADR_HPMCONTROL.ADR_MC_RESET, 1); 
            packet.Command.IsTryOnce = true;
            ServiceManager.CommunicationService.NSend(packet);
        }

        internal void RefreshSensorType()
        {
            // Broadcasts the sensor-selection value 0 to the self-broadcast address, with
            // IsTryOnce set on the single packet.
            NPacket packet = NPacket.Create(NAddress.SelfBroadCast, NPacketType.Normal, NDataType.Write, NP.Define.ADR_READ_WRITE.MD_TEMP_SENSOR_SEL, 0); 
            packet.Command.IsTryOnce = true;
            ServiceManager.CommunicationService.NSend(packet);
        }
    }
}
