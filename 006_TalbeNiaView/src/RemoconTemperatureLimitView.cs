/*
 * Provides a window for viewing and changing the cooling and heating temperature limits of indoor
 * units. It lists indoor units from the device service and keeps each row current through the
 * unit's EntityUpdated event and the service's DeviceAdded event. The address keys of the selected
 * rows are kept in _seletectDevice. Selecting rows loads the first selected unit's four limits
 * into read-only boxes. Each arrow button steps one limit through RemoconController, drops any
 * selected unit whose opposite limit the step would cross, and sends the new value to the
 * remaining units. The clear buttons send fixed values, and closing the window only hides it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Remocon.Properties;
using TalbeNia.Service;
using TalbeNia.Controller;

namespace TalbeNia.View
{
    public partial class RemoconTemperatureLimitView : Form
    {
        /// <summary>
        /// Address keys of the selected rows, as strings copied from each row's ImageKey. The list
        /// is rebuilt on every selection change, and each entry is turned back into an address with
        /// int.Parse and NAddress.Decode whenever a unit is looked up.
        /// </summary>
        private List<string> _seletectDevice;
        private RemoconController _remoconController;
        /// <summary>
        /// Passed unchanged to every ExecuteRemocon call. Nothing in this class assigns it, so here
        /// it holds its default of false.
        /// </summary>
        private bool _setIndivisual;

        /// <summary>
        /// Cooling lower limit shown in the window. The setter also writes the value into its
        /// read-only text box, so any change made through the property shows at once. The other
        /// three limit properties follow the same pattern.
        /// </summary>
        public int CoolLowerLimitTemp
        {
            set
            { 
                _coolLowerLimitTemp = value;
                _uiCoolLowerLimitTextBox.Text = _coolLowerLimitTemp.ToString();
            }
            get
            {
                return _coolLowerLimitTemp;
            }
        }

        public int CoolUpperLimitTemp
        {
            set
            {
                _coolUpperLimitTemp = value;
                _uiCoolUpperLimitTextBox.Text = _coolUpperLimitTemp.ToString();
            }
            get
            {
                return _coolUpperLimitTemp;
            }
        }

        public int HeatLowerLimitTemp
        {
            set
            {
                _heatLowerLimitTemp = value;
                _uiHeatLowerLimitTextBox.Text = _heatLowerLimitTemp.ToString();
            }
            get
            {
                return _heatLowerLimitTemp;
            }
        }


        public int HeatUpperLimitTemp
        {
            set
            {
                _heatUpperLimitTemp = value;
                _uiHeatUpperLimitTextBox.Text = _heatUpperLimitTemp.ToString();
            }
            get
            {
                return _heatUpperLimitTemp;
            }
        }
        
        /// <summary>
        /// Indoor units already listed, keyed by address key. DeviceAdded checks it so a unit that
        /// is already listed is not added again.
        /// </summary>
        private Dictionary<int, DeviceUnit> _foundIndoorUnits = new Dictionary<int, DeviceUnit>();
        /// <summary>
        /// Backing fields for the four limit properties. The constructor's call to
        /// SetUnSelectAllButton replaces these zeros with 24 or 75 before the window is shown.
        /// </summary>
        private int _coolLowerLimitTemp = 0;
        private int _coolUpperLimitTemp = 0;
        private int _heatLowerLimitTemp = 0;
        private int _heatUpperLimitTemp = 0;

        /// <summary>
        /// InitializeComponent must run first because the localized captions below are written into
        /// the controls it creates. _seletectDevice must exist before Initialize runs, because
        /// Initialize clears it.
        /// </summary>
        public RemoconTemperatureLimitView(RemoconController remoconController)
        {
            InitializeComponent();
            Text = LocalText.GetInstance().GetDomainText("Limit Control");
            CheckBox_AllSelect.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlSelectAll");

            groupBox8.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolLowerLimit");
            groupBox9.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatLowerLimit");
            groupBox10.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatUpperLimit");
            groupBox11.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolUpperLimit");

            groupBox1.Text = LocalText.GetInstance().GetDomainText("Idiom_ClearModeLimit");
            groupBox3.Text = LocalText.GetInstance().GetDomainText("Idiom_ClearTemperatureLimit");

            _btnCoolLowerClear.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolLowerLimitClear");
            _btnCoolUpperClear.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolUpperLimitClear");
            _btnHeatLowerClear.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatLowerLimitClear");
            _btnHeatUpperClear.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatUpperLimitClear");
            _btnModeLimitClear.Text = LocalText.GetInstance().GetDomainText("Idiom_ModeLimitClear");

            _remoconController = remoconController;
            _seletectDevice = new List<string>();

            // Fills the four limit boxes with the default for the configured temperature unit,
            // before any row is selected.
            SetUnSelectAllButton();

            Icon = Resources.remocon;            
            Initialize();
        }

        /// <summary>
        /// 초기화
        /// </summary>
        public void Initialize()
        {
            // Loads every indoor unit from the device service into the list, subscribes to each
            // unit's updates, and then listens for units added later. The constructor calls it
            // once. A second call would Add keys already in _foundIndoorUnits, and Dictionary.Add
            // throws on a duplicate key.
            _seletectDevice.Clear();

            SetupIndoorListView();

            List<DeviceUnit> founded = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
            foreach (DeviceUnit indoor in founded)
            {
                // The initial load takes indoor units of any channel. Only
                // DeviceUnitService_DeviceAdded filters by the selected control unit's channel.
                _foundIndoorUnits.Add(indoor.Address.Key, indoor);
                indoor.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
                // Creates the row and fills its limit cells from the unit's current data entities.
                UpdateListViewItem(indoor, "", 0);
            }
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);

        }

        public void SetupIndoorListView()
        {
            // Only the rows are cleared; existing column headers stay, and the five below are
            // added after them. Each non-empty column name is a data entity ID. UpdateListViewItem
            // creates one named sub-item per such column, and DeviceEntityUpdated matches entity
            // IDs against those names.
            _uiTempLimitUnitList.Items.Clear();

            // The address column has an empty name, so it gets no sub-item of its own and shows
            // the row text instead.
            IndoorListViewCreateInsertColumnHeader(""                   , LocalText.GetInstance().GetDomainText("Idiom_Address")                , 45);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_COOL_MODE_LOWER", LocalText.GetInstance().GetDomainText("Idiom_CoolLowerLimit"), 70);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_COOL_MODE_UPPER", LocalText.GetInstance().GetDomainText("Idiom_CoolUpperLimit"), 70);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_HEAT_MODE_LOWER", LocalText.GetInstance().GetDomainText("Idiom_HeatLowerLimit"), 70);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_HEAT_MODE_UPPER", LocalText.GetInstance().GetDomainText("Idiom_HeatUpperLimit"), 70);

        }

        private void IndoorListViewCreateInsertColumnHeader(string protocolID, string title, int width)
        {
            // The column's Name carries the protocol ID, and new rows use it as the sub-item name.
            ColumnHeader indoorUnitListColumnHeader = new ColumnHeader();
            indoorUnitListColumnHeader.TextAlign = HorizontalAlignment.Center;
            indoorUnitListColumnHeader.Name = protocolID;
            indoorUnitListColumnHeader.Text = title;
            indoorUnitListColumnHeader.Width = width;
            _uiTempLimitUnitList.Columns.Add(indoorUnitListColumnHeader);
        }

        private void RemoteControllerUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Any close other than the owner closing is cancelled and the window is hidden. The
            // same instance is reused, with its list and event subscriptions, when it is shown
            // again.
            if (e.CloseReason != System.Windows.Forms.CloseReason.FormOwnerClosing)
            {
                e.Cancel = true;
                this.Hide();
            }
        }

        void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // SelectedControlUnit is read each time the event fires, so the channel filter follows
            // whichever control unit is selected at that moment. Units of other classes or
            // channels are ignored.
            if ((e.Device.Address.Class == NAddress.AddressClass.Indoor) && (e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel))
            {
                if (!_foundIndoorUnits.ContainsKey(e.Device.Address.Key))
                {
                    _foundIndoorUnits.Add(e.Device.Address.Key, e.Device);
                    e.Device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
                    UpdateListViewItem(e.Device, "", 0);
                }
            }
        }

        private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            // Runs for every data change on a listed unit. It copies the changed entity's text
            // into the sub-item of that name in the unit's row. An entity with no matching column
            // changes nothing.
            DeviceUnit unit = sender as DeviceUnit;

            foreach (ListViewItem item in _uiTempLimitUnitList.Items)
            {
                // Rows are matched on the NAddress key held in Tag, the same key
                // UpdateListViewItem uses to find a row.
                if ((item.Tag as NAddress).Key == unit.Address.Key)
                {
                    foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
                    {
                        // Sub-item names are the column protocol IDs. For example, an update to
                        // "VAR_IN_HEAT_MODE_UPPER" lands in the heating-upper column.
                        if (subItem.Name == e.DataEntity.ID)
                        {
                            subItem.Text = e.DataEntity.TextValue;
                        }
                    }
                }
            }
        }

        private void UpdateListViewItem(DeviceUnit device, string message, int progress)
        {
            // Finds the unit's row by address key or creates it. It then refreshes every cell
            // whose name matches one of the device's data entities.
            ListViewItem item = null;

            // The loop does not stop at the first match, so if two rows shared a key, the last one
            // would be used.
            foreach (ListViewItem findItem in _uiTempLimitUnitList.Items)
            {
                if ((findItem.Tag as NAddress).Key == device.Address.Key)
                {
                    item = findItem;
                }
            }

            if (item == null)
            {
                item = new ListViewItem();

                string addrText = ((NAddress)device.Address).ToString();
                // The text after the last "." is taken as two hex digits and shown in decimal, so
                // "1A" becomes "26" and "0A" becomes "10".
                string addrLow = addrText.Substring(addrText.LastIndexOf(".") + 1, 2);
                string addrHigh = addrText.Substring(addrText.IndexOf(".") + 1, 2);
                

                addrText = ConvertToDecimal(addrLow);

                item.Text = addrText;
                
                // Tag holds the address, which this method and DeviceEntityUpdated use to match
                // rows. ImageKey holds the key as a string, which the selection handler copies
                // into _seletectDevice.
                item.Tag = device.Address;
                item.ImageKey = device.Address.Key.ToString();
                
 
                foreach (ColumnHeader columnHeader in _uiTempLimitUnitList.Columns)
                {
                    // Skipping the empty-named address column gives the row one sub-item for each
                    // of the four limit columns, in column order after the row text.
                    if (columnHeader.Name != "")
                    {
                        ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                        subItem.Name = columnHeader.Name;
                        item.SubItems.Add(subItem);
                    }
                }

                _uiTempLimitUnitList.Items.Add(item);
            }

            // Cells without a matching entity keep their current text, which is empty for a new
            // row.
            foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
            {
                if (device.DataEntities.ContainsKey(subItem.Name))
                {
                    subItem.Text = device.DataEntities[subItem.Name].TextValue;
                }
            }
            _uiTempLimitUnitList.Refresh();
        }

        /// <summary>
        /// Parses the text as hex and formats it in decimal with at least two digits, so "05" gives
        /// "05" and "FF" gives "255". Text that is not hex makes int.Parse throw a FormatException.
        /// </summary>
        private string ConvertToDecimal(string addr)
        {
            int intAddr = int.Parse(addr, System.Globalization.NumberStyles.HexNumber);
            string conAddr = intAddr.ToString("D2");
            return conAddr;
        }



        private void ControlButton_Click(object sender, EventArgs e)
        {
            // Shared click handler for all eight arrow buttons. It requires a selection, filters
            // the selection with CheckLimitTemperature, and steps the shown value through the
            // controller. It then sets the Up/Down enabled state at the bounds and sends the new
            // value only to the filtered units.
            double doubleTemp;

            // With no selected unit, a warning is shown and no value changes.
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            if ((sender == _uiCoolLowerLimitDown) || (sender == _uiCoolLowerLimitUp))
            {
                // The filter runs before the step, so it compares against the value still shown.
                // For example, with cooling lower at 24 and Up pressed, a unit whose cooling upper
                // is 25 stays (25 <= 25), while one whose upper is 24 is dropped.
                List<string> checkStr = CheckLimitTemperature((Infragistics.Win.Misc.UltraButton)sender, CoolLowerLimitTemp);
                // If no selected unit passes, the shown value is not stepped and nothing is sent.
                if (checkStr.Count == 0)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_CoolLowerLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                if (sender == _uiCoolLowerLimitUp)
                {
                    // Assigning through the property updates the text box before the command is
                    // sent.
                    CoolLowerLimitTemp = _remoconController.SetTempUp(CoolLowerLimitTemp);

                    // Reaching 30 or 86 disables Up and leaves Down enabled. The check does not
                    // look at the configured unit, so either value stops further increases.
                    if ((CoolLowerLimitTemp == 30)
                    || (CoolLowerLimitTemp == 86))
                    {
                        _uiCoolLowerLimitUp.Enabled = false;
                        _uiCoolLowerLimitDown.Enabled = true;
                    }
                    else
                    {
                        _uiCoolLowerLimitUp.Enabled = true;
                        _uiCoolLowerLimitDown.Enabled = true;
                    }         
                }
                else
                {
                    // Cooling limits step down with SetTempDown and stop at 18 or 64. Heating
                    // limits below use SetTempDownHeat instead.
                    CoolLowerLimitTemp = _remoconController.SetTempDown(CoolLowerLimitTemp);

                    if ((CoolLowerLimitTemp == 18)
                    || (CoolLowerLimitTemp == 64))
                    {
                        _uiCoolLowerLimitUp.Enabled = true;
                        _uiCoolLowerLimitDown.Enabled = false;
                    }
                    else
                    {
                        _uiCoolLowerLimitUp.Enabled = true;
                        _uiCoolLowerLimitDown.Enabled = true;
                    }
                }

                


                // When the display is Fahrenheit, the shown integer is converted to Celsius and
                // the double's ToString result is sent. Otherwise the integer is sent as it is.
                // Only the addresses in checkStr receive the command.
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    doubleTemp = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, CoolLowerLimitTemp);
                    _remoconController.ExecuteRemocon(checkStr, Action.CoolLowerLimit, doubleTemp.ToString(), _setIndivisual);

                }
                else
                {
                    _remoconController.ExecuteRemocon(checkStr, Action.CoolLowerLimit, CoolLowerLimitTemp.ToString(), _setIndivisual);
                }


            }
                
            
            else if ((sender == _uiCoolUpperLimitDown) || (sender == _uiCoolUpperLimitUp))
            {
                // For the cooling upper limit, only Down is checked against each unit's cooling
                // lower limit: limitTemp - 1 must be at least that value. With 25 shown, a unit
                // whose lower limit is 24 stays and one at 25 is dropped. Up lets every selected
                // unit through.
                List<string> checkStr = CheckLimitTemperature((Infragistics.Win.Misc.UltraButton)sender, CoolUpperLimitTemp);
                if (checkStr.Count == 0)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_CoolUpperLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                if (sender == _uiCoolUpperLimitUp)
                {
                    CoolUpperLimitTemp = _remoconController.SetTempUp(CoolUpperLimitTemp);

                    if ((CoolUpperLimitTemp == 30)
                    || (CoolUpperLimitTemp == 86))
                    {
                        _uiCoolUpperLimitUp.Enabled = false;
                        _uiCoolUpperLimitDown.Enabled = true;
                    }
                    else
                    {
                        _uiCoolUpperLimitUp.Enabled = true;
                        _uiCoolUpperLimitDown.Enabled = true;
                    }
                }
                else
                {
                    CoolUpperLimitTemp = _remoconController.SetTempDown(CoolUpperLimitTemp);

                    // Same down bounds as the cooling lower limit, 18 or 64.
                    if ((CoolUpperLimitTemp == 18)
                    || (CoolUpperLimitTemp == 64))
                    {
                        _uiCoolUpperLimitUp.Enabled = true;
                        _uiCoolUpperLimitDown.Enabled = false;
                    }
                    else
                    {
                        _uiCoolUpperLimitUp.Enabled = true;
                        _uiCoolUpperLimitDown.Enabled = true;
                    }
                }

                if(ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    doubleTemp = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, CoolUpperLimitTemp);
                    _remoconController.ExecuteRemocon(checkStr, Action.CoolUpperLimit, doubleTemp.ToString(), _setIndivisual);

                }
                else
                {
                    _remoconController.ExecuteRemocon(checkStr, Action.CoolUpperLimit, CoolUpperLimitTemp.ToString(), _setIndivisual);
                }


            }
                
            else if ((sender == _uiHeatLowerLimitDown) || (sender == _uiHeatLowerLimitUp))
            {
                // For the heating lower limit, Up is compared with each unit's heating upper
                // limit. Down lets every selected unit through.
                List<string> checkStr = CheckLimitTemperature((Infragistics.Win.Misc.UltraButton)sender, HeatLowerLimitTemp);
                if (checkStr.Count == 0)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_HeatLowerLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                if (sender == _uiHeatLowerLimitUp)
                {
                    HeatLowerLimitTemp = _remoconController.SetTempUp(HeatLowerLimitTemp);

                    if ((HeatLowerLimitTemp == 30)
                    || (HeatLowerLimitTemp == 86))
                    {
                        _uiHeatLowerLimitUp.Enabled = false;
                        _uiHeatLowerLimitDown.Enabled = true;
                    }
                    else
                    {
                        _uiHeatLowerLimitUp.Enabled = true;
                        _uiHeatLowerLimitDown.Enabled = true;
                    }
                }
                else
                {
                    // Heating limits step down with SetTempDownHeat, and the Down button is
                    // disabled at 16 or 61 rather than 18 or 64.
                    HeatLowerLimitTemp = _remoconController.SetTempDownHeat(HeatLowerLimitTemp);

                    if ((HeatLowerLimitTemp == 16)
                    || (HeatLowerLimitTemp == 61))
                    {
                        _uiHeatLowerLimitUp.Enabled = true;
                        _uiHeatLowerLimitDown.Enabled = false;
                    }
                    else
                    {
                        _uiHeatLowerLimitUp.Enabled = true;
                        _uiHeatLowerLimitDown.Enabled = true;
                    }
                }

                

                if(ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    doubleTemp = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, HeatLowerLimitTemp);
                    _remoconController.ExecuteRemocon(checkStr, Action.HeatLowerLimit, doubleTemp.ToString(), _setIndivisual);

                }
                else
                {
                    _remoconController.ExecuteRemocon(checkStr, Action.HeatLowerLimit, HeatLowerLimitTemp.ToString(), _setIndivisual);
                }


            }
                
            else if ((sender == _uiHeatUpperLimitDown) || (sender == _uiHeatUpperLimitUp))
            {
                // For the heating upper limit, Down is compared with each unit's heating lower
                // limit. Up lets every selected unit through.
                List<string> checkStr = CheckLimitTemperature((Infragistics.Win.Misc.UltraButton)sender, HeatUpperLimitTemp);
                if (checkStr.Count == 0)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_HeatUpperLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                if (sender == _uiHeatUpperLimitUp)
                {
                    HeatUpperLimitTemp = _remoconController.SetTempUp(HeatUpperLimitTemp);

                    if ((HeatUpperLimitTemp == 30)
                    || (HeatUpperLimitTemp == 86))
                    {
                        _uiHeatUpperLimitUp.Enabled = false;
                        _uiHeatUpperLimitDown.Enabled = true;
                    }
                    else
                    {
                        _uiHeatUpperLimitUp.Enabled = true;
                        _uiHeatUpperLimitDown.Enabled = true;
                    }
                }
                else 
                {
                    HeatUpperLimitTemp = _remoconController.SetTempDownHeat(HeatUpperLimitTemp);

                    if ((HeatUpperLimitTemp == 16)
                    || (HeatUpperLimitTemp == 61))
                    {
                        _uiHeatUpperLimitUp.Enabled = true;
                        _uiHeatUpperLimitDown.Enabled = false;
                    }
                    else
                    {
                        _uiHeatUpperLimitUp.Enabled = true;
                        _uiHeatUpperLimitDown.Enabled = true;
                    }
                }

                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    doubleTemp = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, HeatUpperLimitTemp);
                    _remoconController.ExecuteRemocon(checkStr, Action.HeatUpperLimit, doubleTemp.ToString(), _setIndivisual);
                }
                else 
                {
                    _remoconController.ExecuteRemocon(checkStr, Action.HeatUpperLimit, HeatUpperLimitTemp.ToString(), _setIndivisual);
                }
            }
            
            
        }

        private List<string> CheckLimitTemperature(Infragistics.Win.Misc.UltraButton buttonType, int limitTemp)
        {
            // Returns the addresses from _seletectDevice that may take the step, in the same
            // order. Only the four buttons that move a limit toward its partner are checked; the
            // other four let every address through. For a checked button, a unit without the
            // partner entity is dropped. The comparison uses the window's shown value, not the
            // unit's own value of the limit being changed.
            List<string> checkLimitTemp = new List<string>();
            NAddress deviceAdder = new NAddress();
            
            foreach (string addr in _seletectDevice)
            {
                // Each string is an address key saved from a row's ImageKey. It is parsed and
                // decoded to fetch the unit from the device service.
                deviceAdder = NAddress.Decode(int.Parse(addr));
                var selectDevice = ServiceManager.DeviceUnitService.GetDeviceUnit(deviceAdder);

                if (buttonType == _uiCoolLowerLimitUp)
                {
                    if (selectDevice.DataEntities.ContainsKey("VAR_IN_COOL_MODE_UPPER")
                        && (limitTemp + 1 <= selectDevice.DataEntities["VAR_IN_COOL_MODE_UPPER"].NumericValue))
                    { checkLimitTemp.Add(addr); }
                }
                else if (buttonType == _uiCoolUpperLimitDown)
                {
                    if (selectDevice.DataEntities.ContainsKey("VAR_IN_COOL_MODE_LOWER")
                        && (limitTemp - 1 >= selectDevice.DataEntities["VAR_IN_COOL_MODE_LOWER"].NumericValue))
                    { checkLimitTemp.Add(addr); }
                }
                else if (buttonType == _uiHeatLowerLimitUp)
                {
                    if (selectDevice.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_UPPER")
                        && (limitTemp + 1 <= selectDevice.DataEntities["VAR_IN_HEAT_MODE_UPPER"].NumericValue))
                    { checkLimitTemp.Add(addr); }
                }
                else if (buttonType == _uiHeatUpperLimitDown)
                {
                    if (selectDevice.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_LOWER")
                        && (limitTemp - 1 >= selectDevice.DataEntities["VAR_IN_HEAT_MODE_LOWER"].NumericValue))
                    { checkLimitTemp.Add(addr); }
                }
                else
                { checkLimitTemp.Add(addr); }
            }
            return checkLimitTemp;
        }
        

        private void _uiUnitList_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            // The list is rebuilt from scratch on every change event, so it mirrors SelectedItems
            // in list order.
            _seletectDevice.Clear();
            foreach (ListViewItem item in ((ListView)sender).SelectedItems)
            {
                _seletectDevice.Add(item.ImageKey);
            }

            if (((ListView)sender).SelectedItems.Count == 0)
            {
                // Emptying the selection unchecks select-all. If the box was checked, this raises
                // CheckStateChanged, which calls DeSelectAllIndoor on the controller.
                CheckBox_AllSelect.Checked = false;
            }

            UpdatePanelStatus();
        }

        private void UpdatePanelStatus()
        {
            // Shows the limits of the first selected unit only. With several units selected, the
            // others' values are not shown, but the arrow buttons still act on the whole
            // selection.
            if (_seletectDevice.Count > 0)
            {
                var addr = _seletectDevice[0];
                var selectUnit = _remoconController.GetDevice(NAddress.Decode(int.Parse(addr)));

                // If the entity is present, its value is loaded and both arrows are enabled. If it
                // is missing, the default is used: 75 for Fahrenheit, 24 otherwise. In that case
                // the arrows keep their earlier enabled state.
                if (selectUnit.DataEntities.ContainsKey("VAR_IN_COOL_MODE_UPPER"))
                {
                    var item = selectUnit.DataEntities["VAR_IN_COOL_MODE_UPPER"];
                    CoolUpperLimitTemp = Convert.ToInt32(item.NumericValue);
                    _uiCoolUpperLimitUp.Enabled = true;
                    _uiCoolUpperLimitDown.Enabled = true;                    
                }
                else
                {
                    if(ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        CoolUpperLimitTemp = 75;
                    }
                    else
                    {
                        CoolUpperLimitTemp = 24;
                    }
                }

                if (selectUnit.DataEntities.ContainsKey("VAR_IN_COOL_MODE_LOWER"))
                {
                    var item = selectUnit.DataEntities["VAR_IN_COOL_MODE_LOWER"];
                    CoolLowerLimitTemp = Convert.ToInt32(item.NumericValue);
                    _uiCoolLowerLimitUp.Enabled = true;
                    _uiCoolLowerLimitDown.Enabled = true;
                }
                else
                {
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        CoolLowerLimitTemp = 75;
                    }
                    else
                    {
                        CoolLowerLimitTemp = 24;
                    }
                }

                if (selectUnit.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_UPPER"))
                {
                    var item = selectUnit.DataEntities["VAR_IN_HEAT_MODE_UPPER"];
                    HeatUpperLimitTemp = Convert.ToInt32(item.NumericValue);
                    _uiHeatUpperLimitUp.Enabled = true;
                    _uiHeatUpperLimitDown.Enabled = true;
                }
                else
                {
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        HeatUpperLimitTemp = 75;
                    }
                    else
                    {
                        HeatUpperLimitTemp = 24;
                    }
                }

                if (selectUnit.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_LOWER"))
                {
                    var item = selectUnit.DataEntities["VAR_IN_HEAT_MODE_LOWER"];
                    HeatLowerLimitTemp = Convert.ToInt32(item.NumericValue);
                    _uiHeatLowerLimitUp.Enabled = true;
                    _uiHeatLowerLimitDown.Enabled = true;
                }
                else
                {
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        HeatLowerLimitTemp = 75;
                    }
                    else
                    {
                        HeatLowerLimitTemp = 24;
                    }
                }
            }
            else
            {
                // With nothing selected, all four shown limits return to the default.
                SetUnSelectAllButton();
            }
        }

        private void SetUnSelectAllButton()
        {
                        // Sets all four limits to 75 when the display is Fahrenheit, and to 24
                        // otherwise. The text boxes follow through the property setters, and the
                        // arrows' enabled state is left as it is.
                        if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                        {
                            HeatLowerLimitTemp = 75;
                            HeatUpperLimitTemp = 75;
                            CoolLowerLimitTemp = 75;
                            CoolUpperLimitTemp = 75;
                        }
                        else 
                        {
                            HeatLowerLimitTemp = 24;
                            HeatUpperLimitTemp = 24;
                            CoolLowerLimitTemp = 24;
                            CoolUpperLimitTemp = 24;
                        }
        }

        private void CheckBox_AllSelect_CheckStateChanged(object sender, EventArgs e)
        {
            // Hands select-all and deselect-all to the controller; this handler changes no list
            // rows itself. _seletectDevice changes only through the list's ItemSelectionChanged
            // events.
            if (CheckBox_AllSelect.Checked)
            {
                _remoconController.SelectAllIndoor();
            }
            else
            {
                _remoconController.DeSelectAllIndoor();
            }
        }

        private void _btnCoolLowerClear_Click(object sender, EventArgs e)
        {
            // Each clear button requires a selection, then sends its clear action with a fixed
            // value to every selected unit. It skips the limit check and unit conversion that the
            // arrow buttons apply. The shown limit values are not changed.
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // The value string is sent exactly as written, whatever temperature unit is
            // configured.
            _remoconController.ExecuteRemocon(_seletectDevice, Action.CoolLowerLimitClear, "18", _setIndivisual);
            
        }

        private void _btnCoolUpperClear_Click(object sender, EventArgs e)
        {
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            _remoconController.ExecuteRemocon(_seletectDevice, Action.CoolUpperLimitClear, "30", _setIndivisual);
            
        }

        private void _btnHeatLowerClear_Click(object sender, EventArgs e)
        {
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            _remoconController.ExecuteRemocon(_seletectDevice, Action.HeatLowerLimitClear, "16", _setIndivisual);
            
        }

        private void _btnHeatUpperClear_Click(object sender, EventArgs e)
        {
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            _remoconController.ExecuteRemocon(_seletectDevice, Action.HeatUpperLimitClear, "30", _setIndivisual);
            
        }

        private void _btnModeLimitClear_Click(object sender, EventArgs e)
        {
            // Like the temperature clear buttons, it acts on the whole selection with no
            // filtering.
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // Sends the mode-limit clear action with the value "0".
            _remoconController.ExecuteRemocon(_seletectDevice, Action.ModeLimitClear, "0", _setIndivisual);
        }

        
    }
}
