using System;
using System.Windows.Forms;

using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;

namespace TalbeNia.View
{
    /// <summary>
    /// Hardware test of one indoor or outdoor unit on the bench: each test (fan, EEV, drain pump,
    /// swing, ventilation, SPI) writes its chosen step to the unit through HWTestService's own port.
    /// </summary>
    public partial class HWTestView : Form
    {
        /// <summary>
        /// Caption key, message number, whether an outdoor unit has it, and the steps (the value
        /// written is the step's index).
        /// </summary>
        private static readonly object[][] Tests =
        {
            new object[] { "HWTestViewFanTest", (ushort)0x2080, true, new[] { "Idiom_Stop", "Idiom_FanLow", "Idiom_FanMid", "Idiom_FanHigh" } },
            new object[] { "HWTestViewEEVTest", (ushort)0x2081, true, new[] { "RemoteCntrlOff", "RemoteCntrlOn" } },
            new object[] { "HWTestViewDrainPump", (ushort)0x2082, false, new[] { "RemoteCntrlOff", "RemoteCntrlOn" } },
            new object[] { "HWTestViewSwing", (ushort)0x2083, false, new[] { "RemoteCntrlOff", "RemoteCntrlOn" } },
            new object[] { "HWTestViewVentilation", (ushort)0x2084, false, new[] { "RemoteCntrlOff", "RemoteCntrlOn" } },
            new object[] { "HWTestViewSPITest", (ushort)0x2085, false, new[] { "RemoteCntrlOff", "RemoteCntrlOn" } },
        };

        private HWTestService _service;

        public HWTestView()
        {
            InitializeComponent();
            Text = T("HWTest");
            _uiIndoorRadio.Text = T("HWTestViewSelectedIndoor");
            _uiOutdoorRadio.Text = T("HWTestViewSelectedOutdoor");
            _uiCloseButton.Text = T("Idiom_Close");
            for (int i = 0; i < Tests.Length; i++)
            {
                _uiTestLabels[i].Text = T((string)Tests[i][0]);
                foreach (string step in (string[])Tests[i][3])
                {
                    _uiTestCombos[i].Items.Add(T(step));
                }
                _uiTestCombos[i].SelectedIndex = 0;
                _uiApplyButtons[i].Text = T("HWTestViewApply");
            }
            // HWTestService waits for its answer on its own port, so it is opened only on a port
            // that exists; without it the tests stay off.
            if (SerialPortUtility.GetValidPort(ServiceManager.ConfigService.SelectedPort) == ServiceManager.ConfigService.SelectedPort)
            {
                _service = new HWTestService();
            }
            else
            {
                MessageBox.Show(T("MainMenu_MsgInvalidPort"), T("Idiom_SerialPort"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            ShowUnits();
        }

        private static string T(string key)
        {
            return LocalText.GetInstance().GetAppText(key);
        }

        /// <summary>
        /// Lists the units of the chosen kind (typed addresses are taken too) and leaves only the
        /// tests that kind has.
        /// </summary>
        private void ShowUnits()
        {
            NAddress.AddressClass kind = _uiIndoorRadio.Checked ? NAddress.AddressClass.Indoor : NAddress.AddressClass.Outdoor;
            _uiAddressCombo.Items.Clear();
            foreach (DeviceUnit unit in ServiceManager.DeviceUnitService.FindDeviceUnits(kind))
            {
                _uiAddressCombo.Items.Add(unit.Address.ToString());
            }
            _uiAddressCombo.Text = _uiAddressCombo.Items.Count > 0 ? (string)_uiAddressCombo.Items[0] : string.Format("{0:X2}.00.00", (int)kind);
            for (int i = 0; i < Tests.Length; i++)
            {
                _uiTestCombos[i].Enabled = _uiIndoorRadio.Checked || (bool)Tests[i][2];
                _uiApplyButtons[i].Enabled = _uiTestCombos[i].Enabled && _service != null;
            }
        }

        private void _uiIndoorRadio_CheckedChanged(object sender, EventArgs e)
        {
            ShowUnits();
        }

        private void _uiApplyButton_Click(object sender, EventArgs e)
        {
            int test = Array.IndexOf(_uiApplyButtons, sender);
            NAddress address = NAddress.Parse(_uiAddressCombo.Text);
            if (address == null)
            {
                MessageBox.Show(T("MSGInvalidAddress"), T("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            Cursor = Cursors.WaitCursor;
            CrpResult result = _service.NSend(NPacket.Create(address, NPacketType.Normal, NDataType.Write, (ushort)Tests[test][1], _uiTestCombos[test].SelectedIndex));
            Cursor = Cursors.Default;
            _uiResultLabel.Text = T((string)Tests[test][0]) + " : " + T(result.State == CrpState.Responded ? "Idiom_Completed" : "DlgIndoorOption_WriteFailed");
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void HWTestView_FormClosed(object sender, FormClosedEventArgs e)
        {
            _service?.closeService();
        }
    }
}
