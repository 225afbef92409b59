/*
 * Writes an outdoor option file to outdoor units and shows progress for each unit. Units found at
 * start and units reported later through DeviceAdded are kept in _foundOutdoorUnits and shown as
 * checkable rows in _uiDeviceListView. Opening a file fills _uiDataView and the byte list behind
 * OptionData. The write button pushes EEPROMWriteTask objects to the EEPROM write service, either
 * one direct broadcast or one per checked row, and the service's feedback events update each row
 * until a Finished context re-enables the form. Both service subscriptions are taken in Initialize
 * and dropped on close.
 */
using TalbeNia.Service;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TalbeNia.View
{
    public partial class OutdoorOptionWriteView : System.Windows.Forms.Form
    {
        /// <summary>
        /// Controls which parts of the form can be used: Initial keeps writing disabled until a
        /// file with more than one item is loaded, FileOpened enables writing, and OnProcessing
        /// disables the whole form until Finished feedback arrives.
        /// </summary>
        private enum State
        {
            Initial,
            FileOpened,
            OnProcessing
        }
                       
        private DataBuffer _writeData;
        
        private byte[] _receiveBuffer;

        /// <summary>
        /// Keyed by the address Key; Dictionary.Add throws if the same key is added twice. Entries
        /// stay here while direct mode hides the rows, so the list can be rebuilt when direct mode
        /// is turned off.
        /// </summary>
        private Dictionary<int, SelectedIndoor> _foundOutdoorUnits = new Dictionary<int, SelectedIndoor>();

        /// <summary>
        /// Option bytes in file order, rebuilt by SetListView on each successful open.
        /// </summary>
        private List<byte> _optionData = new List<byte>();

        private bool _isDirectComm = false;

        /// <summary>
        /// False while direct mode is on, so newly added units are recorded but get no row.
        /// </summary>
        private bool _deviceUnitUpdateWhenAdd = true;

        /// <summary>
        /// Set by CheckedState while it updates the Select All box, so the box's own handler does
        /// not check or uncheck every row in response.
        /// </summary>
        private bool _syncingSelectAll = false;
        
        public OutdoorOptionWriteView()
        {
            InitializeComponent();
            Initialize();
        }

        private void Initialize()
        {
            EnterState(State.Initial);

            List<DeviceUnit> foundOutdoorNASADeviceUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);

            // These subscriptions outlive the form unless removed. Both are removed on
            // close.
            ServiceManager.EEPROMWriteService.SystemFeedbackReceived += new EventHandler<SystemFeedbackArgs>(EEPROMWriteService_SystemFeedbackReceived);
            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            
            // Unlike DeviceAdded, this startup list takes every outdoor unit the service returns
            // with no channel test, and gives each one a blank row at 0%.
            foreach (DeviceUnit foundNASADeviceUnit in foundOutdoorNASADeviceUnits)
            {
                SelectedIndoor foundSelectedOutdoor = new SelectedIndoor(foundNASADeviceUnit.Address);

                _foundOutdoorUnits.Add(foundNASADeviceUnit.Address.Key, foundSelectedOutdoor);
                
                UpdateListViewItem(foundSelectedOutdoor.Addr, "", 0);
            }

            this.Text = LocalText.GetInstance().GetAppText("MenuAddOn_Tools_EEPROMWriter");
        }

        private void EEPROMWriteService_SystemFeedbackReceived(object sender, SystemFeedbackArgs e)
        {
            // Only the OnProcess and Finished contexts update a row; a Finished feedback for any
            // single address returns the form to FileOpened.
            if (e != null && (e.Context == SystemFeedbackContext.OnProcess ||
                             e.Context == SystemFeedbackContext.Finished))
            {
                UpdateListViewItem(e.TargetAddress, e.SystemMessage, e.Progress);
            }

            if (e != null && e.Context == SystemFeedbackContext.Finished)
            {
                EnterState(State.FileOpened);
            }
        }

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
                // The write button keeps its current state; disabling the form blocks every
                // control, Close included.
                case State.OnProcessing:
                    this.Enabled = false;
                    break;
            }
        }

        /// <summary>
        /// Finds the row whose Tag has the same Key, creating that row if none exists, then
        /// overwrites its message and progress columns.
        /// </summary>
        private void UpdateListViewItem(NAddress address, string message, int progress)
        {
            ListViewItem item = null;

            foreach (ListViewItem viewItem in _uiDeviceListView.Items)
            {
                if ((viewItem.Tag as NAddress).Key == address.Key)
                {
                    item = viewItem;
                }
            }

            if (item == null)
            {
                item = new ListViewItem();
                item.Text = address.ToString();
                
                // Rebuilds the shown text from the address string: its first three characters, the
                // two characters after the first dot, a dot, and the two characters after the last
                // dot converted from hex to two decimal digits. For a string such as "10.00.1A"
                // this gives "10.00.26". Each dot must be followed by at least two characters, or
                // Substring throws.
                string addr = address.ToString();
                string grp = addr.Substring((addr.LastIndexOf(".") + 1), 2);//마지막 주소
                string sys = addr.Substring((addr.IndexOf(".") + 1), 2);//앞의 주소

                addr = addr.Substring(0, 3) + sys + "." + ConvertToDecimal(grp);
                item.Text = addr;

                item.Tag = address;
                // Two empty subitems make indexes 1 and 2 valid for the message and progress
                // writes below.
                item.SubItems.AddRange(new string[] { "", "" });
                _uiDeviceListView.Items.Add(item);
            }
            item.SubItems[1].Text = message;
            item.SubItems[2].Text = progress.ToString() + "%";

            _uiDeviceListView.Refresh();
            // The handler is removed before it is added, so CheckedState is attached only once.
            _uiDeviceListView.ItemChecked -= CheckedState;
            _uiDeviceListView.ItemChecked += CheckedState;
        }

        public byte[] OptionData
        {
            get
            {
                // Returns a new array on each call, so a task gets a copy that a later file open
                // does not change.
                return _optionData.ToArray();
            }
        }

        private string ConvertToDecimal(string addr)
        {
            // Parses hex and pads the result to two decimal digits: "1A" gives "26" and "05" gives
            // "05"; text that is not hex throws FormatException.
            return int.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

        private void SetListView(ReadOnlyCollection<EEPROMDataItem> items)
        {
            _optionData.Clear();

            int iNum = 0;
            int iCount = 0;

            this._uiDataView.Items.Clear();

            foreach (var item in items)
            {

                ListViewItem lvitem;
                // Rows are shaded in bands of six: items 0 to 5 get the InactiveBorder background,
                // items 6 to 11 the default, and items 12 to 17 are shaded again.
                if ((iCount/6) % 2 == 0)
                {
                    string[] array = { iNum.ToString(), item.Index.ToString(), item.Name, string.Format("{0:X2}", item.Data), item.Data.ToString() };

                    lvitem = new ListViewItem(array, -1, Color.Empty, SystemColors.InactiveBorder, null); ;

                }
                else
                {
                    string[] array = { iNum.ToString(), item.Index.ToString(), item.Name, string.Format("{0:X2}", item.Data), item.Data.ToString() };

                    lvitem = new ListViewItem(array);
                }

                this._uiDataView.Items.Add(lvitem);
                iCount++;

                // The Num column shows the index of each six-item group, so items 0 to 5 show 0
                // and items 6 to 11 show 1.
                if (iCount % 6 == 0)
                {
                    iNum++;
                }

                _optionData.Add(item.Data);
            }
        }

        private void _uiWriteButton_Click(object sender, EventArgs e)
        {
            bool isChecked = false;
            
            // Direct mode sends one task to the broadcast address with a reset requested and does
            // not enter OnProcessing, so the form stays enabled.
            if (_isDirectComm)
            {
                EEPROMWriteTask task = new EEPROMWriteTask(NAddress.SelfLayerBoradCastOutdoor, EepromContentType.E2p, OptionData);
                task.IsDirectComm = true;
                task.ShouldReset = true;
                ServiceManager.EEPROMWriteService.PushTask(task);
            }
            else
            {
                foreach (ListViewItem item in _uiDeviceListView.Items)
                {
                    if (item.Checked)
                        isChecked = true;
                }

                if (isChecked)
                {
                    // The download is started once, before the tasks for the checked rows are
                    // pushed.
                    ServiceManager.EEPROMWriteService.StartOutdoorDownload();

                    foreach (ListViewItem item2 in _uiDeviceListView.Items)
                    {
                        if (item2.Checked)
                        {
                            // Repeating this for each checked row has the same effect each time;
                            // the form stays disabled until Finished feedback arrives.
                            EnterState(State.OnProcessing);

                            NAddress tempAdd = (NAddress)item2.Tag;

                            EEPROMWriteTask task = new EEPROMWriteTask(tempAdd, EepromContentType.E2p, OptionData);
                            ServiceManager.EEPROMWriteService.PushTask(task);
                        }
                    }
                }
                else
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("DlgController_SelectIndoorUnit"));
                }
            }
        }

         private void EepromWriterView_FormClosed(object sender, FormClosedEventArgs e)
        {
            ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
            ServiceManager.EEPROMWriteService.SystemFeedbackReceived -= EEPROMWriteService_SystemFeedbackReceived;
            this.Close();
        }

         private void _uiOpenFileButton_Click(object sender, EventArgs e)
         {
             OpenFileDialog dialog = new OpenFileDialog();
             dialog.Title = LocalText.GetInstance().GetDomainText("MSGSelectOutdoorOptionFile");
             dialog.Filter = LocalText.GetInstance().GetDomainText("MSGEepromDataType");
             dialog.RestoreDirectory = true;

             bool isOpen = true;
             if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
             {
                 try
                 {                    
                     // SetListView runs only if parsing returns, so a failed open leaves the
                     // previous rows and option bytes in place while the finally block returns the
                     // form to Initial.
                     ReadOnlyCollection<EEPROMDataItem> list = ServiceManager.EEPROMWriteService.OpenDataFile(dialog.OpenFile());
                     this.SetListView(list);
                 }
                 catch (Exception ex)
                 {
                     SystemLogger.WriteLine(ex.Message, false);
                     isOpen = false;
                     MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGOptionFileInvalid"));
                 }

                 finally
                 {
                       // A file that yields zero or one item also falls back to Initial, which
                       // keeps writing disabled.
                       if (isOpen && _uiDataView.Items.Count > 1)
                           EnterState(State.FileOpened);
                       else
                           EnterState(State.Initial);
                 }
             }
         }

         private void _uiCloseButton_Click(object sender, EventArgs e)
         {
             // The handlers are removed before Close, because the service keeps the subscriptions
             // for as long as they are attached.
             ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
             ServiceManager.EEPROMWriteService.SystemFeedbackReceived -= EEPROMWriteService_SystemFeedbackReceived;
             Close();
         }

         private void OutdoorOptionWriteView_Load(object sender, EventArgs e)
         {
             if (_isDirectComm)
             {
                 _checkBox_SelectAll.Enabled = false;
                 _uiDeviceListView.Enabled = false;
             }
         }

         private void _uiDirectCheckBox_CheckedChanged(object sender, EventArgs e)
         {
            if (_uiDirectCheckBox.Checked == true)
             {
                MessageBox.Show(LocalText.GetInstance().GetAppText("Message_DirectToOutdoorWarning"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                
                 _isDirectComm = true;
                 _checkBox_SelectAll.Enabled = false;
                 _uiDeviceListView.Enabled = false;
                // The rows are cleared but _foundOutdoorUnits is kept, so units found during
                // direct mode still appear once it is turned off.
                _uiDeviceListView.Items.Clear();
                _deviceUnitUpdateWhenAdd = false;
             }
             else
             {
                 _isDirectComm = false;
                 _checkBox_SelectAll.Enabled = true;
                 _uiDeviceListView.Enabled = true;
                // The rows are rebuilt from _foundOutdoorUnits with an empty message and 0%, so
                // earlier progress and check marks are lost.
                _uiDeviceListView.Items.Clear();
                 foreach (SelectedIndoor siu in _foundOutdoorUnits.Values)
                 {
                    UpdateListViewItem(siu.Addr, "", 0);
                 }
                _deviceUnitUpdateWhenAdd = true;
             }
         }

        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // Only outdoor units on the selected control unit's channel are recorded; a second
            // event for a key already stored makes Dictionary.Add throw.
            if (e.Device.Address.Class == NAddress.AddressClass.Outdoor && 
                e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            {
                SelectedIndoor foundSelectedOutdoor = new SelectedIndoor(e.Device.Address);
                _foundOutdoorUnits.Add(e.Device.Address.Key, foundSelectedOutdoor);
                if (_deviceUnitUpdateWhenAdd)
                {
                    UpdateListViewItem(foundSelectedOutdoor.Addr, "", 0);
                }
            }
        }

        private void _checkBox_SelectAll_CheckedChanged(object sender, EventArgs e)
        {
            if (_syncingSelectAll)
                return;

            if (_checkBox_SelectAll.Checked)
            {
                // Each Checked change raises ItemChecked, which runs CheckedState. With three
                // rows, checking the box sets it back to false after the first and second rows,
                // while not every row is checked yet, and to true again after the third.
                foreach (var item in _uiDeviceListView.Items)
                {
                ListViewItem listItem = (ListViewItem)item;

                listItem.Checked = true;
                }
            }
            else
            {
                foreach (var item in _uiDeviceListView.Items)
                {
                    ListViewItem listItem = (ListViewItem)item;

                    listItem.Checked = false;
                }
            
            }
        }

        /// <summary>
        /// Keeps Select All equal to whether every row is checked. It is attached only inside
        /// UpdateListViewItem, so it does not run until a row has been added at least once.
        /// </summary>
        private void CheckedState(object sender, ItemCheckedEventArgs e)
        {

            bool check = true;
            _syncingSelectAll = true;

            if (e.Item.Checked == false)
            {
                // Setting SelectAll fires its CheckedChanged handler, which returns at once
                // while this handler is running.
                _checkBox_SelectAll.Checked = false;
            }

            foreach (var item in _uiDeviceListView.Items)
            {
                ListViewItem listItem = (ListViewItem)item;

                if (listItem.Checked == false)
                {
                    check = false;
                }
            }
            if (check == true)
            {
                _checkBox_SelectAll.Checked = true;
            }
            else if (check == false)
            {
                _checkBox_SelectAll.Checked = false;
            }
            _syncingSelectAll = false;
        }
    }
}
