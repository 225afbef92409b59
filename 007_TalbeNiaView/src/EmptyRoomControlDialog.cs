/*
 * Lists every indoor unit with its current unoccupied and occupied room settings, and writes one
 * chosen setting to each checked unit. The constructor fills the list and subscribes to each
 * unit's EntityUpdated so cells refresh while the dialog is open; FormClosed removes those
 * subscriptions. Apply runs CheckInput first, and only when it passes builds one packet per
 * checked unit with CreateControlPacket and sends it.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

[assembly: InternalsVisibleTo("TalbeNia.Tests")]

namespace TalbeNia.View
{
    /// <summary>
    /// Unoccupied/occupied-room control: what the chosen indoor units do while the room's key tag
    /// is out (LVAR_IN_EMPTY_ROOM_CONTROL_DATA) or in (LVAR_IN_ENTER_ROOM_CONTROL_DATA).
    /// </summary>
    public partial class EmptyRoomControlDialog : Form
    {
        private const ushort EmptyRoomMessage = 0x441D;
        private const ushort EnterRoomMessage = 0x441E;

        /// <summary>
        /// Read once when the dialog is created. The same list is used to unsubscribe on close, so
        /// the handlers removed match the ones added.
        /// </summary>
        private readonly List<DeviceUnit> _indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
        private readonly bool _isCelsius = ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Celsius;

        public EmptyRoomControlDialog()
        {
            InitializeComponent();
            Text = T("EmptyAndEnterRoomControl");
            _uiKeyTagGroup.Text = T("EmptyRoomControl_KeyTagStatus");
            _uiUnoccupiedRadio.Text = T("EmptyRoomControl_Unoccupied");
            _uiOccupiedRadio.Text = T("EmptyRoomControl_Occupied");
            _uiUsedRadio.Text = T("EmptyRoomControl_Used");
            _uiUnusedRadio.Text = T("EmptyRoomControl_Unused");
            _uiOperationLabel.Text = T("Idiom_OpMode");
            _uiFanLabel.Text = T("Indoor_FanSpeed");
            // The temperature label's unit follows _isCelsius, as do the range check and the
            // conversion done before sending.
            _uiTempLabel.Text = T(_isCelsius ? "EmptyRoomControl_SetTemp_C" : "EmptyRoomControl_SetTemp_F");
            _uiSelectAllCheckBox.Text = T("Idiom_SelectAll");
            _uiApplyButton.Text = T("MenuGraph_YAxis_Apply");
            _uiCloseButton.Text = T("Idiom_Close");
            // Item order is the value the unit reads: operation 0 Auto to 4 Heat, fan 0 Auto to 4 Turbo.
            foreach (string key in new[] { "Idiom_OpAuto", "Idiom_OpCool", "Idiom_OpDry", "Idiom_OpFan", "Idiom_OpHeat" })
            {
                _uiOperationCombo.Items.Add(T(key));
            }
            foreach (string key in new[] { "Idiom_FanAuto", "Idiom_FanLow", "Idiom_FanMid", "Idiom_FanHigh", "Idiom_FanTurbo" })
            {
                _uiFanCombo.Items.Add(T(key));
            }
            // The first column has an empty name, so the fill loop starts at index 1. The other
            // column names are data entity IDs, used both to read DataEntities and to find cells
            // in Unit_EntityUpdated.
            _uiDeviceListView.Columns.Add("", T("Idiom_Address"), 80);
            foreach (string room in new[] { "Empty", "Enter" })
            {
                string state = T(room == "Empty" ? "EmptyRoomControl_Unoccupied" : "EmptyRoomControl_Occupied") + " ";
                _uiDeviceListView.Columns.Add("Enum_in_" + room + "_Room_Operation_Mode", state + T("Idiom_OpMode"), 110);
                _uiDeviceListView.Columns.Add("Enum_in_" + room + "_Room_Fan_Mode", state + T("Indoor_FanSpeed"), 110);
                _uiDeviceListView.Columns.Add("VAR_in_" + room + "_Room_Set_Temp", state + T("Indoor_SetTemp"), 110);
            }
            foreach (DeviceUnit unit in _indoorUnits)
            {
                // For example, class 32, channel 0, set address 5 shows as "20.00.05". Tag keeps
                // the NAddress that Apply sends to and that updates are matched on.
                ListViewItem item = new ListViewItem(string.Format("{0:X2}.{1:D2}.{2:D2}", (int)unit.Address.Class, unit.Address.Channel, unit.Address.SetAddress)) { Tag = unit.Address };
                for (int i = 1; i < _uiDeviceListView.Columns.Count; i++)
                {
                    string id = _uiDeviceListView.Columns[i].Name;
                    // A unit without that entity gets an empty cell. Naming the sub-item by ID
                    // lets it be found by key later.
                    item.SubItems.Add(new ListViewItem.ListViewSubItem(item, unit.DataEntities.ContainsKey(id) ? unit.DataEntities[id].TextValue : "") { Name = id });
                }
                _uiDeviceListView.Items.Add(item);
                unit.EntityUpdated += Unit_EntityUpdated;
            }
        }

        private static string T(string key)
        {
            return LocalText.GetInstance().GetAppText(key);
        }

        /// <summary>
        /// The packet that sets the chosen control on a unit: operation in the low byte, fan speed in
        /// the next, set temperature in tenths of a degree Celsius in the upper 16 bits; every byte
        /// 0xFF when the control is not used.
        /// </summary>
        internal NPacket CreateControlPacket(NAddress address)
        {
            // As an int, -1 has all bits set, so every byte is 0xFF when Unused is chosen.
            int value = -1;
            if (_uiUsedRadio.Checked)
            {
                // Parse is safe here only because Apply calls CheckInput first, and CheckInput has
                // already confirmed that the text parses.
                double temp = double.Parse(_uiTempTextBox.Text);
                if (!_isCelsius)
                {
                    temp = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, temp);
                }
                // The shift binds before the OR. For example, 24.5 °C with fan index 2 and
                // operation index 4 gives 245<<16 | 2<<8 | 4 = 0x00F50204.
                value = (int)Math.Round(temp * 10) << 16 | _uiFanCombo.SelectedIndex << 8 | _uiOperationCombo.SelectedIndex;
            }
            // The key tag radio chooses which of the two controls is written.
            return NPacket.Create(address, NPacketType.Normal, NDataType.Write, _uiOccupiedRadio.Checked ? EnterRoomMessage : EmptyRoomMessage, value);
        }

        /// <summary>
        /// Returns the text key of the first failing check, or null when the input may be sent.
        /// Unused skips the field checks because the packet ignores them. Temperature must lie
        /// between 16 and 30 °C, or 60 and 86 °F, inclusive.
        /// </summary>
        private string CheckInput()
        {
            if (_uiDeviceListView.CheckedItems.Count == 0)
            {
                return "DlgIndoorOption_MsgSelectIndoorUnit";
            }
            if (_uiUnusedRadio.Checked)
            {
                return null;
            }
            if (_uiOperationCombo.SelectedIndex < 0)
            {
                return "EmptyRoomControl_Operation_Warning";
            }
            if (_uiFanCombo.SelectedIndex < 0)
            {
                return "EmptyRoomControl_Fanspeed_Warning";
            }
            double temp;
            if (!double.TryParse(_uiTempTextBox.Text, out temp) || (_isCelsius ? temp < 16 || temp > 30 : temp < 60 || temp > 86))
            {
                return "EmptyRoomControl_SetTemp_Warning";
            }
            return null;
        }

        private void _uiApplyButton_Click(object sender, EventArgs e)
        {
            string warning = CheckInput();
            if (warning != null)
            {
                MessageBox.Show(T(warning), T("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // Each checked unit is sent separately. A failure shows a message for that unit and
            // the loop carries on with the rest.
            foreach (ListViewItem item in _uiDeviceListView.CheckedItems)
            {
                if (ServiceManager.CommunicationService.NSend(CreateControlPacket((NAddress)item.Tag)).State != CrpState.Responded)
                {
                    MessageBox.Show(item.Text + " : " + T("DlgIndoorOption_WriteFailed"), T("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        private void Unit_EntityUpdated(object sender, DataEntityEventArgs e)
        {
            // The sender is the DeviceUnit whose data changed. Rows are matched by address Key,
            // and only entities that have a column are updated.
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                if (((NAddress)item.Tag).Key == ((DeviceUnit)sender).Address.Key && item.SubItems.ContainsKey(e.DataEntity.ID))
                {
                    item.SubItems[e.DataEntity.ID].Text = e.DataEntity.TextValue;
                }
            }
        }

        private void _uiUsedRadio_CheckedChanged(object sender, EventArgs e)
        {
            // Used starts checked in the designer, so the settings begin enabled. Choosing Unused
            // disables them.
            _uiSettingPanel.Enabled = _uiUsedRadio.Checked;
        }

        private void _uiSelectAllCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            foreach (ListViewItem item in _uiDeviceListView.Items)
            {
                // Checking or unchecking this box sets every row to match it.
                item.Checked = _uiSelectAllCheckBox.Checked;
            }
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void EmptyRoomControlDialog_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Without this, the units would keep calling into the closed dialog whenever their
            // data changes.
            foreach (DeviceUnit unit in _indoorUnits)
            {
                unit.EntityUpdated -= Unit_EntityUpdated;
            }
        }
    }
}
