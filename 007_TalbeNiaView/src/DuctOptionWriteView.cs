/*
 * Lets the user load a duct option file, turn its values into a byte sequence and queue that
 * sequence for writing to the indoor units checked in the device list. Initialize fills the device
 * list from the units already known and subscribes to service events, so later indoor units and
 * write feedback keep updating the rows. Opening a file goes through FillOptionFromXml and
 * SetListView, which rebuild both the table on screen and _optionData together. The Write button
 * pushes one task per checked row, each carrying OptionData. EnterState gates the buttons: Write
 * is enabled only after a file with more than one row loads, and the form stays disabled from the
 * first push until a Finished feedback arrives.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Windows.Forms;
using System.Xml;
using System.Xml.XPath;

using TalbeNia.Service;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;


namespace TalbeNia.View
{
    public partial class DuctOptionWriteView : Form
    {
        /// <summary>
        /// Indoor units already given a row, keyed by NAddress.Key, so a unit reported again
        /// through DeviceAdded is not added twice.
        /// </summary>
        private Dictionary<int, SelectedIndoor> _foundIndoorUnits = new Dictionary<int, SelectedIndoor>();
        
        private DataBuffer _writeData;
        private byte[] _receiveBuffer;

        private bool _isDirectComm;

        /// <summary>
        /// True only while the Select All handler is checking or unchecking every row, so
        /// CheckedState ignores the ItemChecked events this raises.
        /// </summary>
        private bool _settingAllRows;

        /// <summary>
        /// Bytes from every loaded item, appended in table order; rebuilt from scratch on each
        /// successful SetListView.
        /// </summary>
        private List<byte> _optionData = new List<byte>();   

        /// <summary>
        /// Initializes a new instance of DuctOptionWriteView.
        /// </summary>
        public DuctOptionWriteView()
        {
            InitializeComponent();
            // Runs after InitializeComponent because it fills and uses the controls created there.
            Initialize();
            
        }

        private void Initialize()
        {
            // Starts with Write disabled until a usable option file is loaded.
            EnterState(State.Initial);

            // Units are taken from the service before the event subscriptions. Only units reported
            // later through DeviceAdded get an EntityUpdated subscription.
            List<DeviceUnit> temp = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);

            ServiceManager.EEPROMWriteService.SystemFeedbackReceived += new EventHandler<SystemFeedbackArgs>(EEPROMWriteService_SystemFeedbackReceived);
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            foreach (var item in temp)
            {
                var selected = new SelectedIndoor(item.Address);
                // Dictionary.Add throws if the service returns two units with the same Key.
                _foundIndoorUnits.Add(item.Address.Key, selected);
                // Empty message and 0 progress create the row in its idle form ("0%").
                UpdateListViewItem(selected.Addr, "", 0);
            }
        }

        private void EEPROMWriteService_SystemFeedbackReceived(object sender, SystemFeedbackArgs e)
        {
            // Updates only the row whose tagged address Key equals the feedback target; rows for
            // other units keep their text.
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                if (e != null)
                {
                    if ((item.Tag as NAddress).Key == e.TargetAddress.Key)
                    {
                        UpdateListViewItem(e.TargetAddress, e.SystemMessage, e.Progress);
                    }
                }
            }

            // A Finished context re-enables the form and Write, with the loaded data kept for
            // another write.
            if (e != null && e.Context == SystemFeedbackContext.Finished)
            {
                EnterState(DuctOptionWriteView.State.FileOpened);
            }
        }
                
        /// <summary>
        /// Initial disables Write, FileOpened enables it, and both re-enable the form. OnProcessing
        /// disables the whole form, and with it every button and list.
        /// </summary>
        private void EnterState(State thisState)
        {
            switch (thisState)
            {
                case State.Initial:
                    _uiWriteButton.Enabled = false;
                    this.Enabled = true;
                    break;
                case State.FileOpened:
                    _uiWriteButton.Enabled = true;
                    this.Enabled = true;
                    break;
                case State.OnProcessing:
                    this.Enabled = false;
                    break;
                default:
                    break;
            }
        }

        private void UpdateListViewItem(NAddress address, string message, int progress)
        {
            ListViewItem device = null;
            // Finds the existing row by address Key. If several rows matched, the last one would
            // win.
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                if ((item.Tag as NAddress).Key == address.Key)
                {
                    device = item;
                }
            }
            
            // No row yet, so one is built whose text converts two hex fields of the address string
            // to decimal.
            if (device == null)
            {
                device = new ListViewItem();
                device.Text = address.ToString();

                string temp = address.ToString();
                // k is the two characters after the last dot and l the two after the first dot. A
                // string such as "AB.0F.1A" gives l = "0F" and k = "1A".
                string k = temp.Substring(temp.LastIndexOf(".") + 1, 2);
                string l = temp.Substring(temp.IndexOf(".") + 1, 2);

                // Keeps the first three characters and appends both fields in decimal, so
                // "AB.0F.1A" becomes "AB.15.26".
                temp = temp.Substring(0, 3) + ConvertToDecimal(l) + "." + ConvertToDecimal(k);
                device.Text = temp;
                // The Tag holds the NAddress itself. Feedback matching, the Write button and this
                // lookup all read it back from here.
                device.Tag = address;
                // Adds two empty subitems so indexes 1 (message) and 2 (progress) exist before
                // they are set below.
                device.SubItems.AddRange(new string[] { string.Empty, string.Empty });
                _uiDeviceListView.Items.Add(device);
            }

            device.SubItems[1].Text = message;
            // Progress is shown as a whole percent, so 40 becomes "40%".
            device.SubItems[2].Text = progress.ToString() + "%";

            _uiDeviceListView.Refresh();
            _uiDeviceListView.ItemChecked += new ItemCheckedEventHandler(CheckedState);
        }

        public byte[] OptionData
        {
            // List.ToArray returns a new array on each read, so each write task gets its own copy
            // of the bytes.
            get { return _optionData.ToArray(); }
        }
        private string ConvertToDecimal(string addr)
        {
            // Reads the text as hex and prints at least two decimal digits: "1A" gives "26" and
            // "05" stays "05". Text that is not hex throws FormatException.
            return int.Parse(addr, NumberStyles.HexNumber).ToString("D2");
        }

        /// <summary>
        /// Rebuilds the data table and the option byte list in step. Each item adds one row and as
        /// many bytes as its hex text holds.
        /// </summary>
        private void SetListView(ReadOnlyCollection<DuctEEPROMDataItem> items)
        {
            // Both are cleared first so a second file replaces the first instead of appending to
            // it.
            _optionData.Clear();
            _uiDataView.Items.Clear();

            foreach (DuctEEPROMDataItem item in items)
            {
                string hex;
                // The width comes from byteSize. A size of 2 gives four hex digits, a size of 4
                // gives eight, and any other size gives two. A wider value keeps all its digits,
                // because X formatting never truncates.
                if (item.byteSize == 2)
                {
                    hex = String.Format("{0:X4}", item.Data);
                }
                else if(item.byteSize == 4)
                {
                    hex = String.Format("{0:X8}", item.Data);
                }
                else
                {
                    hex = String.Format("{0:X2}", item.Data);
                }

                // Columns follow the designer order: Index, Name, Dec and Hex.
                ListViewItem listViewItem = new ListViewItem(new string[] { item.Index.ToString(), item.Name, item.Data.ToString(), hex });

                // The displayed hex text is the source of the bytes, most significant first. Data
                // 300 with byteSize 2 gives "012C", which adds 0x01 and then 0x2C.
                byte[] hexArray = ToByteArray(hex);

                for (int i = 0; i < hexArray.Length; i++)
                {
                    _optionData.Add(hexArray[i]);
                }

                _uiDataView.Items.Add(listViewItem);
            }

            System.Diagnostics.Debug.WriteLine("Option Byte Count: " + _optionData.Count);
        }

        

        /// <summary>
        /// Converts each pair of hex characters, from left to right, to one byte: "012C" becomes
        /// {0x01, 0x2C}. A non-hex pair throws FormatException.
        /// </summary>
        public byte[] ToByteArray(string hex)
        {
            byte[] ret = new byte[hex.Length / 2];
            for (int i = 0; i < hex.Length / 2; i++)
                ret[i] = Convert.ToByte(hex.Substring(i * 2, 2), 16);
            return ret;
        }

        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // Only indoor units on the same channel as the currently selected control unit are
            // added.
            if (e.Device.Address.Class == NAddress.AddressClass.Indoor)
            {
                if (e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
                {
                    if (_foundIndoorUnits.ContainsKey(e.Device.Address.Key) == false)
                    {
                        SelectedIndoor selected = new SelectedIndoor(e.Device.Address);
                        _foundIndoorUnits.Add(e.Device.Address.Key, selected);
                        // Subscribes to the unit's data changes so its row can be refreshed
                        // through DeviceEntityUpdated.
                        e.Device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);

                        // This flag is set true where it is declared; when false, the unit is
                        // recorded but gets no row.
                        if (_deviceUnitUpdateWhenAdd)
                        {
                            UpdateListViewItem(selected.Addr, "", 0);
                        }
                    }
                }
            }
        }

        private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            DeviceUnit device = sender as DeviceUnit;

            foreach( ListViewItem item in _uiDeviceListView.Items)
            {
                // Rebuilds the display text the same way UpdateListViewItem does, because rows are
                // matched here by text rather than by Tag.
                string temp = device.Address.ToString();
                string k = temp.Substring(temp.LastIndexOf(".") + 1, 2);
                string l = temp.Substring(temp.IndexOf(".") + 1, 2);

                temp = temp.Substring(0, 3) + ConvertToDecimal(l) + "." + ConvertToDecimal(k);
                if (item.Text == temp)
                {
                    foreach (ListViewItem.ListViewSubItem sub in item.SubItems)
                    {
                        // A subitem is updated only when its Name equals the entity ID.
                        if (sub.Name == e.DataEntity.ID)
                        {
                            sub.Text = e.DataEntity.TextValue;
                        }
                    }
                }
            }
        }


        #region EventHandler
        /// <summary>
        /// Applies the box's state to every device row.
        /// </summary>
        private void _checkBox_SelectAll_CheckedChanged(object sender, EventArgs e)
        {
            // Setting each row's Checked raises ItemChecked. CheckedState ignores it while the
            // rows are being set here.
            _settingAllRows = true;
            if (_checkBox_SelectAll.Checked)
            {
                foreach (var item in _uiDeviceListView.Items)
                {
                    ListViewItem temp = (ListViewItem)item;
                    temp.Checked = true;
                }
            }
            else
            {
                foreach (var item in _uiDeviceListView.Items)
                {
                    ListViewItem temp = (ListViewItem)item;
                    temp.Checked = false;
                }                
            }
            _settingAllRows = false;
        }

        /// <summary>
        /// Keeps Select All checked only while every row is checked. Unchecking any single row
        /// clears it.
        /// </summary>
        private void CheckedState(object sender, ItemCheckedEventArgs e)
        {
            if (_settingAllRows)
            {
                return;
            }
            bool chek = true;

            if ( e.Item.Checked == false)
            {
                _checkBox_SelectAll.Checked = false;
            }

            // Scans all rows on every change, so the result does not depend on which row changed.
            foreach (var i in _uiDeviceListView.Items)
            {
                if((i as ListViewItem).Checked == false)
                {
                    chek = false;
                }
            }
            if (chek == true)
            {
                _checkBox_SelectAll.Checked = true;
            }
            else
            {
                _checkBox_SelectAll.Checked = false;
            }
        }

        private void _uiOpenFileButton_Click(object sender, EventArgs e)
        {
            bool result = true;
            // Builds its own dialog, with its title and filter taken from the localized texts.
            OpenFileDialog fileDialog = new OpenFileDialog();

            fileDialog.Title = LocalText.GetInstance().GetDomainText("MSGSelectIndoorUnitFile");
            fileDialog.Filter = LocalText.GetInstance().GetDomainText("MSGEepromDataType");
            fileDialog.RestoreDirectory = true;

            // A cancelled dialog returns before the try block, so the current state and loaded
            // data stay as they are.
            if (fileDialog.ShowDialog() != DialogResult.OK)
            {
                return ;
            }

            try
            {
                XmlReader reader = XmlReader.Create(fileDialog.FileName);

                XPathDocument xPathDoc = new XPathDocument(reader);
                XPathNavigator navigator = xPathDoc.CreateNavigator();                

                // FillOptionFromXml returns null when the path matches nothing. SetListView then
                // throws while looping over it, and the catch below reports the file as invalid.
                ReadOnlyCollection<DuctEEPROMDataItem> items = FillOptionFromXml(navigator, "/OptionCode/ModelInfo/DuctATFs");
                SetListView(items);
            }
            catch (Exception ex)
            {
                result = false;
                SystemLogger.WriteLine(ex.Message, false);
                MessageBox.Show(LocalText.GetInstance().GetAppText("MSGOptionFileInvalid"));
            }
            finally
            {
                // Write is enabled only when loading succeeded and the table has more than one
                // row. A file with a single item leaves the view in Initial.
                if (result == true && _uiDataView.Items.Count > 1)
                {
                    EnterState(State.FileOpened);
                }
                else
                {
                    EnterState(State.Initial);
                }
            }
        }

        /// <summary>
        /// Reads the child elements of the first node matching the path. Elements named
        /// AutoESPEnable, MotorConstant, ReplaceRPM or AutoESPTable are expanded into items, in
        /// document order; any other element is skipped.
        /// </summary>
        private ReadOnlyCollection<DuctEEPROMDataItem> FillOptionFromXml(XPathNavigator navigator, string option)
        {
            XPathNodeIterator modelInfo = navigator.Select(option);

            if (modelInfo.MoveNext() == false)
            {
                return null;
            }

            XPathNavigator temp = modelInfo.Current;

            List<DuctEEPROMDataItem> items = new List<DuctEEPROMDataItem>();

            // Only AutoESPTable raises this index. Items from the other sections get whatever
            // value it has when they are read, which is 0 before any table.
            int currentIndex = 0;
            int byteSize = 0;

            foreach (XPathNavigator elem in temp.SelectChildren(XPathNodeType.Element))
            {
                switch (elem.Name)
                {
                    case "AutoESPEnable" :
                        // An element with no children adds nothing.
                        if (elem.HasChildren == false)
                        {
                            break;
                        }
                        foreach (XPathNavigator child in elem.SelectChildren(XPathNodeType.Element))
                        {
                            // XPathNavigator.GetAttribute returns an empty string when the
                            // attribute is absent, which selects the default size for this
                            // section. A "byte" attribute that is not a number throws.
                            string attribute = child.GetAttribute("byte", "");
                            if (attribute != string.Empty)
                            {
                                byteSize = Convert.ToInt32(attribute);
                            }
                            else
                            {
                                // Default size for AutoESPEnable entries is one byte.
                                byteSize = 1;
                            }
                            
                            // The element text must parse as an Int32, or Convert throws
                            // FormatException and the whole load fails.
                            DuctEEPROMDataItem item = DuctEEPROMDataItem.Parse(currentIndex, child.Name, Convert.ToInt32(child.Value), byteSize);
                            items.Add(item);
                        }
                        break;
                    case "MotorConstant":
                        if (elem.HasChildren == false)
                        {
                            break;
                        }
                        foreach (XPathNavigator child in elem.SelectChildren(XPathNodeType.Element))
                        {
                            string attribute = child.GetAttribute("byte", "");
                            if (attribute != string.Empty)
                            {
                                byteSize = Convert.ToInt32(attribute);
                            }
                            else
                            {
                                // Default size for MotorConstant entries is one byte.
                                byteSize = 1;
                            }
                            
                            DuctEEPROMDataItem item = DuctEEPROMDataItem.Parse(currentIndex, child.Name, Convert.ToInt32(child.Value), byteSize);
                            items.Add(item);
                        }
                        break;
                    case "ReplaceRPM":
                        if (elem.HasChildren == false)
                        {
                            break;
                        }
                        foreach (XPathNavigator child in elem.SelectChildren(XPathNodeType.Element))
                        {
                            string attribute = child.GetAttribute("byte", "");
                            if (attribute != string.Empty)
                            {
                                byteSize = Convert.ToInt32(attribute);
                            }
                            else
                            {
                                // Default size for ReplaceRPM entries is two bytes.
                                byteSize = 2;
                            }
                            
                            DuctEEPROMDataItem item = DuctEEPROMDataItem.Parse(currentIndex, child.Name, Convert.ToInt32(child.Value), byteSize);
                            items.Add(item);
                        }
                        break;
                    case "AutoESPTable":
                        if (elem.HasChildren == false)
                        {
                            break;
                        }
                        // Counts children within this table, so the index advances once per group
                        // of six.
                        int i = 0;
                        foreach (XPathNavigator child in elem.SelectChildren(XPathNodeType.Element))
                        {
                            // The index is raised before the item is stored: children 0 to 5 get
                            // index 1 and children 6 to 11 get index 2 (when it started at 0).
                            if (i % 6 == 0)
                            {
                                currentIndex++;
                            }
                            
                            string attribute = child.GetAttribute("byte", "");
                            if (attribute != string.Empty)
                            {
                                byteSize = Convert.ToInt32(attribute);
                            }
                            else
                            {
                                // Default size for AutoESPTable entries is four bytes.
                                byteSize = 4;
                            }
                            
                            DuctEEPROMDataItem item = DuctEEPROMDataItem.Parse(currentIndex, child.Name, Convert.ToInt32(child.Value), byteSize);
                            items.Add(item);
                            i++;
                        }
                        break;
                }
            }
            System.Diagnostics.Debug.WriteLine("Duct EEPROM Data Index: " + items.Count);

            return items.AsReadOnly();
        }

        private void _uiWriteButton_Click(object sender, EventArgs e)
        {
            bool flag = false;

            // Checks first that at least one row is ticked, and otherwise only shows a prompt.
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                if (item.Checked == true)
                {
                    flag = true;
                }
            }
            if (flag == true)
            {
                foreach (var item in _uiDeviceListView.Items)
                {
                    ListViewItem temp = (ListViewItem)item;

                    if (temp.Checked == true)
                    {
                        // The form is disabled before the first task is pushed and is re-enabled
                        // by a Finished feedback.
                        EnterState(State.OnProcessing);
                        NAddress addr = temp.Tag as NAddress;
                        // Each checked unit gets its own task with the same option bytes, tagged
                        // as duct ATF option content.
                        EEPROMWriteTask writeTask = new EEPROMWriteTask(addr, EepromContentType.DuctATFOption, this.OptionData);
                        writeTask.ShouldReset = true;
                        ServiceManager.EEPROMWriteService.PushTask(writeTask);
                    }
                }
            }

            else
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgController_SelectIndoorUnit"));
            }
        }
                
        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            // Removing a new delegate works because delegate equality compares the target and the
            // method.
            ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            this.Close();
        }

        private void EepromWriterView_FormClosed(object sender, FormClosedEventArgs e)
        {
            // FormClosed unsubscribes as well, so closing by the window's own close control also
            // detaches the handler.
            ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            this.Close();
        }
        #endregion

        /// <summary>
        /// View states used by EnterState; see that method for what each one enables.
        /// </summary>
        private enum State
        {
            Initial,
            FileOpened,
            OnProcessing,
        }
    }
}
