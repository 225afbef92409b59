/*
 * Lets the user pick an outdoor unit and send it one of two write commands, one per tab, through
 * the shared communication service. The constructor localizes the labels and fills both address
 * combo boxes from the control units already known. The boxes then keep growing from DeviceAdded
 * events until the form closes. Each combo item shows a reformatted address whose hex fields
 * become two-digit decimal, and each Send handler rebuilds that same text for every control unit
 * to find the one chosen. A send is refused while the chosen unit reports certain operation modes,
 * and a completed send closes the dialog.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Globalization;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

namespace TalbeNia.View
{
    public partial class ExternalControlDialog : Form
	{
        #region Constructor.
        public ExternalControlDialog()
        {
            InitializeComponent();

            LanguageResource();
            // Labels are localized before the list is filled; without a selected control unit the
            // fill returns at once and both combo boxes start empty.
            UpdateAddressList();

            ServiceManager.DeviceUnitService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
            // Removing with a new delegate works because delegates compare equal by target and
            // method; without this the service would keep calling into the closed form.
            this.FormClosed += (sender, e) => ServiceManager.DeviceUnitService.DeviceAdded -= new EventHandler<DeviceAddedEventArgs>(DeviceUnitService_DeviceAdded);
        }
        #endregion

        #region Private Method.

        private void UpdateAddressList()
        {
            if (ServiceManager.ControlLayerService.SelectedControlUnit == null)
                return;

            foreach (KeyValuePair<byte, ControlUnit> item in ServiceManager.ControlLayerService.ControlUnits)
            {
                // Only outdoor units whose SetAddress is 0 are listed, the same filter the Send
                // handlers apply when they resolve the device.
                if (item.Value.Address.Class.Equals(NAddress.AddressClass.Outdoor) && item.Value.Address.SetAddress == 0)
                {
                    AddListViewItem(item.Value.Address);
                }
            }
        }

        // TestRun시 사용해야하기 때문에 NAddress 추가
        private void AddListViewItem(NAddress address)
        {
            ComboboxItem temp = new ComboboxItem();
            
            string model = address.ToString();

            // The two characters after the last dot and after the first dot are taken as hex
            // fields, e.g. a text "10.0A.1F" gives addr "1F" and productGroup "0A", and the
            // rebuilt text is "10." + "10" + "." + "31" = "10.10.31".
            string addr = model.Substring(model.LastIndexOf(".") + 1, 2);
            string productGroup = model.Substring(model.IndexOf(".") + 1, 2);

            model = model.Substring(0, 3) + ConvertToDecimal(productGroup) + "." + ConvertToDecimal(addr);

            temp.Text = model;
            temp.Value = address;

            // One ComboboxItem object is shared by both combo boxes, and it keeps the NAddress in
            // Value; items are appended without checking for an existing entry.
            cmbbx_OutdoorUnitAddress.Items.Add(temp);
            cmbbx_OutdoorUnitAddress2.Items.Add(temp);

            // Both boxes are sorted, so resetting to index 0 after every add selects the first
            // entry in sort order, not the one just added.
            cmbbx_OutdoorUnitAddress.SelectedIndex = 0;
            cmbbx_OutdoorUnitAddress2.SelectedIndex = 0;
        }

        void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
            // Only the address class is checked here; SetAddress is not filtered, unlike in
            // UpdateAddressList.
            if (e.Device.Address.Class.Equals(NAddress.AddressClass.Outdoor))
            {
                AddListViewItem(e.Device.Address);
            }
        }
        private void LanguageResource()
        {
            this.Text = LocalText.GetInstance().GetAppText("ExternalControlDlg_Title");
            _uiTestRunTabPage.Text = LocalText.GetInstance().GetAppText("ExternalControlDlg_TestRunOperation");
            _uiRefrigerantCheckTabPage.Text = LocalText.GetInstance().GetAppText("ExternalControlDlg_RefrigerantOperation");
            lbl_OutdoorUnitAddress.Text = LocalText.GetInstance().GetAppText("Idiom_OutdoorAddress");
            lbl_OutdoorUnitAddress2.Text = LocalText.GetInstance().GetAppText("Idiom_OutdoorAddress");
        }

        private string ConvertToDecimal(string addr)
        {
            // Parses the text as hexadecimal and prints at least two decimal digits, e.g. "1F"
            // gives "31" and "05" stays "05"; non-hex text throws FormatException.
            return Int32.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }
        #endregion
        #region TabPage_Click
        private void btn_TestRunSend_Click(object sender, EventArgs e)
        {
            DeviceUnit deviceunit = cmbbx_OutdoorUnitAddress.SelectedItem as DeviceUnit;

            // Each control unit's address is reformatted exactly as in AddListViewItem so it can
            // be compared with the chosen item's text; the two formats must stay in step or
            // nothing matches.
            foreach (ControlUnit ctrlUnit in ServiceManager.ControlLayerService.ControlUnits.Values)
            {
                string model = ctrlUnit.Address.ToString();

                string addr = model.Substring(model.LastIndexOf(".") + 1, 2);
                string productGroup = model.Substring(model.IndexOf(".") + 1, 2);

                model = model.Substring(0, 3) + ConvertToDecimal(productGroup) + "." + ConvertToDecimal(addr);

                // The null-conditional makes the comparison false when nothing is selected.
                if ((cmbbx_OutdoorUnitAddress.SelectedItem as ComboboxItem)?.Text == model)
                {
                    foreach (DeviceUnit deicehunit in ctrlUnit.DeviceUnits.Values)
                    {
                        if (!deicehunit.Address.Class.Equals(NAddress.AddressClass.Outdoor) || deicehunit.Address.SetAddress.Equals(0) == false)
                            continue;

                        // The loop goes on after a match, so the last qualifying outdoor unit of
                        // the matching control unit is the one the command goes to.
                        deviceunit = deicehunit;

                        foreach (DataEntity de in deicehunit.DataEntities.Values)
                        {
                            // If that unit's mode entity holds 1, 19 or 22, the user is warned and
                            // the handler returns before anything is sent.
                            if (de.ID == "ENUM_out_operation_odu_mode" && (de.NumericValue == 1 || de.NumericValue == 19 || de.NumericValue == 22))
                            {
                                MessageBox.Show(LocalText.GetInstance().GetAppText("ExternalControl_Warning"), "Warning",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                return;
                            }
                        }
                    }
                }
            }
            // No listed outdoor unit matches the selection (or nothing is selected), so there is
            // no unit to send to.
            if (deviceunit == null)
            {
                MessageBox.Show("Command Failed");
                return;
            }
            // Writes value 0x02 to message 0x8081 at the unit's address; the refrigerant tab
            // writes 0x03 to the same message.
            NPacket packet = NPacket.Create(deviceunit.Address, NPacketType.Normal, NDataType.Write, 0x8081, 0x02);
            // The result state decides the outcome; any state other than Completed counts as
            // failure and leaves the dialog open.
            var result = ServiceManager.CommunicationService.NSend(packet);
            if (result.State.Equals(Communicator.NASA.CrpState.Completed))
            {
                // The success text goes through ShowWarningMessageBox, so it carries the warning
                // icon.
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Information"), LocalText.GetInstance().GetAppText("ExternalControlDlg_TestRunSuccess"));
                this.Close();
            }
            else
            {
                MessageBox.Show("Command Failed");
            }
        }

        private void btn_RefrigerantSend_Click(object sender, EventArgs e)
        {
            // The project flag is checked before any lookup; an unsupported project closes the
            // dialog without sending.
            if (!ServiceManager.CurrentProject.IsRefrigerantCheckSupport)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("MenuAddOn_RefrigerantDetect_NotSupported"), LocalText.GetInstance().GetAppText("Idiom_Information"),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.Close();
                return;
            }

            DeviceUnit deviceunit = cmbbx_OutdoorUnitAddress2.SelectedItem as DeviceUnit;

            // Same lookup as the test-run handler, using the second combo box; here the warning
            // caption is localized instead of a literal.
            foreach (ControlUnit ctrlUnit in ServiceManager.ControlLayerService.ControlUnits.Values)
            {
                string model = ctrlUnit.Address.ToString();

                string addr = model.Substring(model.LastIndexOf(".") + 1, 2);
                string productGroup = model.Substring(model.IndexOf(".") + 1, 2);

                model = model.Substring(0, 3) + ConvertToDecimal(productGroup) + "." + ConvertToDecimal(addr);

                if ((cmbbx_OutdoorUnitAddress2.SelectedItem as ComboboxItem)?.Text == model)
                {
                    foreach (DeviceUnit deicehunit in ctrlUnit.DeviceUnits.Values)
                    {
                        if (!deicehunit.Address.Class.Equals(NAddress.AddressClass.Outdoor) || deicehunit.Address.SetAddress.Equals(0) == false)
                            continue;

                        deviceunit = deicehunit;

                        foreach (DataEntity de in deicehunit.DataEntities.Values)
                        {
                            if (de.ID == "ENUM_out_operation_odu_mode" && (de.NumericValue == 1 || de.NumericValue == 19 || de.NumericValue == 22))
                            {
                                MessageBox.Show(LocalText.GetInstance().GetAppText("ExternalControl_Warning"), LocalText.GetInstance().GetAppText("Idiom_Warning"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                return;
                            }
                        }
                    }
                }
            }
            if (deviceunit == null)
            {
                MessageBox.Show("Command Failed");
                return;
            }
            // Same message 0x8081 as the test run, with value 0x03.
            NPacket packet = NPacket.Create(deviceunit.Address, NPacketType.Normal, NDataType.Write, 0x8081, 0x03);
            var result = ServiceManager.CommunicationService.NSend(packet);
            if (result.State.Equals(Communicator.NASA.CrpState.Completed))
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("Idiom_Information"), LocalText.GetInstance().GetAppText("ExternalControlDlg_RefrigerantSuccess"));
                Close();
            }
            else
            {
                MessageBox.Show("Command Failed");
            }
        }
        #endregion
        #region ShowMessageBox
        /// <summary>
        /// Parameters come title first, but MessageBox.Show takes text first, so contents becomes
        /// the body and title the caption.
        /// </summary>
        public void ShowWarningMessageBox(string title, string contents)
        {
            MessageBox.Show(contents, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion
    }
}
