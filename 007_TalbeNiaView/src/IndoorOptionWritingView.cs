/*
 * Shows the indoor units with one column per option code and a State column, and keeps those cells
 * current from each unit's entity updates. The four code boxes are filled by reading a unit,
 * loading a text file or using the installation code selector. Writing checks every code first,
 * then queues the EEPROM tasks and disables the form until the write service reports Finished.
 * Handlers attached in the constructor are removed again in FormClosed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

namespace TalbeNia.View
{
    /// <summary>
    /// Reads and writes an indoor unit's four option codes (product, option, installation and
    /// additional), each 20 hex digits in four groups of five, from the unit or from a file of
    /// "Name=code" lines; the writes are EEPROM tasks of the EEPROMWriteService.
    /// </summary>
    public partial class IndoorOptionWritingView : Form
    {
        /// <summary>
        /// Per code: its option type (also its EEPROM content type), the message the unit keeps it
        /// in, its name in a code file and its caption and check-message keys.
        /// </summary>
        private static readonly IndoorOptionType[] Types = { IndoorOptionType.Product, IndoorOptionType.Cycle, IndoorOptionType.Installation, IndoorOptionType.Installation2 };
        /// <summary>
        /// All these arrays and the designer's four boxes share one index, so index 2 is the
        /// installation code everywhere; a new code needs an entry in every array and more designer
        /// rows.
        /// </summary>
        private static readonly ushort[] Messages = { 0x0600, 0x0603, 0x0601, 0x0602 };
        private static readonly string[] ProtocolIDs = { "STR_ad_option_basic", "STR_ad_option_cycle", "STR_ad_option_install", "STR_ad_option_install_2" };
        private static readonly string[] FileNames = { "Product", "Option", "Installation", "Addition" };
        private static readonly string[] CaptionKeys = { "DlgIndoorOption_Product", "DlgIndoorOption_OptionCode", "DlgIndoorOption_Installation", "DlgIndoorOption_Addition" };
        private static readonly string[] CheckKeys = { "DlgIndoorOption_MsgCheckProductCode", "DlgIndoorOption_MsgCheckOptionCode", "DlgIndoorOption_MsgCheckInstallCode", "DlgIndoorOption_MsgCheckAdditionalCode" };

        /// <summary>
        /// Runs before the constructor body; units found later are not listed, and this same list
        /// is used to unsubscribe on close.
        /// </summary>
        private readonly List<DeviceUnit> _indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);

        /// <summary>
        /// A general user may write only the installation and additional codes.
        /// </summary>
        public IndoorOptionWritingView(UserInfo userPermission)
        {
            InitializeComponent();
            Icon = Properties.Resources.IndoorOptionIcon;
            Text = T("MenuAddOn_Tools_IndoorOptionWriter");
            _uiDeviceListView.Columns.Add("", T("Idiom_Address"), 80);
            for (int i = 0; i < Types.Length; i++)
            {
                _uiCodeLabels[i].Text = T(CaptionKeys[i]);
                // Boxes 0 and 1 are the product and option codes; the write handler skips
                // read-only boxes, so a general user never sends them.
                _uiCodeBoxes[i].ReadOnly = userPermission == UserInfo.General && i < 2;
                // The column key is the protocol ID, so subitems can be found by data entity ID.
                _uiDeviceListView.Columns.Add(ProtocolIDs[i], T(CaptionKeys[i]), 190);
            }
            _uiDeviceListView.Columns.Add("State", T("Idiom_State"), 160);
            _uiReadButton.Text = T("Idiom_Receiving");
            _uiOpenFileButton.Text = T("DlgIndoorOption_OpenFile");
            _uiInstallCodeButton.Text = T("DlgIndoorOption_Help");
            _uiWriteButton.Text = T("DlgIndoorOption_Writing");
            _uiCloseButton.Text = T("Idiom_Close");
            foreach (DeviceUnit unit in _indoorUnits)
            {
                ListViewItem item = new ListViewItem(unit.Address.ToString()) { Tag = unit.Address };
                // Starts at 1 to skip the address column; each subitem is named after its column,
                // which lets SubItems[ProtocolIDs[i]] and SubItems["State"] find it later.
                for (int i = 1; i < _uiDeviceListView.Columns.Count; i++)
                {
                    string id = _uiDeviceListView.Columns[i].Name;
                    item.SubItems.Add(new ListViewItem.ListViewSubItem(item, unit.DataEntities.ContainsKey(id) ? unit.DataEntities[id].TextValue : "") { Name = id });
                }
                _uiDeviceListView.Items.Add(item);
                // Detached in FormClosed; without that the units would keep calling into a closed
                // form.
                unit.EntityUpdated += Unit_EntityUpdated;
            }
            ServiceManager.EEPROMWriteService.SystemFeedbackReceived += EEPROMWriteService_SystemFeedbackReceived;
        }

        private static string T(string key)
        {
            return LocalText.GetInstance().GetAppText(key);
        }

        private static void Warn(string key)
        {
            MessageBox.Show(T(key), T("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// The 10 bytes of a code as typed ("[0]" group marks, dashes and blanks are left out);
        /// null when it is not 20 hex digits.
        /// </summary>
        private static byte[] ToCodeData(IndoorOptionType type, string text)
        {
            // A typed "12345-67890-ABCDE-F0123" becomes "1234567890ABCDEF0123", 20 digits, so it
            // passes; a 19-digit result gives null.
            string hex = Regex.Replace(text, @"\[\d\]|-|\s", "");
            if (!Regex.IsMatch(hex, "^[0-9A-Fa-f]{20}$"))
            {
                return null;
            }
            IndoorOptionCode code = new IndoorOptionCode(type);
            code.SetSegmentArray(hex);
            return code.Data;
        }

        private ListViewItem FindItem(NAddress address)
        {
            // Compares by Key, so a different NAddress object for the same unit still finds its
            // row; null when the unit is not listed.
            return _uiDeviceListView.Items.Cast<ListViewItem>().FirstOrDefault(item => ((NAddress)item.Tag).Key == address.Key);
        }

        private void Unit_EntityUpdated(object sender, DataEntityEventArgs e)
        {
            ListViewItem item = FindItem(((DeviceUnit)sender).Address);
            // Updates for units outside the list or for entities that have no column are ignored.
            if (item != null && item.SubItems.ContainsKey(e.DataEntity.ID))
            {
                item.SubItems[e.DataEntity.ID].Text = e.DataEntity.TextValue;
            }
        }

        /// <summary>
        /// Reads the four codes of the selected (or first checked) unit into the code boxes.
        /// </summary>
        private void _uiReadButton_Click(object sender, EventArgs e)
        {
            // Selected rows come before checked ones; with nothing selected and rows 2 and 4
            // checked, row 2 is read.
            ListViewItem item = _uiDeviceListView.SelectedItems.Cast<ListViewItem>().Concat(_uiDeviceListView.CheckedItems.Cast<ListViewItem>()).FirstOrDefault();
            if (item == null)
            {
                Warn("DlgIndoorOption_MsgSelectIndoorUnit");
                return;
            }
            item.SubItems["State"].Text = T("DlgIndoorOption_ReadingOptionWait");
            Cursor = Cursors.WaitCursor;
            bool supported = true;
            for (int i = 0; i < Types.Length; i++)
            {
                // Sends the four reads one after another and waits for each answer on the UI
                // thread.
                CrpResult result = ServiceManager.CommunicationService.NSend(NPacket.Create((NAddress)item.Tag, NPacketType.Normal, NDataType.Read, Messages[i], new byte[0]));
                // A missing answer, an empty answer or one that is not exactly 10 bytes marks the
                // unit unsupported and leaves that box as it was.
                byte[] data = result.State == CrpState.Responded && result.ResponsePacket.MessageSetList.Count > 0 ? result.ResponsePacket.MessageSetList[0].Structure : null;
                if (data != null && data.Length == 10)
                {
                    _uiCodeBoxes[i].Text = IndoorOptionCode.ToString(data);
                    item.SubItems[ProtocolIDs[i]].Text = _uiCodeBoxes[i].Text;
                }
                else
                {
                    supported = false;
                }
            }
            Cursor = Cursors.Default;
            item.SubItems["State"].Text = "";
            if (!supported)
            {
                MessageBox.Show(T("DlgIndoorOption_NotSupportMsg1") + Environment.NewLine + T("DlgIndoorOption_NotSupportMsg2"), T("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void _uiOpenFileButton_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog dialog = new OpenFileDialog { Title = T("DlgIndoorOption_SelectFile"), Filter = T("DlgIndoorOption_FileFilter") + " (*.txt)|*.txt", RestoreDirectory = true })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                {
                    return;
                }
                foreach (string line in File.ReadAllLines(dialog.FileName))
                {
                    // Matches a name followed by "=" at the start of a line, ignoring case;
                    // "installation=12345-..." sets box 2. Lines that name no code are skipped,
                    // and a later line for the same name overwrites an earlier one.
                    int index = Array.FindIndex(FileNames, name => line.StartsWith(name + "=", StringComparison.OrdinalIgnoreCase));
                    if (index >= 0)
                    {
                        // Nothing is checked here; a bad code is only caught when writing.
                        // Read-only boxes are filled too, but their codes are never written.
                        _uiCodeBoxes[index].Text = line.Substring(FileNames[index].Length + 1).Trim();
                    }
                }
            }
        }

        /// <summary>
        /// Builds the installation code from its options.
        /// </summary>
        private void _uiInstallCodeButton_Click(object sender, EventArgs e)
        {
            using (InstallationCodeSelector selector = new InstallationCodeSelector())
            {
                if (selector.ShowDialog(this) == DialogResult.OK)
                {
                    // The dashes are removed again by ToCodeData.
                    _uiCodeBoxes[2].Text = string.Join("-", selector.installCode0, selector.installCode1, selector.installCode2, selector.installCode3);
                }
            }
        }

        /// <summary>
        /// Queues one EEPROM task per filled-in code the user may write and per checked unit; the
        /// unit is reset after its last code.
        /// </summary>
        private void _uiWriteButton_Click(object sender, EventArgs e)
        {
            if (_uiDeviceListView.CheckedItems.Count == 0)
            {
                Warn("DlgIndoorOption_MsgSelectIndoorUnit");
                return;
            }
            // Writable, non-blank boxes in index order.
            List<int> codes = Enumerable.Range(0, Types.Length).Where(i => !_uiCodeBoxes[i].ReadOnly && _uiCodeBoxes[i].Text.Trim() != "").ToList();
            // With no code filled in, the first writable box is checked instead; it is blank, so
            // its own check message is shown (the installation one for a general user).
            foreach (int i in codes.Count == 0 ? new List<int> { Array.FindIndex(_uiCodeBoxes, box => !box.ReadOnly) } : codes)
            {
                // Every code is checked before any task is queued, so one bad code queues nothing
                // for any unit.
                if (ToCodeData(Types[i], _uiCodeBoxes[i].Text) == null)
                {
                    Warn(CheckKeys[i]);
                    return;
                }
            }
            foreach (ListViewItem item in _uiDeviceListView.CheckedItems)
            {
                item.SubItems["State"].Text = T("DlgIndoorOption_WriteOptionWait");
                foreach (int i in codes)
                {
                    EEPROMWriteTask task = new EEPROMWriteTask((NAddress)item.Tag, (EepromContentType)Types[i], ToCodeData(Types[i], _uiCodeBoxes[i].Text));
                    // With codes 2 and 3 filled in, only each unit's task for code 3 resets it.
                    task.ShouldReset = i == codes.Last();
                    ServiceManager.EEPROMWriteService.PushTask(task);
                }
            }
            // Enabled is set again only when the service reports Finished.
            Enabled = false;
        }

        private void EEPROMWriteService_SystemFeedbackReceived(object sender, SystemFeedbackArgs e)
        {
            // Feedback without a target address only matters for the Finished step below.
            ListViewItem item = e.TargetAddress == null ? null : FindItem(e.TargetAddress);
            if (item != null)
            {
                item.SubItems["State"].Text = e.SystemMessage + " (" + e.Progress + "%)";
            }
            if (e.Context == SystemFeedbackContext.Finished)
            {
                Enabled = true;
                // Only a final progress of 100 counts as success; any other value is shown as a
                // failed write.
                if (e.Progress == 100)
                {
                    MessageBox.Show(T("DlgIndoorOption_WriteFinishMsg1") + Environment.NewLine + T("DlgIndoorOption_WriteFinishMsg2"), T("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    Warn("DlgIndoorOption_WriteFailed");
                }
            }
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void IndoorOptionWritingView_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Undoes the subscriptions made in the constructor, so neither the service nor the
            // units call this form after it closes.
            ServiceManager.EEPROMWriteService.SystemFeedbackReceived -= EEPROMWriteService_SystemFeedbackReceived;
            foreach (DeviceUnit unit in _indoorUnits)
            {
                unit.EntityUpdated -= Unit_EntityUpdated;
            }
        }
    }
}
