/*
 * Lets the user choose a device class and build a checklist of device addresses, then pick a hex
 * firmware file and pass the checked addresses to the update service. Addresses come from three
 * places: the device service when the class combo changes or a device is added, manual entry, and
 * an imported spreadsheet. Progress events write per-device messages into the list's Message
 * column, drive the progress bar, and call refreshView to lock or unlock the inputs. Starting an
 * update copies a template spreadsheet into the user's Download folder. That spreadsheet is
 * rewritten with each address and a Success or Fail result, both at the start and on Close.
 * Closing is refused while the Close button is disabled, which is from the start of an update
 * until refreshView(true) runs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using C1.C1Excel;
using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using Infragistics.Win.UltraWinListView;
using System.Diagnostics;

namespace TalbeNia.View
{
    /// <summary>
    /// Subscribes to two service events in the constructor and unsubscribes in Dispose. Both
    /// handlers touch the list view.
    /// </summary>
    public class DeviceUpdateView : Form
    {
        private System.Windows.Forms.Button _uiFileSelectButton;
        private System.Windows.Forms.OpenFileDialog _uiOpenFileDialog;
        private System.Windows.Forms.TextBox _uiFilePath;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ProgressBar _uiProgressBar;
        private System.Windows.Forms.Label _uiMessageLabel;
        private System.Windows.Forms.Button _uiStartButton;
        private System.Windows.Forms.Button _uiCloseButton;
        private System.Windows.Forms.TextBox _uiFixedUpdateAddress;
        private System.Windows.Forms.Label _uiFixedUpdateLabel;
        private System.Windows.Forms.Label _uiFixedUpdateLabelDesc;
        private System.Windows.Forms.Button _uiAddDeviceButton;
        private Infragistics.Win.UltraWinListView.UltraListView _uiDeviceListView;
        private System.Windows.Forms.ComboBox _uiDeviceTypeCombo;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private System.Windows.Forms.Button _uiSelectAllButton;
        private System.Windows.Forms.Button btn_browse;
        private System.Windows.Forms.TextBox txt_DeviceListFilePath;
        private System.Windows.Forms.Button _uiAddAllDeviceButton;
        private System.Windows.Forms.Label _uiBrowseDeviceListLabel;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox _deviceModelName;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Full path of the result spreadsheet. It stays null until the first start, so
        /// UpdateDeviceListExcelFile returns at once before any update has begun.
        /// </summary>
        private string targetFullPath;
        /// <summary>
        /// Set by the first CreateDeviceListExcel call only. Every later start in the same form
        /// reuses that file.
        /// </summary>
        private string newFileName;
        /// <summary>
        /// Bootloader size passed to the update service: 16 by default, or 32 when
        /// _setFileBootloaderSize finds the 32 marker line.
        /// </summary>
        private int _fileBootloaderSize;
        /// <summary>
        /// Path chosen in the spreadsheet browse dialog. Add All is enabled only after it is set.
        /// </summary>
        private string browseFileName = string.Empty;

        public DeviceUpdateView()
        {
            InitializeComponent();
            // The box frames the controls drawn over it; Mono stacks it above them, so they are raised once shown.
            Shown += (sender, e) => Controls.Cast<Control>().Where(c => c != groupBox1 && c.Bounds.IntersectsWith(groupBox1.Bounds)).ToList().ForEach(c => c.BringToFront());

            // Replaces the designer's fixed captions with localized text. This must run after
            // InitializeComponent, which creates these controls.
            Text = LocalText.GetInstance().GetDomainText("DeviceUpdateFirmware");
            _uiFixedUpdateLabel.Text = LocalText.GetInstance().GetDomainText("DeviceUpdateFirmware");
            _uiFixedUpdateLabelDesc.Text = LocalText.GetInstance().GetDomainText("DeviceUpdateAddressFormat");
            label2.Text = LocalText.GetInstance().GetDomainText("UARTMSGFilePath");
            _uiStartButton.Text = LocalText.GetInstance().GetDomainText("UARTMSGFileStart");
            _uiCloseButton.Text = LocalText.GetInstance().GetDomainText("UARTMSGClose");
            ultraLabel1.Text = LocalText.GetInstance().GetDomainText("DeviceUpdateSelectType");
            _uiSelectAllButton.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlSelectAll");
            _uiAddDeviceButton.Text = LocalText.GetInstance().GetDomainText("MenuGraph_View_Add");
            _uiBrowseDeviceListLabel.Text = LocalText.GetInstance().GetDomainText("DeviceUpdateImportAddress");
            _uiAddAllDeviceButton.Text = LocalText.GetInstance().GetDomainText("DeviceUpdateAddAllDevice");

            // These handlers stay attached until Dispose removes them. Without that removal the
            // services would keep calling into a disposed form.
            ServiceManager.DeviceUpdateService.ProgressChanged += DeviceUpdateService_ProgressChanged;
            ServiceManager.DeviceUnitService.DeviceAdded += DeviceUnitService_DeviceAdded;
        }

        private void textBox1_TextChanged(object sender, EventArgs e)
        {

        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            // Saves the current list and results to the spreadsheet before closing. When no update
            // has started, targetFullPath is null and nothing is written.
            UpdateDeviceListExcelFile();
            Close();
        }

        /// <summary>
        /// Adds one row whose key is the address key, so each address appears at most once. The
        /// shown value rewrites the address's second and third dot-separated fields from hex to
        /// decimal. For a text of 20.0A.1F, channel is "1F" and address is "0A", giving "20." +
        /// "10" + "." + "31" = "20.10.31". The code assumes two-character fields after each dot.
        /// </summary>
        public void AddListViewItem(DeviceUnit thisDevice, bool isFromUser, bool isChecked)
        {
            UltraListViewItem newItem = new UltraListViewItem();
            string addr = thisDevice.Address.ToString();
            string channel = addr.Substring(addr.LastIndexOf(".") + 1, 2);
            string address = addr.Substring(addr.IndexOf(".") + 1, 2);
            addr = addr.Substring(0, 3) + ConvertToDecimal(address) + "." + ConvertToDecimal(channel);
            newItem.Value = addr;
            newItem.Key = thisDevice.Address.Key.ToString();
            newItem.Tag = thisDevice.Address;

            // A duplicate key is dropped. Only a user-initiated add (isFromUser) warns about it;
            // service and import adds are skipped silently.
            if (_uiDeviceListView.Items.Exists(newItem.Key))
            {
                if (isFromUser)
                {
                    MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGDeviceAdded"), "Warning",
                                MessageBoxButtons.OK);
                }
                return;
            }

            // Rows are unchecked unless the caller asks otherwise. Manual and imported addresses
            // are checked; service-supplied ones are not.
            if (isChecked)
                newItem.CheckState = CheckState.Checked;

            _uiDeviceListView.Items.Add(newItem);
        }

        private string ConvertToDecimal(string addr)
        {
            // Parses two hex digits and prints them as at least two decimal digits: "0A" gives
            // "10", "05" gives "05", "FF" gives "255". Non-hex text makes int.Parse throw a
            // FormatException.
            return int.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

        private void _uiFileSelectButton_Click(object sender, EventArgs e)
        {
            if (_uiOpenFileDialog.ShowDialog() != DialogResult.OK)
                return;

            _uiFilePath.Text = _uiOpenFileDialog.FileName;
            // The bootloader size is read as soon as a file is picked. Start reads it again just
            // before the update in case the path was typed instead.
            _setFileBootloaderSize(_uiOpenFileDialog.FileName);
        }

        /// <summary>
        /// Scans the hex file for the first line starting with ":103FF". A line holding the marker
        /// text gives "M02G"; any other such line is decoded by parseChipName. The scan stops at
        /// that first line, and the result is empty when no line matches.
        /// </summary>
        private void _setDeviceTypeName(string filename)
        {
            string model = "";
            StreamReader hex = new StreamReader(filename);
            string line;
            while ((line = hex.ReadLine()) != null)
            {
                if (line.StartsWith(":103FF"))
                {
                    if (line.Contains("78563412")) { 
                        model = "M02G";
                    }
                    else { 
                        model = parseChipName(line);
                    }

                    break;
                }
            }

            _deviceModelName.Text = model;
        }

        /// <summary>
        /// Only lines that start with ":103FF" or ":107FF" and also contain the marker text end the
        /// scan. The first such line decides the size: 16 for the first prefix, 32 for the second.
        /// Lines with the prefix but no marker are passed over, and a file with neither match keeps
        /// the default of 16.
        /// </summary>
        private void _setFileBootloaderSize(string filename)
        {
            int filebootsize = 16;

            StreamReader hex = new StreamReader(filename);
            string line;
            while ((line = hex.ReadLine()) != null)
            {
                if (line.StartsWith(":103FF"))
                {
                    if (line.Contains("78563412"))
                    {
                        filebootsize = 16;
                        break;
                    }
                }
                else if (line.StartsWith(":107FF"))
                {
                    if (line.Contains("78563412"))
                    {
                        filebootsize = 32;
                        break;
                    }

                }
            }

            _fileBootloaderSize = filebootsize;
        }

        private string parseChipName(string line)
        {
            string model = "";

            // Takes the eight hex digits that start at character 33. Values above 7FFFFFFF parse
            // to a negative int, but their four bytes are unchanged.
            int data = Int32.Parse(line.Substring(33, 8), System.Globalization.NumberStyles.HexNumber);
            byte[] bytearr = BitConverter.GetBytes(data);
            // BitConverter returns the low byte first on little-endian hosts, so reversing puts
            // the bytes back in the order they appear in the line. For example, "41424344" gives
            // 44 43 42 41, which reverses to 41 42 43 44 and reads as "ABCD".
            System.Array.Reverse(bytearr, 0, bytearr.Length);
            model = (System.Text.Encoding.ASCII.GetString(bytearr));

            return model;
        }

        private void _uiStartButton_Click(object sender, EventArgs e)
        {
            NAddress selectedGroup = null;
            List<DeviceUpdateItemInfo> targetAddressList = new List<DeviceUpdateItemInfo>();
            // Only checked rows are collected. Each row's Tag holds the NAddress stored by
            // AddListViewItem.
            foreach (UltraListViewItem item in _uiDeviceListView.Items)
            {
                if (item.CheckState != CheckState.Checked)
                    continue;

                NAddress address = item.Tag as NAddress;
                // The first checked row sets the class. Any later checked row of a different class
                // aborts the start before anything is sent.
                if (selectedGroup != null && selectedGroup.Class != address.Class)
                {
                    MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGMultipleAdded"), "Warning",
                                MessageBoxButtons.OK);
                    return;
                }

                selectedGroup = address;

                DeviceUpdateItemInfo targetFInfo = new DeviceUpdateItemInfo();
                targetFInfo.Address = address;
                targetFInfo.Status = DeviceUpdateItemInfo.DownloadStatus.Processing;


                targetAddressList.Add(targetFInfo);
            }

            if (targetAddressList.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGNoUpdate"), "Error", MessageBoxButtons.OK);
                return;
            }
            // Check :: device must be same !!
            if (!CheckDeviceDBCode(targetAddressList.ToArray()))
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("동일한 기기 타입을 선택하세요."), "Error", MessageBoxButtons.OK);
                return;
            }

            if (File.Exists(_uiFilePath.Text) == false)
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGDevicePathNotFound"), "Error",
                                MessageBoxButtons.OK);
                return;
            }

            // Locks every input except Close. Close is disabled separately below, which also makes
            // FormClosing refuse to close the form.
            refreshView(false);
            // Moves each outdoor address whose SetAddress is 0 to the end of the list and keeps
            // the order of the rest. i-- re-examines the slot that the next item shifted into, and
            // n-- stops the loop from revisiting moved items. For example, [A(outdoor, 0), B, C]
            // becomes [B, C, A] after one move; then B and C are checked, and the loop ends.
            for(int i=0, n=targetAddressList.Count;i<n;i++){
                if( (targetAddressList[i].Address.Class == NAddress.AddressClass.Outdoor) &&
                    (targetAddressList[i].Address.SetAddress == 0)) {
                        DeviceUpdateItemInfo tmpDUII = targetAddressList[i];
                        targetAddressList.RemoveAt(i);
                        targetAddressList.Add(tmpDUII);
                        i--;
                        n--;
                }
            }

            //start
            _uiCloseButton.Enabled = false;
            // Creates the result spreadsheet on the first start and writes the current list into
            // it. The update has not run yet, so rows with no message are written with an empty
            // result.
            CreateDeviceListExcel();
            // Hands the reordered list to the update service together with the bootloader size
            // read from the hex file just before the start. That size is 16 unless a 32 marker
            // was found.
            _setFileBootloaderSize(_uiFilePath.Text);
            // Returns immediately with the inputs still locked. Only progress events with -1, -2
            // or 100 unlock them again through refreshView(true).
            ServiceManager.DeviceUpdateService.Update(targetAddressList.ToArray(), _uiFilePath.Text, _fileBootloaderSize);
        }


        /// <summary>
        /// Returns true only when every address yields the same first 11 characters of its main
        /// micom DB code entity. A cached device unit is used when it has the entity. Otherwise a
        /// write request is sent and the unit is looked up again. A single address skips all checks
        /// and no packet is sent.
        /// </summary>
        public bool CheckDeviceDBCode(DeviceUpdateItemInfo[] targetAddressList)
        {
            string modelNumber = "";
            string curModelNum = "";
            // One address cannot mismatch anything, so the device query is skipped entirely.
            if (targetAddressList.Length == 1) return true;
            foreach (DeviceUpdateItemInfo item in targetAddressList)
            {
                // select update device //
                int tryCount = 0;
                NAddress address = item.Address;
                DeviceUnit unit = ServiceManager.DeviceUnitService.GetDeviceUnit(address);
                if (unit == null || unit.DataEntities.ContainsKey("STR_ad_dbcode_micom_main") == false)
                {
                    while (true)
                    {
                        NPacket request = NPacket.Create(address, NPacketType.Normal, NDataType.Write,
                                                        (ushort)0x0608, new byte[10]);

                        request.SkipPreamble = true;
                        CrpResult result = ServiceManager.CommunicationService.NSend(request);
                        if (result.State != CrpState.Complete)
                        {
                            // Error, Can't reach device, try count 
                            tryCount++;
							// After the first and second failures the request is resent. The third
							// failure leaves tryCount at 3, so the whole check returns false.
							if (tryCount < 3) continue; 
                            return false;
                        }
                        // send request
                        // if Can't send packet, try and if it failes more than 3 times, break(return false)

                        break;
                    }
                    // The unit is fetched again after the request completes. If the entity is
                    // still absent, the check fails instead of comparing.
                    unit = ServiceManager.DeviceUnitService.GetDeviceUnit(address);
                    if (unit == null || unit.DataEntities.ContainsKey("STR_ad_dbcode_micom_main") == false)
                        return false;
                    curModelNum = unit.DataEntities["STR_ad_dbcode_micom_main"].TextValue;
                    // Only the first 11 characters count. "ABCDEFGHIJK-01" and "ABCDEFGHIJK-02"
                    // both become "ABCDEFGHIJK" and match; shorter values are compared whole.
                    curModelNum = curModelNum.Length > 11 ? curModelNum.Substring(0, 11) : curModelNum;
                }
                else
                {
                    curModelNum = unit.DataEntities["STR_ad_dbcode_micom_main"].TextValue;
                    curModelNum = curModelNum.Length > 11 ? curModelNum.Substring(0, 11) : curModelNum;
                }

                // first device
                if (modelNumber == "" || modelNumber == curModelNum)
                {
                    modelNumber = curModelNum;
                }
                else
                { // other device
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Queries each address and turns the first returned message value into four ASCII
        /// characters, with the bytes reversed as in parseChipName. The returned string is either
        /// the common model name or one of two message texts. Addresses whose response has no
        /// message set are passed over, and the result is empty when none answered.
        /// </summary>
        public string GetDeviceModel(DeviceUpdateItemInfo[] targetAddressList)
        {
            string prev = "";
            string modelNumber = "";
            foreach (DeviceUpdateItemInfo item in targetAddressList)
            {
                NAddress address = item.Address;
                NPacket request = NPacket.Create(address, NPacketType.Normal, NDataType.Write, (ushort)0x0447, 0);

                request.SkipPreamble = true;
                CrpResult result = ServiceManager.CommunicationService.NSend(request);
				// send request 
                if (result.State == CrpState.Fail)
                {
                    // Only CrpState.Fail ends the loop here. Any other state goes on to read the
                    // response packet.
                    return "Fail to check firmware type";
                }

                if (result.ResponsePacket.MessageSetList.Count > 0)
                {

                    NMessageSet responseMessageSet = result.ResponsePacket.MessageSetList[0];
                    int ascii = responseMessageSet.MsgValue;
                    byte[] bytearr = BitConverter.GetBytes(ascii);
                    System.Array.Reverse(bytearr, 0, bytearr.Length);
                    string modelName = (System.Text.Encoding.ASCII.GetString(bytearr));


                    // Four question marks, four NUL characters, or text containing "xV4" are all
                    // reported as "M02G"; any other text is used as it is.
                    if (modelName.Equals("????") || modelName.Equals("\0\0\0\0") || modelName.Contains("xV4"))
                        modelNumber = "M02G";
                    else modelNumber = modelName;

                    if (prev.Equals(""))
                    {
                        prev = modelNumber;
                    }


                    // The first model read becomes the reference. Any later address with a
                    // different model ends the loop with the mismatch text.
                    if (!prev.Equals(modelNumber))
                    {
                        return "Several type micom in selected units";
                    }
                }
            }

            return prev;
        }

        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // The combo index maps to an address class in the same order as the designer's combo
            // items, index 0 for Indoor through index 9 for Diffuser. The same mapping is repeated
            // in _uiAddDeviceButton_Click, _uiAddAllDeviceButton_Click and the combo switch, so
            // all four must change together.
            if ((_uiDeviceTypeCombo.SelectedIndex == 0 && e.Device.Address.Class == NAddress.AddressClass.Indoor) ||
                (_uiDeviceTypeCombo.SelectedIndex == 1 && e.Device.Address.Class == NAddress.AddressClass.Outdoor) ||
                (_uiDeviceTypeCombo.SelectedIndex == 2 && e.Device.Address.Class == NAddress.AddressClass.MCU) ||
                (_uiDeviceTypeCombo.SelectedIndex == 3 && e.Device.Address.Class == NAddress.AddressClass.OnOffController) ||
                (_uiDeviceTypeCombo.SelectedIndex == 4 && e.Device.Address.Class == NAddress.AddressClass.PIM) ||
                (_uiDeviceTypeCombo.SelectedIndex == 5 && e.Device.Address.Class == NAddress.AddressClass.SIM) ||
                (_uiDeviceTypeCombo.SelectedIndex == 6 && e.Device.Address.Class == NAddress.AddressClass.Peak) || 
                (_uiDeviceTypeCombo.SelectedIndex == 7 && e.Device.Address.Class == NAddress.AddressClass.PowerDivider) || 
                (_uiDeviceTypeCombo.SelectedIndex == 8 && e.Device.Address.Class == NAddress.AddressClass.ERV) || 
                (_uiDeviceTypeCombo.SelectedIndex == 9 && e.Device.Address.Class == NAddress.AddressClass.Diffuser))
            {
                // Only devices on the selected control unit's channel are listed. They are added
                // unchecked, and duplicates are dropped silently.
                if (e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
                {
                    AddListViewItem(e.Device, false, false);
                }
            }
        }

        private void DeviceUpdateView_Load(object sender, EventArgs e)
        {
            _uiMessageLabel.Text = "";
            // Setting the index from none to 0 raises SelectedIndexChanged, which fills the list
            // with Indoor units.
            _uiDeviceTypeCombo.SelectedIndex = 0;
        }

        private void _uiAddDeviceButton_Click(object sender, EventArgs e)
        {
            if (_uiFixedUpdateAddress.Text == "")
            {
                MessageBox.Show("Enter Address and Then Click Add!! ", "Error", MessageBoxButtons.OK);
            }
            else
            {

                // A null result from NAddress.Parse is treated as an invalid address.
                NAddress address = NAddress.Parse(_uiFixedUpdateAddress.Text, false);
                if (address == null)
                {
                    MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGInvalidAddress"), "Error",
                                MessageBoxButtons.OK);
                    _uiMessageLabel.Text = LocalText.GetInstance().GetDomainText("MSGFormatMismatch");
                    return;
                }
                if ((_uiDeviceTypeCombo.SelectedIndex == 0 && address.Class != NAddress.AddressClass.Indoor) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 1 && address.Class != NAddress.AddressClass.Outdoor) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 2 && address.Class != NAddress.AddressClass.MCU) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 3 && address.Class != NAddress.AddressClass.OnOffController) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 4 && address.Class != NAddress.AddressClass.PIM) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 5 && address.Class != NAddress.AddressClass.SIM) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 6 && address.Class != NAddress.AddressClass.Peak) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 7 && address.Class != NAddress.AddressClass.PowerDivider) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 8 && address.Class != NAddress.AddressClass.ERV) ||
                    (_uiDeviceTypeCombo.SelectedIndex == 9 && address.Class != NAddress.AddressClass.Diffuser))
                {
                    MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGNotSelectedType"), "Error",
                                MessageBoxButtons.OK);
                    _uiMessageLabel.Text = LocalText.GetInstance().GetDomainText("MSGNotSelectedType");
                    return;
                }

                // The unit is built from the address alone rather than looked up in the device
                // service, so it needs no response from the device.
                DeviceUnit unit = new DeviceUnit(address);
                AddListViewItem(unit, true, true);
            }
        }

        /// <summary>
        /// Progress -1 is reported when the run halts. The inputs are unlocked only when the halt
        /// message is one of the two failure texts and not the success text. Progress -2 (the run
        /// aborted) hides the bar and unlocks the inputs.
        /// </summary>
        private void DeviceUpdateService_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // A string state is shown in the message label. An array state updates the per-device
            // messages; with any other state neither happens.
            if (e.UserState is string)
                _uiMessageLabel.Text = e.UserState as string;
            else if (e.UserState is DeviceUpdateItemInfo[])
            {
                DeviceUpdateItemInfo[] deviceInfo = e.UserState as DeviceUpdateItemInfo[];
                UpdateList(deviceInfo);
            }

            // Halt and abort events return early, so they never move the progress bar.
            if (e.ProgressPercentage == -1)
            {
                if (!e.UserState.Equals(LocalText.GetInstance().GetAppText("DlgSWUpdate_SuccessHalt")) &&
                    (e.UserState.Equals(LocalText.GetInstance().GetAppText("DlgSWUpdate_FailHalt")) ||
                     e.UserState.Equals(LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"))))
                {
                    _uiProgressBar.Visible = false;
                    refreshView(true);
                }

                return;
            }
            else if (e.ProgressPercentage == -2)
            {
                _uiProgressBar.Visible = false;
                refreshView(true);
                return;
            }

            // Ordinary progress shows the bar and sets its value, unless the text is the
            // success-halt message. The bar keeps its default 0–100 range, and reaching 100
            // unlocks the inputs.
            if (!e.UserState.Equals(LocalText.GetInstance().GetAppText("DlgSWUpdate_SuccessHalt")))
            {
                _uiProgressBar.Visible = true;
                _uiProgressBar.Value = e.ProgressPercentage;
                if (_uiProgressBar.Value == 100)
                {
                    refreshView(true);
                }
            }
        }

        /// <summary>
        /// Writes each device's message into its row's Message sub-item, found by address key. Any
        /// failure to find or update a row is swallowed, so one missing row does not stop the rest.
        /// </summary>
        private void UpdateList(DeviceUpdateItemInfo[] deviceInfo)
        {
            foreach (DeviceUpdateItemInfo info in deviceInfo)
            {
                try
                {
                    int index = _uiDeviceListView.Items.IndexOf(info.Address.Key.ToString());
                    UltraListViewItem item = _uiDeviceListView.Items[index];
                    item.SubItems["Message"].Value = info.Message;
                }
                catch
                {
                }
            }
            // Redraws the list once after all rows are updated, not once per device.
            _uiDeviceListView.Refresh();
        }

        private void _uiSelectAllButton_Click(object sender, EventArgs e)
        {
            foreach (UltraListViewItem item in _uiDeviceListView.Items)
            {
                // Checks every row currently shown, including rows added by hand or by import.
                item.CheckState = CheckState.Checked;
            }
        }

        private void _uiDeviceTypeCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing drops manually added and imported rows too. The list is then rebuilt from
            // the device service for the new class, with every row unchecked.
            _uiDeviceListView.Items.Clear();
            List<DeviceUnit> deviceList = null;
            switch (_uiDeviceTypeCombo.SelectedIndex)
            {
                case 0:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
                    break;
                case 1:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);
                    break;
                case 2:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.MCU);
                    break;
                case 3:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.OnOffController);
                    break;
                case 4:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.PIM);
                    break;
                case 5:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.SIM);
                    break;
                case 6:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Peak);
                    break;
                case 7:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.PowerDivider);
                    break;
                case 8:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.ERV);
                    break;
                case 9:
                    deviceList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Diffuser);
                    break;
                default:
                    break;
            }
            // Only the ten combo indexes are mapped. The list is rebuilt solely from the devices
            // the service returns for that class.
            foreach (DeviceUnit unit in deviceList)
            {
                AddListViewItem(unit, false, false);
            }
        }

        private void DeviceUpdateView_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The Close button is disabled only while an update runs. The form has no control box,
            // so the Close button is the normal way out; while it is disabled, every close attempt
            // is cancelled.
            if (!_uiCloseButton.Enabled)
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGDeviceUpdating"), "Warning",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                e.Cancel = true;
            }
        }

        private void CreateDeviceListExcel()
        {
            string yearStr = DateTime.Now.Year.ToString();
            // The alignment and D2 format pad to two digits, so month 7 becomes "07". The file
            // name reads "Device List_<type>-year.month.day-hour.minute.second.xlsx".
            string monthStr = string.Format("{0,2:D2}", DateTime.Now.Month);
            string dayStr = string.Format("{0,2:D2}", DateTime.Now.Day);
            string dateSt = yearStr + "." + monthStr + "." + dayStr;

            string timeStr = string.Format("{0,2:D2}.{1,2:D2}.{2,2:D2}", DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second);

            // The copy happens once per form. Later starts skip to the rewrite and overwrite the
            // same file.
            if (newFileName == null)
            {
                newFileName = string.Format("Device List_" + _uiDeviceTypeCombo.SelectedItem.ToString() + "-" + dateSt + "-" + timeStr + ".xlsx");
                targetFullPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\Download\\" + newFileName;
                string srcFullPath = Application.StartupPath + "\\ReportTemplate\\DeviceList.xlsx";
                
                if(!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\Download"))
                {
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\Download");
                }
                // File.Copy without overwrite throws if a file of that name already exists. The
                // template is copied from the ReportTemplate folder next to the executable.
                File.Copy(srcFullPath, targetFullPath);
            }
            UpdateDeviceListExcelFile();
        }

        private void UpdateDeviceListExcelFile()
        {
            try
            {
                // Create Workbook
                C1XLBook myBook = new C1XLBook();

                // no File Error return
                if (targetFullPath == null) return;
                // The file is reloaded on each save, and the whole list is written from row 1 of
                // the first sheet; row 0 is left as the template has it.
                myBook.Load(targetFullPath, FileFormat.OpenXml);

                // Cell
                XLCell aCell;
                XLCell bCell;

                int cnt = 1;
                foreach (UltraListViewItem item in _uiDeviceListView.Items)
                {
                    String updateResult = string.Empty;
                    // Column 1 gets the row's display text, which is the decimal form built by
                    // AddListViewItem.
                    aCell = myBook.Sheets[0].GetCell(cnt, 1);
                    aCell.Value = item.Text;
                    bCell = myBook.Sheets[0].GetCell(cnt++, 2);
                    // No message is written as an empty result. Only the exact success-download
                    // text counts as Success; any other message, including an in-progress one, is
                    // written as Fail.
                    if (item.SubItems["Message"].Value == null)
                    {
                        updateResult = string.Empty;
                    }
                    else if (object.Equals(item.SubItems["Message"].Value, LocalText.GetInstance().GetAppText("Dlg_Update_SuccessDownload")))
                    {
                        updateResult = "Success";
                    }
                    else
                    {
                        updateResult = "Fail";
                    }
                    bCell.Value = updateResult;
                }

                //new save file
                myBook.Save(targetFullPath, FileFormat.OpenXml);

            }
            catch (Exception e)
            {
                // Failures to load or save are only written to debug output. The user gets no
                // message, and closing still goes ahead.
                Debug.WriteLine("Exception : Invalid file path -> " + targetFullPath);
            }
        }

        private void btn_browse_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            // Accepts any file type, and starts in the same Download folder where
            // CreateDeviceListExcel writes its results.
            openFileDialog.Filter = "All Files (*.*)|*.*";
            openFileDialog.Multiselect = false;
            openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\Download";
            DialogResult result = openFileDialog.ShowDialog();
            if (result == DialogResult.OK)
            {
                browseFileName = openFileDialog.FileName;
                txt_DeviceListFilePath.Text = browseFileName;
                // Add All reads browseFileName, so it stays disabled until a file has been chosen.
                _uiAddAllDeviceButton.Enabled = true;
            }
        }

        private void _uiAddAllDeviceButton_Click(object sender, EventArgs e)
        {
            C1XLBook myBook = new C1XLBook();
            FileStream reader = new FileStream(browseFileName, FileMode.Open, FileAccess.Read);
            
            myBook.Load(browseFileName, FileFormat.OpenXml);
            // Reads the first sheet from row 1, the same layout that UpdateDeviceListExcelFile
            // writes. Rows with an empty or unparsable address cell are skipped.
            for (int i = 1; i < myBook.Sheets[0].Rows.Count; ++i)
            {
                if (myBook.Sheets[0].GetCell(i, 1).Value != null)
                {
                    NAddress address = NAddress.Parse(myBook.Sheets[0].GetCell(i, 1).Text, false);
                    if (address == null)
                        continue;
                    // A row of the wrong class stops the whole import at that row. Rows already
                    // added remain in the list.
                    if ((_uiDeviceTypeCombo.SelectedIndex == 0 && address.Class != NAddress.AddressClass.Indoor) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 1 && address.Class != NAddress.AddressClass.Outdoor) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 2 && address.Class != NAddress.AddressClass.MCU) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 3 && address.Class != NAddress.AddressClass.OnOffController) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 4 && address.Class != NAddress.AddressClass.PIM) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 5 && address.Class != NAddress.AddressClass.SIM) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 6 && address.Class != NAddress.AddressClass.Peak) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 7 && address.Class != NAddress.AddressClass.PowerDivider) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 8 && address.Class != NAddress.AddressClass.ERV) ||
                        (_uiDeviceTypeCombo.SelectedIndex == 9 && address.Class != NAddress.AddressClass.Diffuser))
                    {
                        MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGNotSelectedType"), "Error",
                                    MessageBoxButtons.OK);
                        _uiMessageLabel.Text = LocalText.GetInstance().GetDomainText("MSGNotSelectedType");
                        return;
                    }

                    DeviceUnit unit = new DeviceUnit(address);
                    // Imported addresses are added checked, and duplicates are skipped without a
                    // warning.
                    AddListViewItem(unit, false, true);

                    try
                    {
                        int index = _uiDeviceListView.Items.IndexOf(address.Key.ToString());
                        UltraListViewItem item = _uiDeviceListView.Items[index];
                        // Only a "Fail" result is carried back as the failed-download message, so
                        // the next save writes Fail again. "Success" rows come back with no
                        // message.
                        if (myBook.Sheets[0].GetCell(i, 2).Text == "Fail")
                        {
                            item.SubItems["Message"].Value = (LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));
                        }


                    }
                    catch
                    {

                    }
                }
            }
            _uiDeviceListView.Refresh();
        }

        /// <summary>
        /// true re-enables every input and the form. false disables them all except Close, which
        /// the start handler disables itself. The spreadsheet browse and Add All controls are never
        /// touched here.
        /// </summary>
        private void refreshView(bool isEnd)
        {
            if (isEnd == true)
            {
                _uiCloseButton.Enabled = true;
                _uiStartButton.Enabled = true;
                _uiFileSelectButton.Enabled = true;
                _uiAddDeviceButton.Enabled = true;
                _uiFixedUpdateAddress.Enabled = true;
                _uiFilePath.Enabled = true;
                _uiDeviceListView.Enabled = true;
                _uiDeviceTypeCombo.Enabled = true;
                _uiSelectAllButton.Enabled = true;
                this.Enabled = true;
            }
            else
            {
                _uiStartButton.Enabled = false;
                _uiFileSelectButton.Enabled = false;
                _uiAddDeviceButton.Enabled = false;
                _uiFixedUpdateAddress.Enabled = false;
                _uiFilePath.Enabled = false;
                _uiDeviceListView.Enabled = false;
                _uiSelectAllButton.Enabled = false;
                _uiDeviceTypeCombo.Enabled = false;
            }
        }

        /// <summary>
        /// Detaches the service handlers first, so the services stop calling into this form before
        /// the components are released.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                ServiceManager.DeviceUpdateService.ProgressChanged -= DeviceUpdateService_ProgressChanged;
                ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
            }
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls. The Message sub-item column key is the one UpdateList and the
        /// spreadsheet code read. The combo items' order is the order behind the class mapping. The
        /// model-name box starts hidden, and Add All starts disabled.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn ultraListViewSubItemColumn1 = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Message");
            this._uiFileSelectButton = new System.Windows.Forms.Button();
            this._uiOpenFileDialog = new System.Windows.Forms.OpenFileDialog();
            this._uiFilePath = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this._uiProgressBar = new System.Windows.Forms.ProgressBar();
            this._uiMessageLabel = new System.Windows.Forms.Label();
            this._uiStartButton = new System.Windows.Forms.Button();
            this._uiCloseButton = new System.Windows.Forms.Button();
            this._uiFixedUpdateAddress = new System.Windows.Forms.TextBox();
            this._uiFixedUpdateLabel = new System.Windows.Forms.Label();
            this._uiFixedUpdateLabelDesc = new System.Windows.Forms.Label();
            this._uiAddDeviceButton = new System.Windows.Forms.Button();
            this._uiDeviceListView = new Infragistics.Win.UltraWinListView.UltraListView();
            this._uiDeviceTypeCombo = new System.Windows.Forms.ComboBox();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this._uiSelectAllButton = new System.Windows.Forms.Button();
            this.btn_browse = new System.Windows.Forms.Button();
            this.txt_DeviceListFilePath = new System.Windows.Forms.TextBox();
            this._uiAddAllDeviceButton = new System.Windows.Forms.Button();
            this._uiBrowseDeviceListLabel = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._deviceModelName = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this._uiDeviceListView)).BeginInit();
            this.SuspendLayout();
            // 
            // _uiFileSelectButton
            // 
            this._uiFileSelectButton.Location = new System.Drawing.Point(565, 477);
            this._uiFileSelectButton.Name = "_uiFileSelectButton";
            this._uiFileSelectButton.Size = new System.Drawing.Size(52, 21);
            this._uiFileSelectButton.TabIndex = 1;
            this._uiFileSelectButton.Text = "...";
            this._uiFileSelectButton.UseVisualStyleBackColor = true;
            this._uiFileSelectButton.Click += new System.EventHandler(this._uiFileSelectButton_Click);
            // 
            // _uiOpenFileDialog
            // 
            this._uiOpenFileDialog.FileName = "펌웨어 파일";
            this._uiOpenFileDialog.Filter = "HEX File|*.hex";
            // 
            // _uiFilePath
            // 
            this._uiFilePath.Location = new System.Drawing.Point(177, 478);
            this._uiFilePath.Name = "_uiFilePath";
            this._uiFilePath.Size = new System.Drawing.Size(371, 21);
            this._uiFilePath.TabIndex = 2;
            this._uiFilePath.TextChanged += new System.EventHandler(this.textBox1_TextChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(36, 482);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(109, 12);
            this.label2.TabIndex = 4;
            this.label2.Text = "업데이트 파일 경로";
            // 
            // _uiProgressBar
            // 
            this._uiProgressBar.Location = new System.Drawing.Point(33, 552);
            this._uiProgressBar.Name = "_uiProgressBar";
            this._uiProgressBar.Size = new System.Drawing.Size(584, 21);
            this._uiProgressBar.Step = 1;
            this._uiProgressBar.TabIndex = 5;
            this._uiProgressBar.Visible = false;
            // 
            // _uiMessageLabel
            // 
            this._uiMessageLabel.AutoSize = true;
            this._uiMessageLabel.Location = new System.Drawing.Point(36, 531);
            this._uiMessageLabel.Name = "_uiMessageLabel";
            this._uiMessageLabel.Size = new System.Drawing.Size(100, 12);
            this._uiMessageLabel.TabIndex = 7;
            this._uiMessageLabel.Text = "[Message Area]";
            // 
            // _uiStartButton
            // 
            this._uiStartButton.Location = new System.Drawing.Point(287, 608);
            this._uiStartButton.Name = "_uiStartButton";
            this._uiStartButton.Size = new System.Drawing.Size(153, 42);
            this._uiStartButton.TabIndex = 8;
            this._uiStartButton.Text = "시작";
            this._uiStartButton.UseVisualStyleBackColor = true;
            this._uiStartButton.Click += new System.EventHandler(this._uiStartButton_Click);
            // 
            // _uiCloseButton
            // 
            this._uiCloseButton.Location = new System.Drawing.Point(464, 608);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new System.Drawing.Size(153, 42);
            this._uiCloseButton.TabIndex = 10;
            this._uiCloseButton.Text = "닫기";
            this._uiCloseButton.UseVisualStyleBackColor = true;
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // _uiFixedUpdateAddress
            // 
            this._uiFixedUpdateAddress.Location = new System.Drawing.Point(204, 341);
            this._uiFixedUpdateAddress.Name = "_uiFixedUpdateAddress";
            this._uiFixedUpdateAddress.Size = new System.Drawing.Size(97, 21);
            this._uiFixedUpdateAddress.TabIndex = 12;
            // 
            // _uiFixedUpdateLabel
            // 
            this._uiFixedUpdateLabel.AutoSize = true;
            this._uiFixedUpdateLabel.Location = new System.Drawing.Point(43, 345);
            this._uiFixedUpdateLabel.Name = "_uiFixedUpdateLabel";
            this._uiFixedUpdateLabel.Size = new System.Drawing.Size(85, 12);
            this._uiFixedUpdateLabel.TabIndex = 13;
            this._uiFixedUpdateLabel.Text = "수동 입력 주소";
            // 
            // _uiFixedUpdateLabelDesc
            // 
            this._uiFixedUpdateLabelDesc.AutoSize = true;
            this._uiFixedUpdateLabelDesc.Location = new System.Drawing.Point(311, 345);
            this._uiFixedUpdateLabelDesc.Name = "_uiFixedUpdateLabelDesc";
            this._uiFixedUpdateLabelDesc.Size = new System.Drawing.Size(117, 12);
            this._uiFixedUpdateLabelDesc.TabIndex = 14;
            this._uiFixedUpdateLabelDesc.Text = "00.00.00 형태로 입력";
            // 
            // _uiAddDeviceButton
            // 
            this._uiAddDeviceButton.Location = new System.Drawing.Point(472, 337);
            this._uiAddDeviceButton.Name = "_uiAddDeviceButton";
            this._uiAddDeviceButton.Size = new System.Drawing.Size(129, 29);
            this._uiAddDeviceButton.TabIndex = 16;
            this._uiAddDeviceButton.Text = "Add Device Address";
            this._uiAddDeviceButton.UseVisualStyleBackColor = true;
            this._uiAddDeviceButton.Click += new System.EventHandler(this._uiAddDeviceButton_Click);
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.None;
            this._uiDeviceListView.Location = new System.Drawing.Point(33, 57);
            this._uiDeviceListView.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.Ascending;
            this._uiDeviceListView.MainColumn.Text = "Address";
            this._uiDeviceListView.MainColumn.VisiblePositionInDetailsView = 0;
            this._uiDeviceListView.MainColumn.Width = 100;
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new System.Drawing.Size(584, 218);
            ultraListViewSubItemColumn1.Key = "Message";
            ultraListViewSubItemColumn1.Text = "Message";
            ultraListViewSubItemColumn1.VisiblePositionInDetailsView = 2;
            ultraListViewSubItemColumn1.Width = 500;
            this._uiDeviceListView.SubItemColumns.AddRange(new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn[] {
            ultraListViewSubItemColumn1});
            this._uiDeviceListView.TabIndex = 17;
            this._uiDeviceListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this._uiDeviceListView.ViewSettingsDetails.AllowColumnMoving = false;
            this._uiDeviceListView.ViewSettingsDetails.AllowColumnSorting = false;
            this._uiDeviceListView.ViewSettingsDetails.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox;
            this._uiDeviceListView.ViewSettingsDetails.ColumnAutoSizeMode = Infragistics.Win.UltraWinListView.ColumnAutoSizeMode.Header;
            this._uiDeviceListView.ViewSettingsDetails.ColumnHeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this._uiDeviceListView.ViewSettingsDetails.ColumnsShowSortIndicators = false;
            // 
            // _uiDeviceTypeCombo
            // 
            this._uiDeviceTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiDeviceTypeCombo.FormattingEnabled = true;
            this._uiDeviceTypeCombo.Items.AddRange(new object[] {
            "Indoor Unit",
            "Outdoor Unit",
            "MCU",
            "OnOff Controller",
            "PIM",
            "SIM",
            "Peak",
            "Power Divider",
            "ERV",
            "Diffuser"});
            this._uiDeviceTypeCombo.Location = new System.Drawing.Point(247, 33);
            this._uiDeviceTypeCombo.Name = "_uiDeviceTypeCombo";
            this._uiDeviceTypeCombo.Size = new System.Drawing.Size(213, 20);
            this._uiDeviceTypeCombo.TabIndex = 37;
            this._uiDeviceTypeCombo.SelectedIndexChanged += new System.EventHandler(this._uiDeviceTypeCombo_SelectedIndexChanged);
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ultraLabel1.Location = new System.Drawing.Point(33, 36);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(218, 16);
            this.ultraLabel1.TabIndex = 36;
            this.ultraLabel1.Text = "Selected Device Type";
            // 
            // _uiSelectAllButton
            // 
            this._uiSelectAllButton.Location = new System.Drawing.Point(530, 31);
            this._uiSelectAllButton.Name = "_uiSelectAllButton";
            this._uiSelectAllButton.Size = new System.Drawing.Size(87, 21);
            this._uiSelectAllButton.TabIndex = 38;
            this._uiSelectAllButton.Text = "Select All";
            this._uiSelectAllButton.UseVisualStyleBackColor = true;
            this._uiSelectAllButton.Click += new System.EventHandler(this._uiSelectAllButton_Click);
            // 
            // btn_browse
            // 
            this.btn_browse.Location = new System.Drawing.Point(433, 397);
            this.btn_browse.Name = "btn_browse";
            this.btn_browse.Size = new System.Drawing.Size(29, 20);
            this.btn_browse.TabIndex = 40;
            this.btn_browse.Text = "...";
            this.btn_browse.UseVisualStyleBackColor = true;
            this.btn_browse.Click += new System.EventHandler(this.btn_browse_Click);
            // 
            // txt_DeviceListFilePath
            // 
            this.txt_DeviceListFilePath.Enabled = false;
            this.txt_DeviceListFilePath.Location = new System.Drawing.Point(178, 397);
            this.txt_DeviceListFilePath.Name = "txt_DeviceListFilePath";
            this.txt_DeviceListFilePath.Size = new System.Drawing.Size(248, 21);
            this.txt_DeviceListFilePath.TabIndex = 39;
            // 
            // _uiAddAllDeviceButton
            // 
            this._uiAddAllDeviceButton.Enabled = false;
            this._uiAddAllDeviceButton.Location = new System.Drawing.Point(472, 393);
            this._uiAddAllDeviceButton.Name = "_uiAddAllDeviceButton";
            this._uiAddAllDeviceButton.Size = new System.Drawing.Size(129, 29);
            this._uiAddAllDeviceButton.TabIndex = 41;
            this._uiAddAllDeviceButton.Text = "Add All";
            this._uiAddAllDeviceButton.UseVisualStyleBackColor = true;
            this._uiAddAllDeviceButton.Click += new System.EventHandler(this._uiAddAllDeviceButton_Click);
            // 
            // _uiBrowseDeviceListLabel
            // 
            this._uiBrowseDeviceListLabel.AutoSize = true;
            this._uiBrowseDeviceListLabel.Location = new System.Drawing.Point(43, 401);
            this._uiBrowseDeviceListLabel.Name = "_uiBrowseDeviceListLabel";
            this._uiBrowseDeviceListLabel.Size = new System.Drawing.Size(77, 12);
            this._uiBrowseDeviceListLabel.TabIndex = 42;
            this._uiBrowseDeviceListLabel.Text = "주소불러오기";
            // 
            // groupBox1
            // 
            this.groupBox1.Location = new System.Drawing.Point(33, 313);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(584, 133);
            this.groupBox1.TabIndex = 43;
            this.groupBox1.TabStop = false;
            // 
            // _deviceModelName
            // 
            this._deviceModelName.Enabled = false;
            this._deviceModelName.Location = new System.Drawing.Point(501, 478);
            this._deviceModelName.Name = "_deviceModelName";
            this._deviceModelName.ReadOnly = true;
            this._deviceModelName.Size = new System.Drawing.Size(116, 21);
            this._deviceModelName.TabIndex = 44;
            this._deviceModelName.Visible = false;
            // 
            // DeviceUpdateView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(635, 655);
            this.ControlBox = false;
            this.Controls.Add(this._uiBrowseDeviceListLabel);
            this.Controls.Add(this._uiAddAllDeviceButton);
            this.Controls.Add(this.btn_browse);
            this.Controls.Add(this.txt_DeviceListFilePath);
            this.Controls.Add(this._uiSelectAllButton);
            this.Controls.Add(this._uiDeviceTypeCombo);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this._uiDeviceListView);
            this.Controls.Add(this._uiAddDeviceButton);
            this.Controls.Add(this._uiFixedUpdateLabelDesc);
            this.Controls.Add(this._uiFixedUpdateLabel);
            this.Controls.Add(this._uiFixedUpdateAddress);
            this.Controls.Add(this._uiCloseButton);
            this.Controls.Add(this._uiStartButton);
            this.Controls.Add(this._uiMessageLabel);
            this.Controls.Add(this._uiProgressBar);
            this.Controls.Add(this.label2);
            this.Controls.Add(this._uiFilePath);
            this.Controls.Add(this._uiFileSelectButton);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this._deviceModelName);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DeviceUpdateView";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Device Firmware Update";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DeviceUpdateView_FormClosing);
            this.Load += new System.EventHandler(this.DeviceUpdateView_Load);
            ((System.ComponentModel.ISupportInitialize)(this._uiDeviceListView)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
