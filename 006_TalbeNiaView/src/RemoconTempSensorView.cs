/*
 * Shows the indoor units in a list and sends the chosen room temperature sensor setting for the
 * selected units through the remote controller. Initialize loads the indoor units from the device
 * service, adds one row per unit and subscribes to each unit's EntityUpdated event and to the
 * service's DeviceAdded event, so rows keep updating after the form opens. Each row's Tag holds
 * the unit's address, and each value cell's Name is a data entity ID; DeviceEntityUpdated and
 * UpdateListViewItem both depend on these to find the right cell. Selection changes rebuild
 * _seletectDevice from the rows' ImageKey strings, and the two sensor buttons send that list.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TalbeNia.Service;
using TalbeNia.Shared.NASA;
using TalbeNia.Shared;
using TalbeNia.Controller;

namespace TalbeNia.View
{
    public partial class RemoconTempSensorView : Form
    {
        public RemoconTempSensorView(RemoconController remoconController)
        {
			// The designer must create the controls before their texts can be replaced with
			// localized ones.
			this.InitializeComponent();
            this.Text = LocalText.GetInstance().GetDomainText("MenuGrid_Settings_Title");
            this._btnSetIndoorUnitSensor.Text = LocalText.GetInstance().GetDomainText("Idiom_IndoorUnit");
            this._btnSetWiredRemoconSensor.Text = LocalText.GetInstance().GetDomainText("Idiom_WiredRemocon");
            // The list must exist before Initialize, which clears it.
            this._seletectDevice = new List<string>();
            this._remoconController = remoconController;
            this.Initialize();
        }

        public void Initialize()
        {
            this._seletectDevice.Clear();
            SetupIndoorListView();

            // Every indoor unit the service knows is loaded here, while later additions go through
            // DeviceUnitService_DeviceAdded.
            var foundIndoor = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
            foreach (var device in foundIndoor)
            {
                this._foundIndoorUnits.Add(device.Address.Key, device);
                device.EntityUpdated += DeviceEntityUpdated;
                this.UpdateListViewItem(device);
            }
            ServiceManager.DeviceUnitService.DeviceAdded += DeviceUnitService_DeviceAdded;
        }

        public void SetupIndoorListView()
        {
            this._uiUnitList.Items.Clear();

            // The address column has an empty name, so UpdateListViewItem gives it no subitem; the
            // row's own text fills it. The second column's name is the data entity ID whose value
            // it shows.
            IndoorListViewCreateInsertColumnHeader("", LocalText.GetInstance().GetDomainText("Idiom_Address"), 45);
            IndoorListViewCreateInsertColumnHeader("ENUM_IN_ROOM_TEMP_SENSOR", LocalText.GetInstance().GetDomainText("IndoorUnitInstallationRoomTempSensor"), 150);
        }

        private void IndoorListViewCreateInsertColumnHeader(string protocolID, string title, int width)
        {
            ColumnHeader col = new ColumnHeader();
            col.TextAlign = HorizontalAlignment.Center;
            col.Name = protocolID;
            col.Text = title;
            col.Width = width;
            this._uiUnitList.Columns.Add(col);
        }

        private void RemoteControllerUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason != CloseReason.FormOwnerClosing)
            {
                e.Cancel = true;
                this.Hide();
            }
        }

        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // A new unit is taken only if it is indoor, is on the selected control unit's channel
            // and is not already listed.
            if (e.Device.Address.Class == NAddress.AddressClass.Indoor && e.Device.Address.Channel == ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel && this._foundIndoorUnits.ContainsKey(e.Device.Address.Key) == false)
            {
                this._foundIndoorUnits.Add(e.Device.Address.Key, e.Device);
                e.Device.EntityUpdated += DeviceEntityUpdated;
                this.UpdateListViewItem(e.Device);
            }
        }

        private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            // Rows are matched by address key, and then the cell whose Name equals the updated
            // entity's ID gets the new text; other entities change nothing.
            DeviceUnit device = sender as DeviceUnit;
            foreach (ListViewItem item in this._uiUnitList.Items)
            {
                // Rows are matched by the address key held in Tag, in step with
                // UpdateListViewItem.
                if ((item.Tag as NAddress).Key == device.Address.Key)
                    foreach (ListViewItem.ListViewSubItem subItem in item.SubItems)
                        if (subItem.Name == e.DataEntity.ID)
                        {
                            subItem.Text = e.DataEntity.TextValue;
						}
            }
        }

        private void UpdateListViewItem(DeviceUnit device)
        {
            ListViewItem target = null;
            // If no row has this key, target stays null and a new row is built below.
            foreach (ListViewItem item in this._uiUnitList.Items)
                if ((item.Tag as NAddress).Key == device.Address.Key) target = item;

            if (target == null)
            {
                target = new ListViewItem();
                string address = device.Address.ToString();
                // The two characters after the last dot are read as hex and shown as a two-digit
                // decimal, so "1A" becomes "26" and "0B" becomes "11".
                string Out = address.Substring(address.LastIndexOf(".")+1, 2);
                string In = address.Substring(address.IndexOf(".")+1, 2);
                address = ConvertToDecimal(Out);

                target.Text = address;

                target.Tag = device.Address;
                // The address key is kept as text in ImageKey, which the selection handler copies
                // into _seletectDevice.
                target.ImageKey = device.Address.Key.ToString();

                // One subitem is added for each named column, in column order, so the cells line
                // up with the headers.
                foreach (ColumnHeader header in this._uiUnitList.Columns)
                    if (header.Name != "")
                    {
                        ListViewItem.ListViewSubItem subItem = new ListViewItem.ListViewSubItem();
                        subItem.Name = header.Name;
                        target.SubItems.Add(subItem);
                    }
                this._uiUnitList.Items.Add(target);
            }
            // A cell is filled only when the unit already has that entity; otherwise it stays
            // blank until DeviceEntityUpdated fills it.
            foreach (ListViewItem.ListViewSubItem subItem in target.SubItems)
                if (device.DataEntities.ContainsKey(subItem.Name))
                {
                    subItem.Text = device.DataEntities[subItem.Name].TextValue;
				}

            this._uiUnitList.Refresh();
			
		}
        private string ConvertToDecimal(string addr)
        {
            // Throws FormatException if the two characters are not hex digits.
            return int.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

        private void CheckBox_AllSelect_CheckStateChanged(object sender, EventArgs e)
        {
            if (this.CheckBox_AllSelect.Checked)
            {
                // Each change to Selected raises ItemSelectionChanged, which rebuilds
                // _seletectDevice every time.
                foreach (ListViewItem item in this._uiUnitList.Items)
                {
                    item.Selected = true;
                }
            }
            else
            {
                foreach (ListViewItem item in this._uiUnitList.Items)
                {
                    item.Selected = false;
                }
            }
        }
        private void _uiUnitList_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            // The list is rebuilt from scratch on every change, so it always matches the current
            // selection.
            _seletectDevice.Clear();

            foreach (ListViewItem item in (sender as ListView).SelectedItems)
            {
                _seletectDevice.Add(item.ImageKey);
            }
            if ((sender as ListView).SelectedItems.Count == 0)
            {
                // Clearing the box when nothing is selected raises CheckedChanged, which deselects
                // all rows; none are selected at that point, so this only resets the box.
                CheckBox_AllSelect.Checked = false;
            }
        }
        
		private void _btnRefresh_Click(object sender, EventArgs e)
		{
			_remoconController.RefreshSensorType();
		}

		private void _btnSetIndoorUnitSensor_Click(object sender, EventArgs e)
		{
			if (_seletectDevice.Count == 0)
			{
				MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
			else
			{
				// "0" is sent for the indoor unit sensor, and the wired remote button sends "1"
				// with the same action.
				_remoconController.ExecuteRemocon(_seletectDevice, TalbeNia.View.Action.TemperatureSensor, "0", true);
			}
		}

        private void _btnSetWiredRemoconSensor_Click(object sender, EventArgs e)
        {
			if (_seletectDevice.Count == 0)
			{
				// With no row selected, a warning is shown and nothing is sent.
				MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
			else
			{
				_remoconController.ExecuteRemocon(_seletectDevice, TalbeNia.View.Action.TemperatureSensor, "1", true);
			}
		}
	}
}
