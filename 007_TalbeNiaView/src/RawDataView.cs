/*
 * Shows the indoor units that the device service finds, in three tabbed lists (indoor address, RMC
 * address, MCU address/port), and lets the user set a new value per row. Each OK button turns
 * every edited row into an AddressChangeTask pushed to the EEPROM write service. Rows are found by
 * item Name, which holds NAddress.ToString(), and each row's Tag holds the NAddress itself. Device
 * EntityUpdated events patch the RMC and MCU cells as values arrive. After at least one task is
 * queued, the form stays open until AddressChangeFinished fires; that handler resets one outdoor
 * unit, closes the form, sets IsAddrChanged and calls ServiceManager.ReInitialize.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;

using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;
using TalbeNia.Service.EEPROM;

namespace TalbeNia.View
{
	public class RawDataView : Form
	{
        private System.Windows.Forms.Button _uiButtonOK;
        private System.Windows.Forms.Button _uiButtonCancel;
        private System.Windows.Forms.TabControl _uiTabControl;
        private System.Windows.Forms.TabPage _uiPageIndoorAddress;
        private System.Windows.Forms.ListView _uiView;
        private System.Windows.Forms.TabPage _uiPageRMCAddress;
        private System.Windows.Forms.ListView _uiRMCListView;
        private System.Windows.Forms.Button _uiButtonRMCCancel;
        private System.Windows.Forms.Button _uiButtonRMCOK;
        private System.Windows.Forms.TabPage _uiPageMCUPort;
        private System.Windows.Forms.Button _uiButtonMCUCancel;
        private System.Windows.Forms.Button _uiButtonMCUOK;
        private System.Windows.Forms.ListView _uiMCUListView;
        private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Three maps keyed by Address.Key, all holding the same SelectedIndoor instance per unit.
		/// Dictionary.Add throws on a duplicate key, so every path that fills them must clear them
		/// first or check ContainsKey.
		/// </summary>
		private Dictionary<int, SelectedIndoor> _foundIndoorUnits;
        private Dictionary<int, SelectedIndoor> _foundIndoorRMCUnits;
        private Dictionary<int, SelectedIndoor> _foundIndoorMCUUnits;
        /// <summary>
        /// Backs IsAddrChanged; set to true when an OK handler queues a task and again after the
        /// change finishes.
        /// </summary>
        private bool isAddressChangeRequested;
        /// <summary>
        /// Set to true by any OK handler that queues a task; nothing in this class resets it, so it
        /// stays true for the rest of the form's life.
        /// </summary>
        private bool msgSent = false;
        /// <summary>
        /// Public so the caller can read it after the form closes and decide whether to refresh.
        /// </summary>
        public bool IsAddrChanged
        {
            get { return isAddressChangeRequested; }
            set { isAddressChangeRequested = value; }
        }

        /// <summary>
        /// Order matters: the controls must exist before Initialize adds columns, and the columns
        /// must exist before UpdateRawDataView, because AddListViewItem sizes its sub-items from
        /// _uiView.Columns.Count. Events are hooked only after the first fill.
        /// </summary>
        public RawDataView()
        {
			InitializeComponent();
            Initialize();
            UpdateRawDataView();

            ServiceManager.ControlLayerService.ControlUnitChanged += ControlLayerService_ControlUnitChanged;
            ServiceManager.DeviceUnitService.DeviceAdded += DeviceUnitService_DeviceAdded;
        }
        
        private void Initialize()
		{
			Text = LocalText.GetInstance().GetDomainText("MenuAddOn_Tools_AddressChange");
            _foundIndoorUnits = new Dictionary<int, SelectedIndoor>();
            _foundIndoorRMCUnits = new Dictionary<int, SelectedIndoor>();
            _foundIndoorMCUUnits = new Dictionary<int, SelectedIndoor>();

			//Indoor 주소, Protocol Name Tab입니다
			_uiPageIndoorAddress.Text = LocalText.GetInstance().GetDomainText("Idiom_IndoorUnitAddress");	
			_uiView.Items.Clear();

			//Address column header
			IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 90, _uiView);

			//Changed address column header
			IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("PRSRChangedIndoorAddress"), 200, _uiView);

            //RMC 주소 new
            _uiPageRMCAddress.Text = LocalText.GetInstance().GetDomainText("Idiom_RMCAddress");
            _uiView.Items.Clear();

            //Address column header
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 90, _uiRMCListView);

            //Current rmc address column header
            IndoorListViewCreateInsertColumnHeader("LVAR_ad_address_rmc", LocalText.GetInstance().GetDomainText("PRSRCurrentRMCAddress"), 200, _uiRMCListView);

            //Changed rmc address column header
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("PRSRChangedRMCAddress"), 200, _uiRMCListView);

            //MCU Port 출력 new
            _uiPageMCUPort.Text = LocalText.GetInstance().GetDomainText("Idiom_MCUPort");
            _uiView.Items.Clear();

            //Address column header
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 90, _uiMCUListView);

            //Current MCU Address column header
            IndoorListViewCreateInsertColumnHeader("", "MCU ADDRESS", 120, _uiMCUListView);

            //Current MCU port column header
            IndoorListViewCreateInsertColumnHeader("", "MCU PORT", 90, _uiMCUListView);

            //Changed MCU address column header
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("PRSRChangedMCUAddress"), 190, _uiMCUListView);
            
        }

        /// <summary>
        /// Builds a centered header. Name holds the given ID, which is empty for most columns, and
        /// AddListViewItem copies it to sub-item names.
        /// </summary>
        private void IndoorListViewCreateInsertColumnHeader(string protocolID, string title, int width, ListView view)
		{
			ColumnHeader header = new ColumnHeader();
			header.TextAlign = HorizontalAlignment.Center;
			header.Name = protocolID; //Protocol ID
			header.Width = width;
			header.Text = title; //출력명 번역문
			view.Columns.Add(header);
		}

		/// <summary>
		/// Empties the views and all three maps before refilling them, because UpdateRawDataView
		/// adds keys with Dictionary.Add and would throw on keys left from the previous unit.
		/// </summary>
		private void ControlLayerService_ControlUnitChanged(object sender, ControlUnitChangedEventArgs e)
		{
			_uiView.Items.Clear();
            _uiRMCListView.Items.Clear();
            _uiMCUListView.Items.Clear();
            _foundIndoorUnits.Clear();
            _foundIndoorRMCUnits.Clear();
            _foundIndoorMCUUnits.Clear();
			UpdateRawDataView();
		}

		/// <summary>
		/// Merges the Indoor, CascadeIndoor and OIC units into one list and adds a row per unit to
		/// each of the three views. Unlike DeviceUnitService_DeviceAdded, it applies no channel
		/// filter, so whatever FindDeviceUnits returns is listed.
		/// </summary>
		private void UpdateRawDataView()
		{
			List<DeviceUnit> foundIndoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);

			List<DeviceUnit> foundCascadeIndoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.CascadeIndoor);
			foreach (DeviceUnit device in foundCascadeIndoors)
			{
				foundIndoors.Add(device);
			}

			List<DeviceUnit> foundDedicatedIndoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.OIC);
			foreach (DeviceUnit device in foundDedicatedIndoors)
			{
				foundIndoors.Add(device);
			}

			foreach (DeviceUnit indoor in foundIndoors)
			{
				DeviceUnit device = indoor;

                string addressValueRMC = "";
                string addressValueMCUID = "";
                string addressValueMCUPort = "";

				// One SelectedIndoor goes into all three maps; a repeated Address.Key in the
				// merged list would make Add throw.
				SelectedIndoor newIndoor = new SelectedIndoor(device.Address);
				_foundIndoorUnits.Add(device.Address.Key, newIndoor);

                _foundIndoorRMCUnits.Add(device.Address.Key, newIndoor);
                _foundIndoorMCUUnits.Add(device.Address.Key, newIndoor);
                // Hooks live updates so the RMC and MCU cells follow later entity values.
                device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);
				AddListViewItem(newIndoor.Addr);

                // Each entity is optional; a missing one leaves an empty string, which the Add
                // methods show as a blank cell.
                if (device.DataEntities.ContainsKey("LVAR_ad_address_rmc"))
                    addressValueRMC = device.DataEntities["LVAR_ad_address_rmc"].TextValue;
                if (device.DataEntities.ContainsKey("ENUM_IN_MCU_ID"))
                    addressValueMCUID = device.DataEntities["ENUM_IN_MCU_ID"].TextValue;
                if (device.DataEntities.ContainsKey("ENUM_IN_MCU_PORT"))
                    addressValueMCUPort = device.DataEntities["ENUM_IN_MCU_PORT"].TextValue;               
                AddRMCListViewItem(newIndoor.Addr, addressValueRMC);
                AddMCUListViewItem(newIndoor.Addr, addressValueMCUID, addressValueMCUPort);
			}
		}

		/// <summary>
		/// Accepts only the three indoor classes on the channel of the selected control unit. The
		/// ContainsKey check keeps a repeated announcement from throwing in Add. New rows start
		/// with blank RMC and MCU cells until EntityUpdated fills them.
		/// </summary>
		private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
		{
			if ((e.Device.Address.Class != NAddress.AddressClass.Indoor &&
				 e.Device.Address.Class != NAddress.AddressClass.CascadeIndoor &&
                 e.Device.Address.Class != NAddress.AddressClass.OIC) ||                
				 e.Device.Address.Channel != ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel)
            return;

			SelectedIndoor newIndoor = new SelectedIndoor(e.Device.Address);
			if (_foundIndoorUnits.ContainsKey(e.Device.Address.Key) == false)
			{
				_foundIndoorUnits.Add(e.Device.Address.Key, newIndoor);
                _foundIndoorRMCUnits.Add(e.Device.Address.Key, newIndoor);
                _foundIndoorMCUUnits.Add(e.Device.Address.Key, newIndoor);
                e.Device.EntityUpdated += new EventHandler<DataEntityEventArgs>(DeviceEntityUpdated);

				AddListViewItem(newIndoor.Addr);
                AddRMCListViewItem(newIndoor.Addr, "");
                AddMCUListViewItem(newIndoor.Addr, "","");
			}
		}

		/// <summary>
		/// Routes an entity update by its ID to one cell, matching rows by Name against
		/// device.Address.ToString(). The indoor-address view is never touched here. If the sender
		/// is not a DeviceUnit, the as-cast yields null.
		/// </summary>
		private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
		{			
			DeviceUnit device = sender as DeviceUnit;

            if (e.DataEntity.ID.Equals("LVAR_ad_address_rmc") == true)
            {
                // The RMC value arrives as decimal text and is shown as two-digit hex, e.g. "26"
                // gives 26, which gives "1A". Non-numeric text makes int.Parse throw.
                int iAddress = int.Parse(e.DataEntity.TextValue);
                string format = iAddress.ToString("X2");
                foreach (ListViewItem lvItem in _uiRMCListView.Items)
                {
                    if (lvItem.Name == device.Address.ToString())
                    {
                        lvItem.SubItems[1].Text = format;
                    }
                }
            }
            else if (e.DataEntity.ID.Equals("ENUM_IN_MCU_ID") == true)
            {
                foreach (ListViewItem lvItem in _uiMCUListView.Items)
                {
                    if (lvItem.Name == device.Address.ToString())
                    {
                        // MCU ID and port text are copied unchanged into columns 1 and 2.
                        lvItem.SubItems[1].Text = e.DataEntity.TextValue;
                    }
                }
            }
            else if (e.DataEntity.ID.Equals("ENUM_IN_MCU_PORT") == true)
            {
                foreach (ListViewItem lvItem in _uiMCUListView.Items)
                {
                    if (lvItem.Name == device.Address.ToString())
                    {
                        lvItem.SubItems[2].Text = e.DataEntity.TextValue;
                    }
                }
            }
            
		}

        /// <summary>
        /// Parses hex text and formats it with at least two decimal digits: "1A" gives "26", "0B"
        /// gives "11", "05" gives "05". Non-hex input throws FormatException.
        /// </summary>
        private string ConvertToDecimal(string addr)
        {
            return int.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

		/// <summary>
		/// Builds the display text from the address string: its first three characters, then the
		/// two characters after the first '.' and the two after the last '.', each converted from
		/// hex to decimal. For an input like "AB.0B.1A" the text becomes "AB.11.26". Fewer than two
		/// characters after a dot makes Substring throw.
		/// </summary>
		private void AddListViewItem(NAddress address)
		{
            string tempStr = address.ToString();
            string org_A1 = tempStr.Substring(tempStr.LastIndexOf(".") + 1, 2);
            string org_A2 = tempStr.Substring(tempStr.IndexOf(".") + 1, 2);
            tempStr = tempStr.Substring(0, 3) + ConvertToDecimal(org_A2) + "." + ConvertToDecimal(org_A1);


            ListViewItem lvItem = new ListViewItem();
            //Address
			lvItem.Name = address.ToString();
            lvItem.Text = tempStr;      
			lvItem.Tag = address;
			// Sub-item Tags stay null here; only the edit dialog sets Tag, so a non-null Tag is
			// what marks a row as edited.
			for (int i = 1; i < _uiView.Columns.Count; i++)
			{
				ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
				subItem.Name = _uiView.Columns[i].Name;
				subItem.Text = "-";
				lvItem.SubItems.Add(subItem);
			}
			_uiView.Items.Add(lvItem);
		}

        //RMC Port Address
        private void AddRMCListViewItem(NAddress address,string rmcAddress)
        {
            // Formatted with D2, so an integer 5 becomes "05".
            string tempStr = string.Format("{0:D2}", address.SetAddress);
            rmcAddress = string.Format("{0:D2}", rmcAddress);
            int temp;
            // Decimal text becomes two-digit hex, e.g. "26" gives "1A". Empty or non-numeric text
            // is kept as it is.
            if (int.TryParse(rmcAddress, out temp))
            {
                rmcAddress = temp.ToString("X2").ToUpper();
            }
            
            ListViewItem lvItem = new ListViewItem();
            //Address
            lvItem.Name = address.ToString();
            lvItem.Text = rmcAddress;
            lvItem.Tag = address;
            // Adds sub-items 1 and 2. SubItems[0] is the item's own text, so the line that sets it
            // replaces the Text assigned above with the unit's SetAddress.
            for (int i = 1; i < 3; i++)
            {
                ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                subItem.Text = "-";
                subItem.Tag = "-";
                lvItem.SubItems.Add(subItem);
            }
            lvItem.SubItems[0].Text = tempStr;
            lvItem.SubItems[0].Tag = address;

            lvItem.SubItems[1].Text = rmcAddress;
            lvItem.SubItems[1].Tag = address;

            // The Tag of the changed column is non-null from the start, so _uiButtonRMCOK_Click
            // also requires its Text to differ from "-" to detect an edit.
            lvItem.SubItems[2].Text = "-";
            lvItem.SubItems[2].Tag = address;

            _uiRMCListView.Items.Add(lvItem);
        }

        //MCU Port Address
        private void AddMCUListViewItem(NAddress address, string mcuAddress, string mcuPort)
        {
            // Same layout as the RMC row with one more column. SubItems[3] gets a Tag at once, so
            // the MCU OK handler tests its Text against "-".
            string tempStr = string.Format("{0:D2}", address.SetAddress);

            ListViewItem lvItem = new ListViewItem();
            //Address
            lvItem.Name = address.ToString();
            lvItem.Text = mcuAddress;
            lvItem.Tag = address;
            for (int i = 1; i < 4; i++)
            {
                ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                subItem.Name = "-";
                subItem.Text = "-";
                lvItem.SubItems.Add(subItem);
            }
            lvItem.SubItems[0].Text = tempStr;
            lvItem.SubItems[0].Tag = address;

            lvItem.SubItems[1].Text = mcuAddress;
            lvItem.SubItems[1].Tag = address;

            lvItem.SubItems[2].Text = mcuPort;
            lvItem.SubItems[2].Tag = address;

            lvItem.SubItems[3].Text = "-";
            lvItem.SubItems[3].Tag = address;

            _uiMCUListView.Items.Add(lvItem);
        }

        /// <summary>
        /// Fires on a double click (TwoClick activation). MultiSelect is off, so SelectedItems[0]
        /// is the activated row. Setting Tag marks the row for _uiButtonOK_Click, which parses this
        /// Text as a decimal integer.
        /// </summary>
        private void listView1_ItemActivate(object sender, EventArgs e)
        {
            IndoorAddressInputDialog dialog = new IndoorAddressInputDialog(_uiView);
            dialog.StartPosition = FormStartPosition.CenterParent;
            DialogResult result = dialog.ShowDialog();
            if (DialogResult.OK == result)
            {
                _uiView.SelectedItems[0].SubItems[1].Tag = dialog.SetAddress;
                _uiView.SelectedItems[0].SubItems[1].Text = dialog.SetAddress.ToString();
            }
        }

        /// <summary>
        /// The dialog is built without the list here, and the trimmed text is later parsed as hex
        /// by _uiButtonRMCOK_Click.
        /// </summary>
        private void listViewRMC_ItemActivate(object sender, EventArgs e)
        {
            IndoorAddressInputDialog dialog = new IndoorAddressInputDialog();
            dialog.StartPosition = FormStartPosition.CenterParent;
            DialogResult result = dialog.ShowDialog();
            if (DialogResult.OK == result)
            {
                _uiRMCListView.SelectedItems[0].SubItems[2].Tag = dialog.SetAddress;
                _uiRMCListView.SelectedItems[0].SubItems[2].Text = dialog.SetAddress.ToString().Trim();
            }
        }

        /// <summary>
        /// Seeds the dialog with the row's current values: the MCU address as decimal and the port
        /// as hex, each falling back to 0 when unparsable, such as the blank cells of units that
        /// have no MCU entities.
        /// </summary>
        private void listViewMCU_ItemActivate(object sender, EventArgs e)
        {
            int inAddr;
            int inPort;
            if (!int.TryParse(_uiMCUListView.SelectedItems[0].SubItems[1].Text, out inAddr))
                inAddr = 0;
            if (!int.TryParse(_uiMCUListView.SelectedItems[0].SubItems[2].Text, System.Globalization.NumberStyles.HexNumber, null, out inPort))
                inPort = 0;

            MCUPortInputDialog dialog = new MCUPortInputDialog(inAddr, inPort);
            dialog.StartPosition = FormStartPosition.CenterParent;
            DialogResult result = dialog.ShowDialog();
            if (DialogResult.OK == result)
            {
                // _uiButtonMCUOK_Click expects this text as a decimal address, then '/', then a
                // hex port.
                _uiMCUListView.SelectedItems[0].SubItems[3].Tag = dialog.SetAddress ;
                _uiMCUListView.SelectedItems[0].SubItems[3].Text = dialog.SetAddress.ToString().Trim();
            }
        }

        /// <summary>
        /// Unsubscribes itself first so it runs once per OK click. It resets only the first Outdoor
        /// unit whose SetAddress is 0, since the break stops the search. Any exception from Close
        /// is swallowed, so the flag and ReInitialize still run.
        /// </summary>
        private void EEPROMWriteService_AddressChangeFinished(object sender, System.EventArgs e)
        {
            ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
            List<DeviceUnit> foundOutdoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);

            foreach (DeviceUnit device in foundOutdoors)
            {
                if (device.Address.Class == NAddress.AddressClass.Outdoor)
                {
                    if (device.Address.SetAddress == 0)
                    {
                        ServiceManager.EEPROMWriteService.ResetUnit(device.Address);
                        break;
                    }
                }
            }

            try
            {
                this.Close();
            }
            catch (Exception)
            { 
            }

            IsAddrChanged = true;
            ServiceManager.ReInitialize();
        }

        /// <summary>
        /// Blocks on a Yes/No box and passes the answer back to the task: Yes becomes Continue,
        /// anything else becomes Cancel.
        /// </summary>
        private void task_NotifyMessageSending(object sender, NotifyMessageEventArgs e)
        {

            System.Windows.Forms.DialogResult result = System.Windows.Forms.MessageBox.Show(e.UserMessage,LocalText.GetInstance().GetAppText("Idiom_Information"),MessageBoxButtons.YesNo);
            if (result == System.Windows.Forms.DialogResult.Yes)
            {
                e.UserChoice = UserChoiceInException.Continue;
            }
            else
            {
                e.UserChoice = UserChoiceInException.Cancel;
            }
        }

		/// <summary>
		/// Removing the handler before adding it keeps exactly one subscription even after repeated
		/// clicks.
		/// </summary>
		private void _uiButtonOK_Click(object sender, EventArgs e)
		{
			ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
			ServiceManager.EEPROMWriteService.AddressChangeFinished += EEPROMWriteService_AddressChangeFinished;
			foreach (ListViewItem item in _uiView.Items)
			{
                // Only rows edited through the dialog have a Tag; their Text is parsed as decimal
                // for the new address.
                if (item.SubItems[1].Tag != null)
                {
                    msgSent = true;         //메시지 발생했음을 표시
					NAddress target = (NAddress)item.Tag;
						AddressChangeTask addChangeTask = new AddressChangeTask(target, int.Parse(item.SubItems[1].Text));
                        addChangeTask.IsRMCAddressChangeTask = false;
						addChangeTask.NotifyMessageSending += new EventHandler<NotifyMessageEventArgs>(task_NotifyMessageSending);
						ServiceManager.EEPROMWriteService.PushTask(addChangeTask);
						IsAddrChanged = true;
				}
			}
			// Stops new rows from appearing while the change runs.
			ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
            // With nothing queued, no AddressChangeFinished will arrive, so the handler is removed
            // and the form closes at once; otherwise that handler closes it.
            if (!msgSent)
            {
                ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
                this.Close();
            }
		}

		/// <summary>
		/// Closes without queuing anything; DeviceAdded is detached first so the service stops
		/// calling this form.
		/// </summary>
		private void _uiButtonCancel_Click(object sender, EventArgs e)
		{
			ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
			this.Close();
		}

        private void _uiButtonRMCOK_Click(object sender, EventArgs e)
        {
            ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
            ServiceManager.EEPROMWriteService.AddressChangeFinished += EEPROMWriteService_AddressChangeFinished;
            foreach (ListViewItem item in _uiRMCListView.Items)
            {
                // The Text test is what detects an edit, because AddRMCListViewItem sets this Tag
                // on every row.
                if (item.SubItems[2].Tag != null && item.SubItems[2].Text != "-")
                {
                    msgSent = true;     //메시지 발생했음            
                    NAddress target = (NAddress)item.Tag;

                    if (item.SubItems[2].Text != "-")
                    {
                            // The new RMC value is read as hex, e.g. "1A" becomes 26.
                            AddressChangeTask addChangeTask = new AddressChangeTask(target, int.Parse(item.SubItems[2].Text, System.Globalization.NumberStyles.HexNumber));
                            addChangeTask.IsRMCAddressChangeTask = true;
                            addChangeTask.NotifyMessageSending += new EventHandler<NotifyMessageEventArgs>(task_NotifyMessageSending);
                            ServiceManager.EEPROMWriteService.PushTask(addChangeTask);
                    }
                        IsAddrChanged = true;
                }
            }
            ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;

            if (!msgSent)
            {
                ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
                this.Close();
            }
        }

        private void _uiButtonRMCCancel_Click(object sender, EventArgs e)
        {
            ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
            ServiceManager.CommunicationService.EntityReceived -= DeviceEntityUpdated;
            this.Close();
        }

        /// <summary>
        /// Packs each edited "address/port" text into one value: the decimal address shifted left
        /// by 4 plus the hex port. "3/A" gives 48 + 10 = 58 (0x3A). Text without a '/' makes
        /// tempAddr[1] throw IndexOutOfRangeException.
        /// </summary>
        private void _uiButtonMCUOK_Click(object sender, EventArgs e)
        {
            char[] chAry = new char[] { '/' };
            ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
            ServiceManager.EEPROMWriteService.AddressChangeFinished += EEPROMWriteService_AddressChangeFinished;
            foreach (ListViewItem item in _uiMCUListView.Items)
            {
                if (item.SubItems[3].Tag != null && !item.SubItems[3].Text.Equals("-"))
                {
                    msgSent = true;     //메시지 발생했음            
                    string[] tempAddr = item.SubItems[3].Text.Split(chAry);
                    int mcuAddr = int.Parse(tempAddr[0]) << 4;
                    int mcuPort = int.Parse(tempAddr[1],System.Globalization.NumberStyles.HexNumber);
                    NAddress target = (NAddress)item.Tag;

                    if (item.SubItems[3].Text != "-")
                    {


                        AddressChangeTask addChangeTask = new AddressChangeTask(target, mcuAddr + mcuPort);
                            addChangeTask.IsMCUAddressChangeTask = true;
                            addChangeTask.NotifyMessageSending += new EventHandler<NotifyMessageEventArgs>(task_NotifyMessageSending);
                            ServiceManager.EEPROMWriteService.PushTask(addChangeTask);
                    }
                    IsAddrChanged = true;
                }
            }
            ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;

            if (!msgSent)
            {
                ServiceManager.EEPROMWriteService.AddressChangeFinished -= EEPROMWriteService_AddressChangeFinished;
                this.Close();
            }
        }

        private void _uiButtonMCUCancel_Click(object sender, EventArgs e)
        {
            ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;
            ServiceManager.CommunicationService.EntityReceived -= DeviceEntityUpdated;
            this.Close();
        }

        /// <summary>
        /// Disposes the container's components, if any, before the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Each list uses Details view, TwoClick activation, single selection and
        /// ascending sort on the first column's text, and wires its ItemActivate to the matching
        /// edit handler. Each tab also wires its OK and Cancel buttons to their handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this._uiButtonOK = new System.Windows.Forms.Button();
            this._uiButtonCancel = new System.Windows.Forms.Button();
            this._uiTabControl = new System.Windows.Forms.TabControl();
            this._uiPageIndoorAddress = new System.Windows.Forms.TabPage();
            this._uiView = new System.Windows.Forms.ListView();
            this._uiPageRMCAddress = new System.Windows.Forms.TabPage();
            this._uiButtonRMCCancel = new System.Windows.Forms.Button();
            this._uiButtonRMCOK = new System.Windows.Forms.Button();
            this._uiRMCListView = new System.Windows.Forms.ListView();
            this._uiPageMCUPort = new System.Windows.Forms.TabPage();
            this._uiButtonMCUCancel = new System.Windows.Forms.Button();
            this._uiButtonMCUOK = new System.Windows.Forms.Button();
            this._uiMCUListView = new System.Windows.Forms.ListView();
            this._uiTabControl.SuspendLayout();
            this._uiPageIndoorAddress.SuspendLayout();
            this._uiPageRMCAddress.SuspendLayout();
            this._uiPageMCUPort.SuspendLayout();
            this.SuspendLayout();
            // 
            // _uiButtonOK
            // 
            this._uiButtonOK.Location = new System.Drawing.Point(264, 323);
            this._uiButtonOK.Name = "_uiButtonOK";
            this._uiButtonOK.Size = new System.Drawing.Size(87, 21);
            this._uiButtonOK.TabIndex = 6;
            this._uiButtonOK.Text = "OK";
            this._uiButtonOK.UseVisualStyleBackColor = true;
            this._uiButtonOK.Click += new System.EventHandler(this._uiButtonOK_Click);
            // 
            // _uiButtonCancel
            // 
            this._uiButtonCancel.Location = new System.Drawing.Point(394, 323);
            this._uiButtonCancel.Name = "_uiButtonCancel";
            this._uiButtonCancel.Size = new System.Drawing.Size(87, 21);
            this._uiButtonCancel.TabIndex = 7;
            this._uiButtonCancel.Text = "Cancel";
            this._uiButtonCancel.UseVisualStyleBackColor = true;
            this._uiButtonCancel.Click += new System.EventHandler(this._uiButtonCancel_Click);
            // 
            // _uiTabControl
            // 
            this._uiTabControl.Controls.Add(this._uiPageIndoorAddress);
            this._uiTabControl.Controls.Add(this._uiPageRMCAddress);
            this._uiTabControl.Controls.Add(this._uiPageMCUPort);
            this._uiTabControl.Location = new System.Drawing.Point(0, 0);
            this._uiTabControl.Name = "_uiTabControl";
            this._uiTabControl.SelectedIndex = 0;
            this._uiTabControl.Size = new System.Drawing.Size(510, 385);
            this._uiTabControl.TabIndex = 3;
            // 
            // _uiPageIndoorAddress
            // 
            this._uiPageIndoorAddress.Controls.Add(this._uiView);
            this._uiPageIndoorAddress.Controls.Add(this._uiButtonCancel);
            this._uiPageIndoorAddress.Controls.Add(this._uiButtonOK);
            this._uiPageIndoorAddress.Location = new System.Drawing.Point(4, 22);
            this._uiPageIndoorAddress.Name = "_uiPageIndoorAddress";
            this._uiPageIndoorAddress.Padding = new System.Windows.Forms.Padding(3);
            this._uiPageIndoorAddress.Size = new System.Drawing.Size(502, 359);
            this._uiPageIndoorAddress.TabIndex = 0;
            this._uiPageIndoorAddress.Text = "IndoorUnit Address";
            this._uiPageIndoorAddress.UseVisualStyleBackColor = true;
            // 
            // _uiView
            // 
            this._uiView.Activation = System.Windows.Forms.ItemActivation.TwoClick;
            this._uiView.FullRowSelect = true;
            this._uiView.GridLines = true;
            this._uiView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiView.Location = new System.Drawing.Point(2, 3);
            this._uiView.MultiSelect = false;
            this._uiView.Name = "_uiView";
            this._uiView.Size = new System.Drawing.Size(495, 300);
            this._uiView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiView.TabIndex = 5;
            this._uiView.UseCompatibleStateImageBehavior = false;
            this._uiView.View = System.Windows.Forms.View.Details;
            this._uiView.ItemActivate += new System.EventHandler(this.listView1_ItemActivate);
            // 
            // _uiPageRMCAddress
            // 
            this._uiPageRMCAddress.Controls.Add(this._uiButtonRMCCancel);
            this._uiPageRMCAddress.Controls.Add(this._uiButtonRMCOK);
            this._uiPageRMCAddress.Controls.Add(this._uiRMCListView);
            this._uiPageRMCAddress.Location = new System.Drawing.Point(4, 22);
            this._uiPageRMCAddress.Name = "_uiPageRMCAddress";
            this._uiPageRMCAddress.Padding = new System.Windows.Forms.Padding(3);
            this._uiPageRMCAddress.Size = new System.Drawing.Size(502, 359);
            this._uiPageRMCAddress.TabIndex = 1;
            this._uiPageRMCAddress.Text = "RMC Address";
            this._uiPageRMCAddress.UseVisualStyleBackColor = true;
            // 
            // _uiButtonRMCCancel
            // 
            this._uiButtonRMCCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiButtonRMCCancel.Location = new System.Drawing.Point(394, 323);
            this._uiButtonRMCCancel.Name = "_uiButtonRMCCancel";
            this._uiButtonRMCCancel.Size = new System.Drawing.Size(87, 21);
            this._uiButtonRMCCancel.TabIndex = 7;
            this._uiButtonRMCCancel.Text = "Cancel";
            this._uiButtonRMCCancel.UseVisualStyleBackColor = true;
            this._uiButtonRMCCancel.Click += new System.EventHandler(this._uiButtonRMCCancel_Click);
            // 
            // _uiButtonRMCOK
            // 
            this._uiButtonRMCOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiButtonRMCOK.Location = new System.Drawing.Point(264, 323);
            this._uiButtonRMCOK.Name = "_uiButtonRMCOK";
            this._uiButtonRMCOK.Size = new System.Drawing.Size(87, 21);
            this._uiButtonRMCOK.TabIndex = 6;
            this._uiButtonRMCOK.Text = "OK";
            this._uiButtonRMCOK.UseVisualStyleBackColor = true;
            this._uiButtonRMCOK.Click += new System.EventHandler(this._uiButtonRMCOK_Click);
            // 
            // _uiRMCListView
            // 
            this._uiRMCListView.Activation = System.Windows.Forms.ItemActivation.TwoClick;
            this._uiRMCListView.FullRowSelect = true;
            this._uiRMCListView.GridLines = true;
            this._uiRMCListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiRMCListView.Location = new System.Drawing.Point(2, 3);
            this._uiRMCListView.MultiSelect = false;
            this._uiRMCListView.Name = "_uiRMCListView";
            this._uiRMCListView.Size = new System.Drawing.Size(495, 300);
            this._uiRMCListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiRMCListView.TabIndex = 5;
            this._uiRMCListView.UseCompatibleStateImageBehavior = false;
            this._uiRMCListView.View = System.Windows.Forms.View.Details;
            this._uiRMCListView.ItemActivate += new System.EventHandler(this.listViewRMC_ItemActivate);
            // 
            // _uiPageMCUPort
            // 
            this._uiPageMCUPort.Controls.Add(this._uiButtonMCUCancel);
            this._uiPageMCUPort.Controls.Add(this._uiButtonMCUOK);
            this._uiPageMCUPort.Controls.Add(this._uiMCUListView);
            this._uiPageMCUPort.Location = new System.Drawing.Point(4, 22);
            this._uiPageMCUPort.Name = "_uiPageMCUPort";
            this._uiPageMCUPort.Size = new System.Drawing.Size(502, 359);
            this._uiPageMCUPort.TabIndex = 2;
            this._uiPageMCUPort.Text = "MCU Port";
            this._uiPageMCUPort.UseVisualStyleBackColor = true;
            // 
            // _uiButtonMCUCancel
            // 
            this._uiButtonMCUCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiButtonMCUCancel.Location = new System.Drawing.Point(394, 323);
            this._uiButtonMCUCancel.Name = "_uiButtonMCUCancel";
            this._uiButtonMCUCancel.Size = new System.Drawing.Size(87, 21);
            this._uiButtonMCUCancel.TabIndex = 6;
            this._uiButtonMCUCancel.Text = "Cancel";
            this._uiButtonMCUCancel.UseVisualStyleBackColor = true;
            this._uiButtonMCUCancel.Click += new System.EventHandler(this._uiButtonMCUCancel_Click);
            // 
            // _uiButtonMCUOK
            // 
            this._uiButtonMCUOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiButtonMCUOK.Location = new System.Drawing.Point(264, 323);
            this._uiButtonMCUOK.Name = "_uiButtonMCUOK";
            this._uiButtonMCUOK.Size = new System.Drawing.Size(87, 21);
            this._uiButtonMCUOK.TabIndex = 5;
            this._uiButtonMCUOK.Text = "OK";
            this._uiButtonMCUOK.UseVisualStyleBackColor = true;
            this._uiButtonMCUOK.Click += new System.EventHandler(this._uiButtonMCUOK_Click);
            // 
            // _uiMCUListView
            // 
            this._uiMCUListView.Activation = System.Windows.Forms.ItemActivation.TwoClick;
            this._uiMCUListView.FullRowSelect = true;
            this._uiMCUListView.GridLines = true;
            this._uiMCUListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiMCUListView.Location = new System.Drawing.Point(2, 3);
            this._uiMCUListView.MultiSelect = false;
            this._uiMCUListView.Name = "_uiMCUListView";
            this._uiMCUListView.Size = new System.Drawing.Size(495, 300);
            this._uiMCUListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiMCUListView.TabIndex = 4;
            this._uiMCUListView.UseCompatibleStateImageBehavior = false;
            this._uiMCUListView.View = System.Windows.Forms.View.Details;
            this._uiMCUListView.ItemActivate += new System.EventHandler(this.listViewMCU_ItemActivate);
            // 
            // RawDataView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(508, 387);
            this.Controls.Add(this._uiTabControl);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RawDataView";
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Address & Name Configuration";
            this._uiTabControl.ResumeLayout(false);
            this._uiPageIndoorAddress.ResumeLayout(false);
            this._uiPageRMCAddress.ResumeLayout(false);
            this._uiPageMCUPort.ResumeLayout(false);
            this.ResumeLayout(false);
        }
	}
}
