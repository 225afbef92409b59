/*
 * Lets the user set one per-indoor-unit feature for two modes, cool and heat, each on its own tab
 * with a checkable unit list, an Enable/Disable choice, a time box and a temperature box. On
 * construction the form fills both lists from the indoor units the device service already knows.
 * It subscribes to each unit's EntityUpdated and to the service's DeviceAdded, so rows refresh and
 * new units appear while the dialog is open; the FormClosed handler removes those subscriptions.
 * Apply validates its tab, then for each checked row packs the enable flag, time and temperature
 * into one integer and writes it to that unit through the communication service. The cool and heat
 * paths are parallel copies that differ only in their controls, column IDs and written register.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;
using TalbeNia.Communicator.NASA;

namespace TalbeNia.View
{
    public partial class EmergencyTempOutputDialog : Form
    {
        /// <summary>
        /// Units shown in the lists, keyed by address key; it is the set DetachDeviceHandlers
        /// unsubscribes from and the duplicate guard for DeviceAdded.
        /// </summary>
        private Dictionary<int, TalbeNia.Shared.DeviceUnit> _foundIndoorUnits = new Dictionary<int, TalbeNia.Shared.DeviceUnit>();
        /// <summary>
        /// When true, units reported by DeviceAdded are also inserted into both list views, not
        /// just tracked and subscribed.
        /// </summary>
        private bool _deviceUnitUpdateWhenAdd = true;
        /// <summary>
        /// True when the configured temperature metric is Celsius; it selects both the validation
        /// range and whether Apply converts from Fahrenheit before packing.
        /// </summary>
        private bool _isTempUnit;

        public EmergencyTempOutputDialog()
        {
            // The designer controls must exist before Initialize, which adds columns and items to
            // them and replaces their texts.
            InitializeComponent();
            this.Initialize();
        }

        private void Initialize()
        {
            // Columns must exist before any item is built, because UpdateListViewItem creates one
            // named subitem per named column; items added first would get no value cells.
            this.SetupIndoorListView();
            List<DeviceUnit> indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
            foreach (DeviceUnit indoorUnit in indoorUnits)
            {
                // Dictionary.Add throws on a repeated key, so this relies on FindDeviceUnits
                // returning each address key once.
                _foundIndoorUnits.Add(indoorUnit.Address.Key, indoorUnit);
                indoorUnit.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
                // Each unit gets a row in both tabs, so the cool and heat lists hold the same
                // units.
                UpdateListViewItem(indoorUnit, "", 0);
                UpdateListViewItem_Heat(indoorUnit, "", 0);
            }

            // Subscriptions made here hold references to this form from long-lived objects, which
            // is why DetachDeviceHandlers is hooked to FormClosed right after.
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            this.FormClosed += new FormClosedEventHandler(DetachDeviceHandlers);

            // Read once at startup, so a metric change while the dialog is open is not picked up
            // until it is reopened.
            if(ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Celsius)
            {
                _isTempUnit = true;
            }
            else
            {
                _isTempUnit = false;
            }
            
            // Localised texts replace the designer defaults; both tabs use the same keys, so their
            // labels match.
            this.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("ETO_Title");
            this._uiETOUsedSettingLabel.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_UseSetting");
            this._uiSetTimeLabel.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_SettingTime");
            this._uiSetTempLabel.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_SettingTemperature");
            this._uiApplyButton.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("MenuGraph_YAxis_Apply");
            this._uiCloseButton.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("Idiom_Close");
            this._uiRadioUsed.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("EmptyRoomControl_Used");
            this._uiRadioUnused.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("EmptyRoomControl_Unused");

            this._uiETOUsedSettingLabel_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_UseSetting");
            this._uiSetTimeLabel_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_SettingTime");
            this._uiSetTempLabel_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("ETO_SettingTemperature");
            this._uiApplyButton_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("MenuGraph_YAxis_Apply");
            this._uiCloseButton_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("Idiom_Close");
            this._uiRadioUsed_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("EmptyRoomControl_Used");
            this._uiRadioUnused_Heat.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("EmptyRoomControl_Unused");
        }

        /// <summary>
        /// Each column's Name carries a data-entity ID, which becomes the name of the matching
        /// subitem in every row and is what DeviceEntityUpdated and UpdateListViewItem match
        /// against. Only Items are cleared here.
        /// </summary>
        public void SetupIndoorListView()
        {
            _uiDeviceListView.Items.Clear();
            // The address column has an empty Name, so UpdateListViewItem creates no subitem for
            // it; the address lives in the item's own Text.
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 80);
            // Column order fixes subitem order: use state, then time, then temperature, each named
            // with the cool-mode entity ID.
            IndoorListViewCreateInsertColumnHeader("ENUM_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_USED", LocalText.GetInstance().GetDomainText("ETO_UseSettingState"), 190);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_SET_TIME", LocalText.GetInstance().GetDomainText("ETO_SettingTime"), 145);
            IndoorListViewCreateInsertColumnHeader("VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_COOL_SET_TEMP", LocalText.GetInstance().GetDomainText("ETO_SettingTemperature"), 145);

            // The heat list mirrors the cool one but names its columns with the heat-mode entity
            // IDs.
            _uiDeviceListView_Heat.Items.Clear();
            IndoorListViewCreateInsertColumnHeader_Heat("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 80);
            IndoorListViewCreateInsertColumnHeader_Heat("ENUM_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_USED", LocalText.GetInstance().GetDomainText("ETO_UseSettingState"), 190);
            IndoorListViewCreateInsertColumnHeader_Heat("VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_SET_TIME", LocalText.GetInstance().GetDomainText("ETO_SettingTime"), 145);
            IndoorListViewCreateInsertColumnHeader_Heat("VAR_IN_EMERGENCY_TEMPERATURE_OUTPUT_HEAT_SET_TEMP", LocalText.GetInstance().GetDomainText("ETO_SettingTemperature"), 145);
        }

        /// <summary>
        /// Adds one centred column to the cool list; protocolID becomes the column Name that rows
        /// use to name their value cells.
        /// </summary>
        private void IndoorListViewCreateInsertColumnHeader(string protocolID, string title, int width)
        {
            ColumnHeader columnHeader = new ColumnHeader();

            columnHeader.TextAlign = HorizontalAlignment.Center;
            columnHeader.Name = protocolID;
            columnHeader.Text = title;
            columnHeader.Width = width;

            _uiDeviceListView.Columns.Add(columnHeader);
        }

        /// <summary>
        /// Same as the cool version but targets the heat list.
        /// </summary>
        private void IndoorListViewCreateInsertColumnHeader_Heat(string protocolID, string title, int width)
        {
            ColumnHeader columnHeader = new ColumnHeader();

            columnHeader.TextAlign = HorizontalAlignment.Center;
            columnHeader.Name = protocolID;
            columnHeader.Text = title;
            columnHeader.Width = width;

            _uiDeviceListView_Heat.Columns.Add(columnHeader);
        }

        /// <summary>
        /// Pushes one changed data entity from a unit into the matching row of each list. Rows are
        /// found by their displayed address text, so this must build the text exactly as
        /// UpdateListViewItem does.
        /// </summary>
        void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            // The sender is expected to be a DeviceUnit, since only DeviceUnit instances are
            // subscribed in this form.
            DeviceUnit updatedDevice = sender as DeviceUnit;

            foreach (ListViewItem lstItem in _uiDeviceListView.Items)
            {
                // Takes the first three characters as a prefix and the two characters after the
                // first and after the last dot, read as hex. For a string such as "20.00.1A" this
                // gives "20." + "00" + "." + "26" = "20.00.26".
                string strAddress = updatedDevice.Address.ToString();
                int index1 = strAddress.LastIndexOf(".");
                int index2 = strAddress.IndexOf(".");
                string str1 = strAddress.Substring(index1 + 1, 2);
                string str2 = strAddress.Substring(index2 + 1, 2);
                strAddress = strAddress.Substring(0, 3) + ConvertToDecimal(str2) + "." + ConvertToDecimal(str1);

                // A row matches only if its text equals the converted address; any difference in
                // conversion leaves the row stale.
                if (lstItem.Text == strAddress)
                {
                    foreach (ListViewItem.ListViewSubItem lstSubItem in lstItem.SubItems)
                    {
                        // Only the cell whose name equals the entity ID is updated, so entities
                        // without a column, and heat IDs in the cool list, are ignored.
                        if (lstSubItem.Name == e.DataEntity.ID)
                        {
                            lstSubItem.Text = e.DataEntity.TextValue;
                        }
                    }
                }
            }

            // Same lookup and update for the heat list, with the address text rebuilt for each
            // row.
            foreach (ListViewItem lstItem_Heat in _uiDeviceListView_Heat.Items)
            {
                string strAddress = updatedDevice.Address.ToString();
                int index1 = strAddress.LastIndexOf(".");
                int index2 = strAddress.IndexOf(".");
                string str1 = strAddress.Substring(index1 + 1, 2);
                string str2 = strAddress.Substring(index2 + 1, 2);
                strAddress = strAddress.Substring(0, 3) + ConvertToDecimal(str2) + "." + ConvertToDecimal(str1);

                if (lstItem_Heat.Text == strAddress)
                {
                    foreach (ListViewItem.ListViewSubItem lstSubItem in lstItem_Heat.SubItems)
                    {
                        if (lstSubItem.Name == e.DataEntity.ID)
                        {
                            lstSubItem.Text = e.DataEntity.TextValue;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Inserts or refreshes a unit's row in the cool list, then copies the current text of
        /// every data entity that has a column.
        /// </summary>
        private void UpdateListViewItem(DeviceUnit device, string message, int progress)
        {
            ListViewItem item = null;

            foreach (ListViewItem currentItem in this._uiDeviceListView.Items)
            {
                // Rows are matched by the NAddress key stored in Tag, not by text; a row whose Tag
                // is not an NAddress would fail here. With several matches the last one wins.
                if ((currentItem.Tag as NAddress).Key == device.Address.Key)
                {
                    item = currentItem;
                }
            }

            if (item == null)
            {
                item = new ListViewItem();

                #region Convert unit-address (hexadecimal -> decimal)
                string strAddress = device.Address.ToString();
                int index1 = strAddress.LastIndexOf(".");
                int index2 = strAddress.IndexOf(".");
                string str1 = strAddress.Substring(index1 + 1, 2);
                string str2 = strAddress.Substring(index2 + 1, 2);
                // Same hex-to-decimal conversion as DeviceEntityUpdated, so later entity updates
                // can find this row by its text.
                strAddress = strAddress.Substring(0, 3) + ConvertToDecimal(str2) + "." + ConvertToDecimal(str1);
                #endregion

                item.Text = strAddress;
                // Tag keeps the raw address; Apply casts it back to send to the unit, and the
                // lookup above compares its key.
                item.Tag = device.Address;

                foreach (ColumnHeader header in this._uiDeviceListView.Columns)
                {
                    // Skips the unnamed address column, so subitem n+1 lines up with named column
                    // n.
                    if (header.Name != "")
                    {
                        ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                        subItem.Name = header.Name;
                        item.SubItems.Add(subItem);
                    }
                }

                this._uiDeviceListView.Items.Add(item);
            }

            // On a new row the cells start blank and are filled here; on an existing row the
            // current values overwrite the old text.
            foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
            {
                if (device.DataEntities.ContainsKey(subItem.Name))
                {
                    subItem.Text = device.DataEntities[subItem.Name].TextValue;
                }
            }

            this._uiDeviceListView.Refresh();
        }

        /// <summary>
        /// Heat-list twin of UpdateListViewItem; the heat columns give the subitem names, so only
        /// heat-mode entities are copied.
        /// </summary>
        private void UpdateListViewItem_Heat(DeviceUnit device, string message, int progress)
        {
            ListViewItem item = null;

            foreach (ListViewItem currentItem in this._uiDeviceListView_Heat.Items)
            {
                if ((currentItem.Tag as NAddress).Key == device.Address.Key)
                {
                    item = currentItem;
                }
            }

            if (item == null)
            {
                item = new ListViewItem();

                #region Convert unit-address (hexadecimal -> decimal)
                string strAddress = device.Address.ToString();
                int index1 = strAddress.LastIndexOf(".");
                int index2 = strAddress.IndexOf(".");
                string str1 = strAddress.Substring(index1 + 1, 2);
                string str2 = strAddress.Substring(index2 + 1, 2);
                strAddress = strAddress.Substring(0, 3) + ConvertToDecimal(str2) + "." + ConvertToDecimal(str1);
                #endregion

                item.Text = strAddress;
                item.Tag = device.Address;

                foreach (ColumnHeader header in this._uiDeviceListView_Heat.Columns)
                {
                    if (header.Name != "")
                    {
                        ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                        subItem.Name = header.Name;
                        item.SubItems.Add(subItem);
                    }
                }

                this._uiDeviceListView_Heat.Items.Add(item);
            }

            foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
            {
                if (device.DataEntities.ContainsKey(subItem.Name))
                {
                    subItem.Text = device.DataEntities[subItem.Name].TextValue;
                }
            }

            this._uiDeviceListView_Heat.Refresh();
        }

        /// <summary>
        /// Undoes every subscription made in Initialize and DeviceUnitService_DeviceAdded. A
        /// freshly created delegate removes the earlier one because delegates with the same target
        /// and method compare equal.
        /// </summary>
        private void DetachDeviceHandlers(object sender, FormClosedEventArgs e)
        {
            ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            // Covers units added later through DeviceAdded too, since those are also recorded in
            // _foundIndoorUnits.
            foreach (DeviceUnit indoorUnit in _foundIndoorUnits.Values)
            {
                indoorUnit.EntityUpdated -= new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
            }
        }

        /// <summary>
        /// Parses a hex string and formats it as at least two decimal digits: "1A" gives "26", "05"
        /// gives "05", "FF" gives "255". Non-hex text makes Int32.Parse throw.
        /// </summary>
        string ConvertToDecimal(string addr)
        {
            return Int32.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

        /// <summary>
        /// Accepts only indoor units on the same channel as the currently selected control unit;
        /// other classes or channels are ignored.
        /// </summary>
        void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            if (e.Device.Address.Class == NAddress.AddressClass.Indoor && e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                // The key check stops a unit already listed at startup, or reported twice, from
                // being subscribed twice and raising duplicate row updates.
                if (!_foundIndoorUnits.ContainsKey(e.Device.Address.Key))
                {
                    _foundIndoorUnits.Add(e.Device.Address.Key, e.Device);
                    e.Device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);

                    if (_deviceUnitUpdateWhenAdd)
                    {
                        UpdateListViewItem(e.Device, "", 0);
                        UpdateListViewItem_Heat(e.Device, "", 0);
                    }
                }
            }
        }

        /// <summary>
        /// Validates the cool tab once, then writes to each checked unit in list order; a failed
        /// write shows a message but does not stop the rest.
        /// </summary>
        private void _uiApplyButton_Click(object sender, EventArgs e)
        {
            if (!CheckWriteCondition())
            {
                return;
            }
            
            foreach (ListViewItem lvItem in _uiDeviceListView.Items)
            {
                if (lvItem.Checked)
                {
                    // The Tag set in UpdateListViewItem is the unit's NAddress and is the send
                    // target.
                    SendApplyWork((NAddress)lvItem.Tag);
                }
            }
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Returns false after showing one warning for the first failed rule: no checked unit,
        /// then, only when Enable is chosen, empty time, time outside 10–300, time not a multiple
        /// of 10, empty temperature, temperature out of range. With Disable chosen only the
        /// selection is checked.
        /// </summary>
        private bool CheckWriteCondition()
        {
            if (!HasSelectedIndoor())
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("DlgIndoorOption_MsgSelectIndoorUnit"));
                return false;
            }
            
            if (_uiRadioUsed.Checked)
            {
                if (_uiTimeTextBox.Text == "")
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_EnterSettingTimeMSG"));
                    return false;
                }

                // The KeyPress filter allows at most four digits, so typed input of up to 9999
                // fits Int16.
                int inputValue1 = System.Convert.ToInt16(_uiTimeTextBox.Text.ToString());

                if (inputValue1 < 10 || inputValue1 > 300)
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSettingTimeMSG"));
                    return false;
                }

                // After the range check, for example 120 passes and 125 is rejected; the packing
                // below stores time in tens of minutes, so only multiples of 10 are exact.
                if (inputValue1 % 10 != 0)
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSettingTime2MSG"));
                    return false;
                }

                if (_uiTempTextBox.Text == "")
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_EnterSetTempMSG"));
                    return false;
                }

                // The KeyPress filter admits digits only, so the temperature is a whole number of
                // up to three digits.
                double inputValue2 = System.Convert.ToDouble(_uiTempTextBox.Text.ToString());

                if (_isTempUnit)        //Celsius
                {
                    // Celsius range is 16 to 30 inclusive.
                    if (inputValue2 < 16 || inputValue2 > 30)
                    {
                        ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSetTempMSG"));
                        return false;
                    }
                }
                else    //Fahrenheit
                {
                    // Fahrenheit range is 60 to 86 inclusive, checked before any conversion.
                    if (inputValue2 < 60 || inputValue2 > 86)
                    {
                        ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSetTempMSG"));
                        return false;
                    }
                }              
            }
            return true;
        }

        /// <summary>
        /// Returns true if any row in the cool list is checked; an empty list returns false.
        /// </summary>
        private bool HasSelectedIndoor()
        {
            bool hasSelectedIndoor = false;

            foreach (ListViewItem lstItems in _uiDeviceListView.Items)
            {
                if (lstItems.Checked)
                {
                    hasSelectedIndoor = true;
                }
            }

            return hasSelectedIndoor;
        }

        /// <summary>
        /// Shows a modal OK-only warning; note the argument order is title first, but
        /// MessageBox.Show takes text first.
        /// </summary>
        public void ShowWarningMessageBox(string title, string contents)
        {
            MessageBox.Show(contents, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Writes the cool-tab setting to one unit at register 0x441F. With Enable it sends a
        /// packed integer built from the boxes; with Disable it sends a fixed four-byte partial
        /// value and does not read the boxes.
        /// </summary>
        private void SendApplyWork(NAddress nAddress)
        {
            int settingTime;
            int settingTemp;
            int calTemp;
            double temp;
            NPacket packet = null;
            NPacket npacket = null;
            CrpResult result = null;
            CrpResult result2 = null;

            if (_uiRadioUsed.Checked)   //allow for use
            {
                // Low byte value 1 marks the setting as enabled in the packed integer.
                int forAllowValue = 1;

                #region Setting Time
                settingTime = System.Convert.ToInt16(_uiTimeTextBox.Text.ToString());
                // Time goes into bits 8–15 as tens of minutes: 120 gives 12 << 8 = 3072 (0xC00).
                // The accepted 10–300 range gives 1–30, which fits the byte.
                settingTime = ((settingTime / 10) << 8);
                #endregion

                #region Setting Temp
                temp = System.Convert.ToDouble(_uiTempTextBox.Text.ToString());

                if (!_isTempUnit)   // if temp unit setting is Fahrenheit -> change to Celsius
                {
                    // Converts to Celsius, then keeps tenths truncated toward zero: a converted
                    // 25.55 becomes 255.
                    double convertTemp = System.Math.Truncate(Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, temp) * 10.0);
                    settingTemp = System.Convert.ToInt32(convertTemp) << 16;
                }
                else    //if temp unit setting is Celsius
                {
                    // Celsius input is stored in tenths: 25 gives 250 << 16 = 16384000 (0xFA0000).
                    settingTemp = (System.Convert.ToInt32(temp * 10)) << 16;
                }
                #endregion

                // The three fields occupy separate bits, so addition equals bitwise OR. Enable,
                // 120 minutes, 25 °C gives 1 + 3072 + 16384000 = 16387073 (0xFA0C01).
                calTemp = forAllowValue + settingTime + settingTemp;
                packet = NPacket.Create(nAddress, NPacketType.Normal, NDataType.Write, (UInt16)0x441F, calTemp);
                // NSend returns a result whose State is checked; anything other than Completed
                // counts as failure for this unit only.
                result = ServiceManager.CommunicationService.NSend(packet);

                if(result.State != CrpState.Completed)
                {
                    MessageBox.Show("Command Failed");
                }
            }
            else    //not allow for use
            {
                // Disable writes to the same register as Enable, so one register holds both the on
                // and off state.
                npacket = NPacket.CreatePartialPacket(nAddress, NPacketType.Normal, NDataType.Write, (UInt16)0x441F, new byte[] {0x00, 0xFF, 0xFF, 0xFF});
                result2 = ServiceManager.CommunicationService.NSend(npacket);

                if (result2.State != CrpState.Completed)
                {
                    MessageBox.Show("Command Failed");
                }
            }            
        }
        
        /// <summary>
        /// Sets every row of the cool list to the checkbox's state; rows checked by hand are
        /// overwritten either way.
        /// </summary>
        private void _checkBox_SelectAll_CheckedChanged(object sender, EventArgs e)
        {
            if (_checkBox_SelectAll.Checked)
            {
                foreach (ListViewItem lvItem in _uiDeviceListView.Items)
                {
                    lvItem.Checked = true;
                }
            }
            else
            {
                foreach (ListViewItem lvItem in _uiDeviceListView.Items)
                {
                    lvItem.Checked = false;
                }
            }           
        }

        /// <summary>
        /// Shared by both time boxes, so the box comes from sender. Backspace is always allowed;
        /// any other key must be a digit and is refused once the text is four characters long.
        /// </summary>
        private void _uiTimeTextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            TextBox inputBox = sender as TextBox;
            
            if (e.KeyChar != Convert.ToChar(Keys.Back))
            {
                if (!Char.IsDigit(e.KeyChar) || inputBox.Text.Length > 3)
                {
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Shared by both temperature boxes. It refuses non-digits and stops at three characters,
        /// which rules out signs and decimal points in the temperature.
        /// </summary>
        private void _uiTempTextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            TextBox inputBox = sender as TextBox;

            if (e.KeyChar != Convert.ToChar(Keys.Back))
            {
                if(!Char.IsDigit(e.KeyChar) || inputBox.Text.Length >= 3)
                {
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// In Disable mode neither the time nor the temperature box is validated or sent, so both
        /// groups are greyed out.
        /// </summary>
        private void _uiRadioUnused_CheckedChanged(object sender, EventArgs e)
        {
            this.groupBox2.Enabled = false;
            this.groupBox4.Enabled = false;
        }

        /// <summary>
        /// Re-enables both input groups when Enable is chosen, since validation and packing read
        /// them in that mode.
        /// </summary>
        private void _uiRadioUsed_CheckedChanged(object sender, EventArgs e)
        {
            this.groupBox2.Enabled = true;
            this.groupBox4.Enabled = true;
        }

        /// <summary>
        /// Heat-tab twin of _uiApplyButton_Click, using the heat list and heat validation.
        /// </summary>
        private void _uiApplyButton_Heat_Click(object sender, EventArgs e)
        {
            if (!CheckWriteCondition_Heat())
            {
                return;
            }

            foreach (ListViewItem lvItem in _uiDeviceListView_Heat.Items)
            {
                if (lvItem.Checked)
                {
                    SendApplyWork_Heat((NAddress)lvItem.Tag);
                }
            }
        }

        /// <summary>
        /// Same rules and order as CheckWriteCondition, applied to the heat tab's selection, radio
        /// buttons and boxes; the temperature range depends on the same shared unit flag.
        /// </summary>
        private bool CheckWriteCondition_Heat()
        {
            if (!HasSelectedIndoor_Heat())
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("DlgIndoorOption_MsgSelectIndoorUnit"));
                return false;
            }

            if (_uiRadioUsed_Heat.Checked)
            {
                if (_uiTimeTextBox_Heat.Text == "")
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_EnterSettingTimeMSG"));
                    return false;
                }

                // Same Int16 parse as the cool path; typed input is at most four digits.
                int inputValue1 = System.Convert.ToInt16(_uiTimeTextBox_Heat.Text.ToString());

                if (inputValue1 < 10 || inputValue1 > 300)
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSettingTimeMSG"));
                    return false;
                }

                if (inputValue1 % 10 != 0)
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSettingTime2MSG"));
                    return false;
                }

                if (_uiTempTextBox_Heat.Text == "")
                {
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_EnterSetTempMSG"));
                    return false;
                }

                double inputValue2 = System.Convert.ToDouble(_uiTempTextBox_Heat.Text.ToString());

                if (_isTempUnit)        //Celsius
                {
                    if (inputValue2 < 16 || inputValue2 > 30)
                    {
                        ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSetTempMSG"));
                        return false;
                    }
                }
                else    //Fahrenheit
                {
                    if (inputValue2 < 60 || inputValue2 > 86)
                    {
                        ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("ETO_CheckSetTempMSG"));
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns true if any row in the heat list is checked.
        /// </summary>
        private bool HasSelectedIndoor_Heat()
        {
            bool hasSelectedIndoor = false;

            foreach (ListViewItem lstItems in _uiDeviceListView_Heat.Items)
            {
                if (lstItems.Checked)
                {
                    hasSelectedIndoor = true;
                }
            }

            return hasSelectedIndoor;
        }

        /// <summary>
        /// Same packing and disable write as SendApplyWork, taken from the heat tab's controls and
        /// sent to register 0x4420.
        /// </summary>
        private void SendApplyWork_Heat(NAddress nAddress)
        {
            int settingTime;
            int settingTemp;
            int calTemp;
            double temp;
            NPacket packet = null;
            NPacket npacket = null;
            CrpResult result = null;
            CrpResult result2 = null;

            if (_uiRadioUsed_Heat.Checked)   //allow for use
            {
                int forAllowValue = 1;

                #region Setting Time
                settingTime = System.Convert.ToInt16(_uiTimeTextBox_Heat.Text.ToString());
                // Tens of minutes in bits 8–15, exactly as on the cool path.
                settingTime = ((settingTime / 10) << 8);
                #endregion

                #region Setting Temp
                temp = System.Convert.ToDouble(_uiTempTextBox_Heat.Text.ToString());

                if (!_isTempUnit)   // if temp unit setting is Fahrenheit -> change to Celsius
                {
                    // Fahrenheit values are converted and stored as truncated Celsius tenths, as
                    // on the cool path.
                    double convertTemp = System.Math.Truncate(Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, temp) * 10.0);
                    settingTemp = System.Convert.ToInt32(convertTemp) << 16;
                }
                else    //if temp unit setting is Celsius
                {
                    settingTemp = (System.Convert.ToInt32(temp * 10)) << 16;
                }
                #endregion

                // Layout matches the cool path: enable flag in the low byte, time in the next
                // byte, temperature tenths from bit 16 up.
                calTemp = forAllowValue + settingTime + settingTemp;
                packet = NPacket.Create(nAddress, NPacketType.Normal, NDataType.Write, (UInt16)0x4420, calTemp);
                result = ServiceManager.CommunicationService.NSend(packet);

                if (result.State != CrpState.Completed)
                {
                    MessageBox.Show("Command Failed");
                }
            }
            else    //not allow for use
            {
                // Disable uses the same fixed four-byte partial value as the cool path, sent to
                // the heat register.
                npacket = NPacket.CreatePartialPacket(nAddress, NPacketType.Normal, NDataType.Write, (UInt16)0x4420, new byte[] { 0x00, 0xFF, 0xFF, 0xFF });
                result2 = ServiceManager.CommunicationService.NSend(npacket);

                if (result2.State != CrpState.Completed)
                {
                    MessageBox.Show("Command Failed");
                }
            }
        }

        /// <summary>
        /// Sets every row of the heat list to this checkbox's state; it does not touch the cool
        /// list.
        /// </summary>
        private void _checkBox_SelectAll_Heat_CheckedChanged(object sender, EventArgs e)
        {
            if (_checkBox_SelectAll_Heat.Checked)
            {
                foreach (ListViewItem lvItem in _uiDeviceListView_Heat.Items)
                {
                    lvItem.Checked = true;
                }
            }
            else
            {
                foreach (ListViewItem lvItem in _uiDeviceListView_Heat.Items)
                {
                    lvItem.Checked = false;
                }
            }
        }

        /// <summary>
        /// Greys out the heat tab's time and temperature groups, which Disable neither checks nor
        /// sends.
        /// </summary>
        private void _uiRadioUnused_Heat_CheckedChanged(object sender, EventArgs e)
        {
            this.groupBox6.Enabled = false;
            this.groupBox5.Enabled = false;
        }

        /// <summary>
        /// Re-enables the heat tab's input groups for Enable mode.
        /// </summary>
        private void _uiRadioUsed_Heat_CheckedChanged(object sender, EventArgs e)
        {
            this.groupBox6.Enabled = true;
            this.groupBox5.Enabled = true;
        }
    }
}
