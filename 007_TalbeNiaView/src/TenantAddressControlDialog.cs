/*
 * Lists Wi-Fi kit device units in a list view, keeps the rows current, and writes a tenant address
 * to the selected kit. Initialize loads the kits the device service already knows. It subscribes
 * to each unit's EntityUpdated event and to the service's DeviceAdded event, and Dispose removes
 * those handlers through _foundWifikitUnits. Search only sends broadcast read requests; rows
 * appear and change only through the two event handlers. Selecting a row copies its address, MAC
 * and tenant into the edit fields and remembers its NAddress. Apply sends the chosen tenant value
 * to that address and reports whether a final response came back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Communicator.NASA;
using TalbeNia.View.Properties;
using Infragistics.Win.UltraWinListView;

namespace TalbeNia.View
{
    public class TenantAddressControlDialog : Form
    {
        #region Windows Form Designer generated code

        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.TextBox _uiMacAddrTextBox;
        private System.Windows.Forms.Label _uiMacAddrLabel;
        private System.Windows.Forms.ListView _uiDeviceListView;
        private System.Windows.Forms.Button _uiCloseButton;
        public System.Windows.Forms.Button _uiApplyButton;
        public System.Windows.Forms.Button _uiSearchButton;
        private System.Windows.Forms.TextBox _uiWiFiKitTextBox;
        private System.Windows.Forms.Label _uiWiFiKitAddrLabel;
        private System.Windows.Forms.Label _uiTenantAddrLabel;
        private System.Windows.Forms.ComboBox _uiTenantComboBox;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            if (disposing)
            {
                // Detaches from the service and from every tracked unit so that they stop calling
                // into this form after it is disposed; the units are found through the same
                // dictionary the handlers were attached with.
                ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
                foreach (DeviceUnit unit in _foundWifikitUnits.Values)
                {
                    unit.EntityUpdated -= new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
                }
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this._uiTenantComboBox = new System.Windows.Forms.ComboBox();
            this._uiWiFiKitTextBox = new System.Windows.Forms.TextBox();
            this._uiWiFiKitAddrLabel = new System.Windows.Forms.Label();
            this._uiMacAddrTextBox = new System.Windows.Forms.TextBox();
            this._uiTenantAddrLabel = new System.Windows.Forms.Label();
            this._uiMacAddrLabel = new System.Windows.Forms.Label();
            this._uiDeviceListView = new System.Windows.Forms.ListView();
            this._uiCloseButton = new System.Windows.Forms.Button();
            this._uiApplyButton = new System.Windows.Forms.Button();
            this._uiSearchButton = new System.Windows.Forms.Button();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this._uiTenantComboBox);
            this.groupBox4.Controls.Add(this._uiWiFiKitTextBox);
            this.groupBox4.Controls.Add(this._uiWiFiKitAddrLabel);
            this.groupBox4.Controls.Add(this._uiMacAddrTextBox);
            this.groupBox4.Controls.Add(this._uiTenantAddrLabel);
            this.groupBox4.Controls.Add(this._uiMacAddrLabel);
            this.groupBox4.Location = new System.Drawing.Point(12, 270);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(447, 160);
            this.groupBox4.TabIndex = 51;
            this.groupBox4.TabStop = false;
            // 
            // _uiTenantComboBox
            // 
            this._uiTenantComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this._uiTenantComboBox.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._uiTenantComboBox.Location = new System.Drawing.Point(204, 119);
            this._uiTenantComboBox.Name = "_uiTenantComboBox";
            this._uiTenantComboBox.Size = new System.Drawing.Size(200, 23);
            this._uiTenantComboBox.TabIndex = 4;
            // 
            // _uiWiFiKitTextBox
            // 
            this._uiWiFiKitTextBox.Enabled = false;
            this._uiWiFiKitTextBox.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._uiWiFiKitTextBox.Location = new System.Drawing.Point(204, 23);
            this._uiWiFiKitTextBox.Name = "_uiWiFiKitTextBox";
            this._uiWiFiKitTextBox.Size = new System.Drawing.Size(200, 22);
            this._uiWiFiKitTextBox.TabIndex = 2;
            this._uiWiFiKitTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _uiWiFiKitAddrLabel
            // 
            this._uiWiFiKitAddrLabel.AutoSize = true;
            this._uiWiFiKitAddrLabel.Location = new System.Drawing.Point(37, 28);
            this._uiWiFiKitAddrLabel.Name = "_uiWiFiKitAddrLabel";
            this._uiWiFiKitAddrLabel.Size = new System.Drawing.Size(103, 12);
            this._uiWiFiKitAddrLabel.TabIndex = 2;
            this._uiWiFiKitAddrLabel.Text = "Wi-Fi Kit Address";
            // 
            // _uiMacAddrTextBox
            // 
            this._uiMacAddrTextBox.Enabled = false;
            this._uiMacAddrTextBox.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._uiMacAddrTextBox.Location = new System.Drawing.Point(204, 71);
            this._uiMacAddrTextBox.Name = "_uiMacAddrTextBox";
            this._uiMacAddrTextBox.Size = new System.Drawing.Size(200, 22);
            this._uiMacAddrTextBox.TabIndex = 3;
            this._uiMacAddrTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _uiTenantAddrLabel
            // 
            this._uiTenantAddrLabel.AutoSize = true;
            this._uiTenantAddrLabel.Location = new System.Drawing.Point(37, 124);
            this._uiTenantAddrLabel.Name = "_uiTenantAddrLabel";
            this._uiTenantAddrLabel.Size = new System.Drawing.Size(95, 12);
            this._uiTenantAddrLabel.TabIndex = 4;
            this._uiTenantAddrLabel.Text = "Tenant Address";
            this._uiTenantAddrLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiMacAddrLabel
            // 
            this._uiMacAddrLabel.AutoSize = true;
            this._uiMacAddrLabel.Location = new System.Drawing.Point(37, 76);
            this._uiMacAddrLabel.Name = "_uiMacAddrLabel";
            this._uiMacAddrLabel.Size = new System.Drawing.Size(135, 12);
            this._uiMacAddrLabel.TabIndex = 4;
            this._uiMacAddrLabel.Text = "Wi-Fi Kit MAC Address";
            this._uiMacAddrLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.AutoArrange = false;
            this._uiDeviceListView.FullRowSelect = true;
            this._uiDeviceListView.GridLines = true;
            this._uiDeviceListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiDeviceListView.Location = new System.Drawing.Point(12, 45);
            this._uiDeviceListView.MultiSelect = false;
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new System.Drawing.Size(447, 208);
            this._uiDeviceListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiDeviceListView.TabIndex = 1;
            this._uiDeviceListView.UseCompatibleStateImageBehavior = false;
            this._uiDeviceListView.View = System.Windows.Forms.View.Details;
            this._uiDeviceListView.SelectedIndexChanged += new System.EventHandler(this._uiDeviceListView_SelectedIndexChanged);
            // 
            // _uiCloseButton
            // 
            this._uiCloseButton.Location = new System.Drawing.Point(345, 451);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new System.Drawing.Size(115, 25);
            this._uiCloseButton.TabIndex = 6;
            this._uiCloseButton.Text = "Close";
            this._uiCloseButton.UseVisualStyleBackColor = true;
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // _uiApplyButton
            // 
            this._uiApplyButton.Location = new System.Drawing.Point(202, 451);
            this._uiApplyButton.Name = "_uiApplyButton";
            this._uiApplyButton.Size = new System.Drawing.Size(115, 25);
            this._uiApplyButton.TabIndex = 5;
            this._uiApplyButton.Text = "Apply";
            this._uiApplyButton.UseVisualStyleBackColor = true;
            this._uiApplyButton.Click += new System.EventHandler(this._uiApplyButton_Click);
            // 
            // _uiSearchButton
            // 
            this._uiSearchButton.Location = new System.Drawing.Point(345, 15);
            this._uiSearchButton.Name = "_uiSearchButton";
            this._uiSearchButton.Size = new System.Drawing.Size(115, 25);
            this._uiSearchButton.TabIndex = 0;
            this._uiSearchButton.Text = "Search";
            this._uiSearchButton.UseVisualStyleBackColor = true;
            this._uiSearchButton.Click += new System.EventHandler(this._uiSearchButton_Click);
            // 
            // TenantAddressControlDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(477, 492);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this._uiDeviceListView);
            this.Controls.Add(this._uiCloseButton);
            this.Controls.Add(this._uiSearchButton);
            this.Controls.Add(this._uiApplyButton);
            this.Name = "TenantAddressControlDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Setting WiFiKit";
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        #region Private
        /// <summary>
        /// Tracked kits keyed by Address.Key, one entry per kit; DeviceAdded uses it to skip kits
        /// already known, and Dispose uses it to unsubscribe.
        /// </summary>
        private Dictionary<int, DeviceUnit> _foundWifikitUnits = new Dictionary<int, DeviceUnit>();
        /// <summary>
        /// Starts true, so a kit added by the service gets a list row immediately.
        /// </summary>
        private bool _deviceUnitUpdateWhenAdd = true;
        /// <summary>
        /// Address of the row last selected; null until a row is picked, which CheckWriteCondition
        /// guards before Apply uses it.
        /// </summary>
        private NAddress selectedWifikitAddress = null;
        #endregion

        #region Constructor
        public TenantAddressControlDialog()
        {
            InitializeComponent();
            // Must run after InitializeComponent because it fills the controls that call creates.
            Initialize();
        }
        #endregion

        #region Private
        private void Initialize()
        {
            // The columns must exist before UpdateListViewItem runs, because it builds each row's
            // subitems from the named column headers.
            SetupWiFiKitListView();

            List<DeviceUnit> wifikitunits = ServiceManager.DeviceUnitService.FindDeviceUnits (NAddress.AddressClass.WiFiKit);

            foreach (DeviceUnit unit in wifikitunits)
            {
                _foundWifikitUnits.Add (unit.Address.Key , unit);
                unit.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);

                UpdateListViewItem (unit);
            }
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs> (
                DeviceUnitService_DeviceAdded);

            this.Text = LocalText.GetInstance().GetAppText("SettingWiFiKit_Title");
            _uiApplyButton.Text = LocalText.GetInstance().GetAppText("MenuGraph_YAxis_Apply");
            _uiCloseButton.Text = LocalText.GetInstance().GetAppText("Idiom_Close");
            _uiSearchButton.Text = LocalText.GetInstance().GetAppText("SettingWiFiKit_Search");
            _uiWiFiKitAddrLabel.Text = LocalText.GetInstance().GetAppText("SettingWiFiKit_Address");
            _uiMacAddrLabel.Text = LocalText.GetInstance().GetAppText("SettingWiFiKit_MacAddress");
            _uiTenantAddrLabel.Text = LocalText.GetInstance().GetAppText("SettingWiFiKit_TenantAddress");            
            // Item 0 is the localized "not supported" text and items 1 to 16 are the hex digits;
            // row selection and Apply both rely on matching these exact strings.
            _uiTenantComboBox.Items.AddRange(new object[] {LocalText.GetInstance().GetDomainText("SettingWiFiKit_NotSupport"),"0", "1", "2", "3", "4", "5", "6", "7", "8",
                "9", "A", "B", "C", "D", "E", "F"});

            this.Icon = TalbeNia.View.Properties.Resources.IndoorOptionIcon;
        }

        public void SetupWiFiKitListView()
        {
            // Only the items are cleared and the three columns are appended on every call, so it
            // is called once, from Initialize.
            _uiDeviceListView.Items.Clear();
            
            // The first column has an empty Name, so no extra subitem is made for it and its text
            // is the item's own Text. The other two columns are named by the data entity IDs they
            // display, which is how subitems are matched to entity updates.
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 80);
            IndoorListViewCreateInsertColumnHeader("STR_AD_PRODUCT_MAC_ADDRESS", LocalText.GetInstance().GetDomainText("SettingWiFiKit_MacAddress"), 180);
            IndoorListViewCreateInsertColumnHeader("ENUM_AD_MULTI_TENANT_NO", LocalText.GetInstance().GetDomainText("SettingWiFiKit_TenantAddress"), 180);
        }

        private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            DeviceUnit unit = sender as DeviceUnit;

            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                // Rebuilds the row label exactly as UpdateListViewItem does, so that the row can
                // be found by its text. The first three characters are kept, and the two hex
                // characters after the first and last '.' are converted to decimal. For example,
                // "AB.1A.0F" becomes "AB.26.15".
                string str = unit.Address.ToString();
                String ss = str.Substring(str.LastIndexOf(".") + 1, 2);
                String ff = str.Substring(str.IndexOf(".") + 1, 2);
                str = str.Substring(0, 3) + ConvertToDecimal(ff) + "." + ConvertToDecimal(ss);

                if (item.Text == str)
                {
                    foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
                    {
                        if (subItem.Name == e.DataEntity.ID)
                        {
                            if (e.DataEntity.ID.Equals("ENUM_AD_MULTI_TENANT_NO"))
                            {
                                // A tenant value of 0 or 255 shows the "not supported" text. Any
                                // other value shows its low four bits as one uppercase hex digit,
                                // for example 0x1A (26) becomes "A", which is the form Apply
                                // writes back.
                                if (e.DataEntity.NumericValue == 0 || e.DataEntity.NumericValue == 255)
                                {
                                    subItem.Text = LocalText.GetInstance().GetDomainText("SettingWiFiKit_NotSupport");
                                }
                                else
                                {
                                    int h = (int)(e.DataEntity.NumericValue) & 0xF;
                                    subItem.Text = h.ToString("x").ToUpper();
                                }
                            }
                            else
                            {
                                subItem.Text = e.DataEntity.TextValue;
                            }                            
                        }
                        // Every subitem of the matched row gets the unit's address as its Tag; row
                        // selection reads the address from the first subitem's Tag.
                        subItem.Tag = unit.Address;
                    }
                }
            }
        }

        /// <summary>
        /// Handles only WiFiKit-class devices, and skips keys already tracked so that each unit is
        /// subscribed and listed only once.
        /// </summary>
        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            if (e.Device.Address.Class == NAddress.AddressClass.WiFiKit)
            {
                if (!_foundWifikitUnits.ContainsKey (e.Device.Address.Key))
                {
                    _foundWifikitUnits.Add (e.Device.Address.Key , e.Device);
                    e.Device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);

                    if (_deviceUnitUpdateWhenAdd)
                    {
                        UpdateListViewItem(e.Device);
                    }
                }
            }
        }

        /// <summary>
        /// Finds the row whose Tag address has the same Key, or creates one if there is none. It
        /// adds one subitem per named column, in column order, so subitem 1 is the MAC and subitem
        /// 2 is the tenant, matching the indices row selection uses. It then fills each subitem
        /// from the device's data entity of the same name and leaves a subitem blank when the
        /// entity is absent.
        /// </summary>
        private void UpdateListViewItem(DeviceUnit device)
        {
            ListViewItem id = null;
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                if ((item.Tag as NAddress).Key == device.Address.Key)
                {
                    id = item;
                }
            }

            if (id == null)
            {
                id = new ListViewItem();
                string str = device.Address.ToString();
                String ss = str.Substring(str.LastIndexOf(".") + 1, 2);
                String ff = str.Substring(str.IndexOf(".") + 1, 2);
                str = str.Substring(0, 3) + ConvertToDecimal(ff) + "." + ConvertToDecimal(ss);
                id.Text = str;
                id.Tag = device.Address;
                
                foreach (ColumnHeader hd in _uiDeviceListView.Columns)
                {
                    if (hd.Name != "")
                    {
                        ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                        subItem.Name = hd.Name;
                        subItem.Tag = device.Address;
                        id.SubItems.Add(subItem);
                    }                    
                }

                _uiDeviceListView.Items.Add(id);
            }
            foreach (ListViewItem.ListViewSubItem subItem in id.SubItems)
            {
                if (device.DataEntities.ContainsKey(subItem.Name))
                {
                    if (subItem.Name.Equals("ENUM_AD_MULTI_TENANT_NO"))
                    {
                        // The tenant entity's TextValue must be a decimal integer; other text
                        // makes int.Parse throw. The display rule matches DeviceEntityUpdated: 0
                        // or 255 shows "not supported", and otherwise the low nibble is shown.
                        int temp = int.Parse(device.DataEntities[subItem.Name].TextValue);
                        if (temp == 0 || temp == 255)
                        {
                            subItem.Text = LocalText.GetInstance().GetDomainText("SettingWiFiKit_NotSupport");
                        }
                        else
                        {
                            int h = (int)(temp) & 0xF;
                            subItem.Text = h.ToString("x").ToUpper();
                        }
                    }
                    else
                    {
                        subItem.Text = device.DataEntities[subItem.Name].TextValue;
                    }
                }

                subItem.Tag = device.Address;
            }
            _uiDeviceListView.Refresh();
        }

        /// <summary>
        /// Reads a hex string and writes at least two decimal digits: "0F" gives "15", "1A" gives
        /// "26", and "FF" gives "255".
        /// </summary>
        private string ConvertToDecimal (string addr)
        {
            return int.Parse (addr,System.Globalization.NumberStyles.HexNumber).ToString ("D2");
        }

        /// <summary>
        /// The column Name holds the protocol ID; UpdateListViewItem copies it to subitem Names to
        /// link cells to data entities.
        /// </summary>
        private void IndoorListViewCreateInsertColumnHeader(string protocolID, string title, int width)
        {
            ColumnHeader ch = new ColumnHeader();
            ch.TextAlign = HorizontalAlignment.Center;
            ch.Name = protocolID;
            ch.Text = title;
            ch.Width = width;
            _uiDeviceListView.Columns.Add(ch);
        }

        private void _uiSearchButton_Click(object sender, EventArgs e)
        {
            // Sends two broadcast read requests and ignores their results; the list changes only
            // when the service raises DeviceAdded or EntityUpdated.
            NPacket newPacket = NPacket.Create(NAddress.SelfBroadCast, NPacketType.Normal, NDataType.Read, (ushort)1564, new byte[1]);
                
            ServiceManager.CommunicationService.NSend(newPacket);

            // Uses the same ID, 37, that Apply writes the tenant value to.
            NPacket tenantPacket = NPacket.Create(NAddress.SelfBroadCast, NPacketType.Normal, NDataType.Read, (ushort)37, 0);

            ServiceManager.CommunicationService.NSend(tenantPacket);
        }

        private void _uiApplyButton_Click(object sender, EventArgs e)
        {
            // Stops with a warning unless a row is selected, so selectedWifikitAddress has been
            // set by the selection handler.
            if (!CheckWriteCondition())
                return;
            int tempKey;
            // Maps the combo text to the value written. "Not supported" becomes 0, and a single
            // hex digit d becomes d | 0x10, so "7" gives 0x17 (23) and "a" gives 0x1A. Any other
            // text shows a warning, and nothing is sent.
            if (_uiTenantComboBox.Text == LocalText.GetInstance().GetDomainText("SettingWiFiKit_NotSupport"))
            {
                tempKey = 0;
            }
            else if (Int32.TryParse(_uiTenantComboBox.Text, System.Globalization.NumberStyles.HexNumber, null, out tempKey) && tempKey >= 0 && tempKey <= 0xF)
            {
                tempKey = tempKey | 0x10;
            }
            else
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Information"), LocalText.GetInstance().GetAppText("SettingWiFiKit_ValidValue"));
                return;
            }
            NPacket newPacket = NPacket.Create(selectedWifikitAddress, NPacketType.Normal, NDataType.Write, (ushort)37, tempKey);
            // Only a FinalResponsed state counts as success; every other state gets the
            // no-response message.
            CrpResult result = ServiceManager.CommunicationService.NSend(newPacket);
            
            if (result.State != CrpState.FinalResponsed)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"), LocalText.GetInstance().GetAppText("SettingWiFiKit_MessageforNoResponse"));                
            }
            else
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Information"), LocalText.GetInstance().GetAppText("SettingWiFiKit_MessageforSet"));
            }         
        }

        private bool CheckWriteCondition()
        {
            if (_uiDeviceListView.SelectedItems.Count == 0)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Warning"),
                    LocalText.GetInstance().GetAppText("DlgIndoorOption_MsgSelectIndoorUnit"));
                return false;
            }
            return true;
        }

        /// <summary>
        /// Takes the title first and the text second, then swaps them into MessageBox.Show's text
        /// and caption order. It always uses the warning icon, including for the success message.
        /// </summary>
        public void ShowWarningMessageBox(string title, string contents)
        {
            MessageBox.Show(contents, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            return;
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            Close();
        }        

        private void _uiDeviceListView_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_uiDeviceListView.SelectedItems.Count > 0)
            {
                // Looks up the row's tenant cell text among the combo items. "Not supported"
                // matches item 0, and a hex digit matches its own item.
                int index = _uiTenantComboBox.Items.IndexOf(_uiDeviceListView.FocusedItem.SubItems[2].Text);

                _uiWiFiKitTextBox.Text = _uiDeviceListView.FocusedItem.SubItems[0].Text;
                _uiMacAddrTextBox.Text = _uiDeviceListView.FocusedItem.SubItems[1].Text;

                // The address comes from the first subitem's Tag, which UpdateListViewItem and
                // DeviceEntityUpdated set to the unit's NAddress.
                selectedWifikitAddress = (NAddress)_uiDeviceListView.FocusedItem.SubItems[0].Tag;

                // When the tenant text is not a combo item, for example a blank cell, the text
                // boxes and address are still updated but the combo keeps its previous value.
                if (index < 0) return;
                _uiTenantComboBox.SelectedIndex = index;
            }
            else
            {
                // Clearing the selection empties the two boxes but keeps selectedWifikitAddress;
                // Apply is still blocked because no row is selected.
                _uiWiFiKitTextBox.Text = "";
                _uiMacAddrTextBox.Text = "";
            }
        }
        #endregion
    }
}
