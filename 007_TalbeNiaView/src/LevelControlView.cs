/*
 * Lets a user view and edit packed control-level settings for indoor units and for the main
 * outdoor unit. The constructor localizes the captions and fills the device combo with indoor
 * units. Choosing a unit resets every group box, then unpacks each level entity the unit reports
 * into a command level, a setting level and, for some items, a value. The Load handler fills the
 * outdoor mode-limit group the same way from the first main outdoor unit. Each Apply button
 * repacks its own group's fields into one int and writes it to the matching EEPROM item through
 * the communication service. The three Extract helpers define the packing that the Apply handler
 * reverses: low byte, second byte and upper 16 bits.
 */
namespace TalbeNia.View
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;
    using System.Resources;

    using TalbeNia.Shared;
    using TalbeNia.Shared.NASA;
    using TalbeNia.Service;
    using TalbeNia.Service.EEPROM;

    using C1.C1Excel;

    using Infragistics.Win;
    using Infragistics.Win.Misc;
    using Infragistics.Win.UltraWinEditors;
    using Infragistics.Win.UltraWinGrid;
    using Infragistics.Win.UltraWinToolbars;

    public partial class LevelControlView : Form
    {
        /// <summary>
        /// Maps each found indoor unit's address key to a SelectedIndoor built from that unit's
        /// address. It is filled once, in the constructor.
        /// </summary>
        private Dictionary<int, SelectedIndoor> _foundIndoorUnits = new Dictionary<int, SelectedIndoor>();

        /// <summary>
        /// Captions are set after InitializeComponent, so the localized text replaces whatever text
        /// the resource file applied. Every Apply button uses the same caption key.
        /// </summary>
        public LevelControlView()
        {
            InitializeComponent();
            Text = LocalText.GetInstance().GetDomainText("CntrlLvlCMDPriority");
            ultraLabel1.Text = LocalText.GetInstance().GetDomainText("HWTestViewSelectedIndoor");
            ultraLabel17.Text = LocalText.GetInstance().GetDomainText("CntrlLvlLevelValue");
            ultraLabel8.Text = LocalText.GetInstance().GetDomainText("CntrlLvlCmdLevel");
            ultraLabel16.Text = LocalText.GetInstance().GetDomainText("CntrlLvlSettingLvl");
            _uiOutdootModeLimitGroup.Text = LocalText.GetInstance().GetDomainText("CntrlLvlOutdoorModeLimit");
            groupBox1.Text = LocalText.GetInstance().GetDomainText("CntrlLvlEntireLevel");
            groupBox2.Text = LocalText.GetInstance().GetDomainText("CntrlLvlOnOff");
            groupBox3.Text = LocalText.GetInstance().GetDomainText("CntrlLvlOpMode");
            groupBox4.Text = LocalText.GetInstance().GetDomainText("Indoor_FanSpeed");
            groupBox5.Text = LocalText.GetInstance().GetDomainText("CntrlLvlFanDir");
            groupBox6.Text = LocalText.GetInstance().GetDomainText("CntrlLvlTargetTemp");
            groupBox8.Text = LocalText.GetInstance().GetDomainText("CntrlLvlModeLimit");
            groupBox9.Text = LocalText.GetInstance().GetDomainText("CntrlLvlCoolingHighLimit");
            groupBox10.Text = LocalText.GetInstance().GetDomainText("CntrlLvlCoolingLowLimit");
            groupBox11.Text = LocalText.GetInstance().GetDomainText("CntrlLvlHeatingHighLimit");
            groupBox12.Text = LocalText.GetInstance().GetDomainText("CntrlLvlHeatingLowLimit");
            groupBox13.Text = LocalText.GetInstance().GetDomainText("CntrlLvlContactControl");
            groupBox14.Text = LocalText.GetInstance().GetDomainText("CntrlLvlKeyOperation");
            _uiApplyOutdoorButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyEntireButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyOnOffButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyOpModeButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyFanSpeedButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyFanDirectionButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyTargetTempButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyModeRestrictButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyCoolHighLimitButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyCoolLowLimitButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyHeatHighLimitButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyHeatLowLimitButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyCoolLowLimitButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyContactControlButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            _uiApplyKeyOperationButton.Text = LocalText.GetInstance().GetDomainText("HWTestViewApply");
            Close.Text = LocalText.GetInstance().GetDomainText("UARTMSGClose");

            // Units are requested by the Indoor class and then checked by class again, so only
            // indoor units reach the dictionary and the combo. Dictionary.Add throws
            // ArgumentException if two units share an address key, and that exception leaves the
            // constructor.
            List<DeviceUnit> foundDeviceUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
            foreach (DeviceUnit unit in foundDeviceUnits)
            {
                if (unit.Address.Class == NAddress.AddressClass.Indoor)
                {
                    SelectedIndoor selectedUnit = new SelectedIndoor(unit.Address);
                    _foundIndoorUnits.Add(unit.Address.Key, selectedUnit);
                    AddListViewItem(unit);
                }
            }
        }

        /// <summary>
        /// Stores the DeviceUnit object itself as the item, so SelectedItem returns the unit later.
        /// No DisplayMember is set, so the combo shows each unit's ToString text.
        /// </summary>
        private void AddListViewItem(DeviceUnit device)
        {
            _uiDeviceListCombo.Items.Add(device);
        }

        /// <summary>
        /// Answers a yes/no prompt raised during a task. Yes becomes Continue and any other result
        /// becomes Cancel, and the choice is written back into the event args for the raiser to
        /// read.
        /// </summary>
        private void task_NotifyMessageSending(object sender, NotifyMessageEventArgs e)
        {
            // Asking to user
            DialogResult result = MessageBox.Show(e.UserMessage, LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.YesNo);

            if (result == DialogResult.Yes)
            {
                e.UserChoice = UserChoiceInException.Continue;
            }
            else
            {
                e.UserChoice = UserChoiceInException.Cancel;
            }
        }


        /// <summary>
        /// Calls base.Close because, inside this class, the Close button field hides the inherited
        /// Form.Close method, so a bare Close() would name the button.
        /// </summary>
        private void _uiButtonCancel_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        /// <summary>
        /// Clears the form and then refills it from the newly chosen indoor unit, one block per
        /// level entity.
        /// </summary>
        private void _uiDeviceListCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only group boxes placed directly on the form are reset, and the outdoor group is
            // among them. Every child is re-enabled and every text box is blanked. Combo boxes are
            // not text boxes, so they keep their previous selection. The Apply handler reads blank
            // text as missing data, so any item this unit does not report stays blank and its
            // Apply sends nothing.
            foreach (Control control in Controls)
            {
                if (control is GroupBox)
                {
                    foreach (Control textCtrl in control.Controls)
                    {
                        textCtrl.Enabled = true;
                        if (textCtrl is TextBox)
                        {
                            textCtrl.Text = "";
                        }
                    }    
                }
            }

            // SelectedItem is the DeviceUnit that was added in the constructor, and the code below
            // reads it without a null check.
            DeviceUnit selectedUnit = _uiDeviceListCombo.SelectedItem as DeviceUnit;

            int data;

            // Each block runs only when the unit carries that entity. Its numeric value is
            // converted to int and split by the Extract helpers. For data 0x0302, the command box
            // shows 2 and the setting box shows 3.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_all"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_all"].NumericValue);
                _uiCommandLevelEntire.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelEntire.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_operation_power"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_operation_power"].NumericValue);
                _uiCommandLevelOnOff.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelOnOff.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_operation_mode"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_operation_mode"].NumericValue);
                _uiCommandLevelOpMode.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelOpMode.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_fan_mode"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_fan_mode"].NumericValue);
                _uiCommandLevelFanSpeed.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelFanSpeed.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_fan_direction"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_fan_direction"].NumericValue);
                _uiCommandLevelFanDirection.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelFanDirection.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_temp_target"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_temp_target"].NumericValue);
                _uiCommandLevelTargetTemp.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelTargetTemp.Text = ExtractSettingLevel(data).ToString();
            }

            int index;
            // For this item, the upper 16 bits are an index into the three-entry restriction
            // combo. Setting SelectedIndex above 2 throws ArgumentOutOfRangeException, and because
            // ExtractValue never returns -1, the selection is never cleared here.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_operation_mode_only"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_operation_mode_only"].NumericValue);
                _uiCommandLevelModeRestriction.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelModeRestriction.Text = ExtractSettingLevel(data).ToString();
                index = ExtractValue(data);
                _uiModeRestrictionCombo.SelectedIndex = index;
            }

            int value;
            // The upper 16 bits hold the limit in tenths. For example, data 0x00FA0302 gives
            // command 2, setting 3 and value 250, which is shown as 25. The Apply handler reverses
            // this division by 10.0 with its multiplication by 10.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_AD_INSTALL_LEVEL_COOL_MODE_UPPER"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_AD_INSTALL_LEVEL_COOL_MODE_UPPER"].NumericValue);
                _uiCommandLevelCoolHighLimit.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelCoolHighLimit.Text = ExtractSettingLevel(data).ToString();
                value = ExtractValue(data);
                _uiCoolHighLimit.Text = (value / 10.0).ToString();
            }

            // The cooling lower limit uses the same tenths layout as the cooling upper limit.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_AD_INSTALL_LEVEL_COOL_MODE_LOWER"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_AD_INSTALL_LEVEL_COOL_MODE_LOWER"].NumericValue);
                _uiCommandLevelCoolLowLimit.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelCoolLowLimit.Text = ExtractSettingLevel(data).ToString();
                value = ExtractValue(data);
                _uiCoolLowLimit.Text = (value / 10.0).ToString();
            }

            // The heating upper limit uses the same tenths layout, with the value read back by
            // ExtractValue as 0 to 65535.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_AD_INSTALL_LEVEL_HEAT_MODE_UPPER"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_AD_INSTALL_LEVEL_HEAT_MODE_UPPER"].NumericValue);
                _uiCommandLevelHeatHighLimit.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelHeatHighLimit.Text = ExtractSettingLevel(data).ToString();
                value = ExtractValue(data);
                _uiHeatHighLimit.Text = (value / 10.0).ToString();
            }

            // The heating lower limit unpacks exactly like the other three limit items.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_AD_INSTALL_LEVEL_HEAT_MODE_LOWER"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_AD_INSTALL_LEVEL_HEAT_MODE_LOWER"].NumericValue);
                _uiCommandLevelHeatLowLimit.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelHeatLowLimit.Text = ExtractSettingLevel(data).ToString();
                value = ExtractValue(data);
                _uiHeatLowLimit.Text = (value / 10.0).ToString();
            }

            // Contact control and key operation carry only the two levels, with no value in the
            // upper half.
            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_contact_control"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_contact_control"].NumericValue);
                _uiCommandLevelContactControl.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelContactControl.Text = ExtractSettingLevel(data).ToString();
            }

            if (selectedUnit.DataEntities.ContainsKey("LVAR_ad_install_level_key_operation_input"))
            {
                data = Convert.ToInt32(selectedUnit.DataEntities["LVAR_ad_install_level_key_operation_input"].NumericValue);
                _uiCommandLevelKeyOperation.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelKeyOperation.Text = ExtractSettingLevel(data).ToString();
            }
        }

        /// <summary>
        /// Returns bits 0 to 7, the command level, so the result is always 0 to 255. For example,
        /// 0x00FA0302 gives 2.
        /// </summary>
        private int ExtractControlLevel(int data)
        {
            int controlLevel = data & 0x000000ff;
            return controlLevel;
        }

        /// <summary>
        /// Returns bits 8 to 15 shifted down, the setting level, so the result is always 0 to 255.
        /// For example, 0x00FA0302 gives 3.
        /// </summary>
        private int ExtractSettingLevel(int data)
        {
            int settingLevel = (data & 0x0000ff00) >> 8;
            return settingLevel;
        }

        /// <summary>
        /// The mask is a uint constant, so data and the mask are combined as long. A negative data
        /// is sign-extended, then masked to bits 16 to 31, and the shift gives 0 to 65535. So data
        /// -1, with all bits set, gives 65535, not -1.
        /// </summary>
        private int ExtractValue(int data)
        {
            return (int)((data & 0xffff0000) >> 16);
        }

        /// <summary>
        /// One handler serves every Apply button. It rebuilds the packed int from the fields and
        /// sends one SetGet packet for the matching EEPROM item. Fields are combined with +, not |.
        /// A level above 255 therefore carries into the next field, so each level must stay within
        /// 0-255. A group with a blank field, left blank because the unit lacked that entity,
        /// sends nothing. int.Parse and double.Parse throw on non-numeric text.
        /// </summary>
        private void _uiApplyButton_MouseClick(object sender, MouseEventArgs e)
        {
            // The sender is one of the Apply buttons wired in the designer, and its Parent is the
            // group box holding that item's fields.
            Button sendingButton = sender as Button;
            // Only the text boxes in the clicked button's own group are checked, so a blank field
            // in another group does not block this one.
            foreach (Control textCtrl in sendingButton.Parent.Controls)
            {
                if (textCtrl is TextBox && textCtrl.Text == "")
                    return;
            }
            // The outdoor group is handled separately: it needs no indoor selection and writes to
            // the first main outdoor unit instead.
            if (sendingButton == _uiApplyOutdoorButton)
            {
                // If no main outdoor unit is found, the click does nothing.
                List<DeviceUnit> allOuts = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor, "Main");
                if (0 == allOuts.Count)
                {
                    return;
                }
                DeviceUnit outdoor = allOuts[0];

                // Uses the same packing as the indoor items. For example, command 2, setting 3 and
                // combo index 1 give 2 + 768 + 65536 = 66306.
                int data = int.Parse(_uiCommandLevelOutdoor.Text);
                data += int.Parse(_uiSettingLevelOutdoor.Text) << 8;
                // The combo index goes into the upper 16 bits. If nothing is selected,
                // SelectedIndex is -1 and 0 is sent.
                data += Math.Max(_uiOutdoorLevelCombo.SelectedIndex, 0) << 16;

                // The outdoor write uses the same EEPROM item as the indoor mode restriction, but
                // it is addressed to the outdoor unit.
                NPacket packet =
                            NPacket.Create(outdoor.Address,
                                             NPacketType.Normal,
                                             NDataType.Write,
                                             (ushort)EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_OPERATION_MODE_ONLY,
                                             data);
                // This handler does not reread the unit after sending, so the fields keep the
                // typed values.
                ServiceManager.CommunicationService.NSend(packet);
            }
            else
            {
                // An indoor Apply needs a unit chosen in the device combo. With none chosen, the
                // click does nothing.
                DeviceUnit selectedUnit = _uiDeviceListCombo.SelectedItem as DeviceUnit;
                if (null == selectedUnit)
                {
                    return;
                }

                int data;

                // Each branch matches the sender by reference to pick its fields and EEPROM item,
                // and a button matching none sends nothing. Two-level items put the command level
                // in bits 0 to 7 and the setting level in bits 8 to 15, so 2 and 3 give 2 + (3 <<
                // 8) = 770.
                if (sendingButton == _uiApplyEntireButton)
                {
                    data = int.Parse(_uiCommandLevelEntire.Text);
                    data += int.Parse(_uiSettingLevelEntire.Text) << 8;

                    // Every packet is a Normal Write to the chosen unit's address, carrying the
                    // item number cast to ushort and the packed int.
                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_ALL,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyOnOffButton)
                {
                    // The on/off item packs only the two levels, just as the selection handler
                    // unpacked them.
                    data = int.Parse(_uiCommandLevelOnOff.Text);
                    data += int.Parse(_uiSettingLevelOnOff.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_OPERATION_POWER,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyOpModeButton)
                {
                    data = int.Parse(_uiCommandLevelOpMode.Text);
                    data += int.Parse(_uiSettingLevelOpMode.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_OPERATION_MODE,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyFanSpeedButton)
                {
                    data = int.Parse(_uiCommandLevelFanSpeed.Text);
                    data += int.Parse(_uiSettingLevelFanSpeed.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_FAN_MODE,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyFanDirectionButton)
                {
                    data = int.Parse(_uiCommandLevelFanDirection.Text);
                    data += int.Parse(_uiSettingLevelFanDirection.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_FAN_DIRECTION,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyTargetTempButton)
                {
                    data = int.Parse(_uiCommandLevelTargetTemp.Text);
                    data += int.Parse(_uiSettingLevelTargetTemp.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_TEMP_TARGET,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyModeRestrictButton)
                {
                    // This is the only indoor item that packs a combo index, not typed text, into
                    // the upper half. Math.Max sends 0 when nothing is selected.
                    data = int.Parse(_uiCommandLevelModeRestriction.Text);
                    data += int.Parse(_uiSettingLevelModeRestriction.Text) << 8;
                    data += Math.Max(_uiModeRestrictionCombo.SelectedIndex, 0)  << 16;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_OPERATION_MODE_ONLY,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyCoolHighLimitButton)
                {
                    data = int.Parse(_uiCommandLevelCoolHighLimit.Text);
                    data += int.Parse(_uiSettingLevelCoolHighLimit.Text) << 8;
                    // double.Parse and the earlier ToString both use the current culture, so text
                    // shown on selection parses back the same way. The cast truncates after
                    // scaling to tenths, so both 25.5 and 25.56 give 255. With command 2 and
                    // setting 3, the packed value is 2 + 768 + 255 * 65536 = 16712450.
                    double setValue = double.Parse(_uiCoolHighLimit.Text);
                    data += ((int)(setValue*10)) << 16;  
                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort)EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_COOL_MODE_UPPER,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyCoolLowLimitButton)
                {
                    data = int.Parse(_uiCommandLevelCoolLowLimit.Text);
                    data += int.Parse(_uiSettingLevelCoolLowLimit.Text) << 8;
                    // Uses the same tenths scaling and truncation as the cooling upper limit, for
                    // example 18.0 becomes 180 in the upper half.
                    double setValue = double.Parse(_uiCoolLowLimit.Text);
                    data += ((int)(setValue * 10)) << 16;  
                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort)EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_COOL_MODE_LOWER,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyHeatHighLimitButton)
                {
                    data = int.Parse(_uiCommandLevelHeatHighLimit.Text);
                    data += int.Parse(_uiSettingLevelHeatHighLimit.Text) << 8;
                    // The heating upper limit is scaled by 10 and truncated the same way before
                    // the shift into bits 16 and above.
                    double setValue = double.Parse(_uiHeatHighLimit.Text);
                    data += ((int)(setValue*10)) << 16;  
                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort)EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_HEAT_MODE_UPPER,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyHeatLowLimitButton)
                {
                    data = int.Parse(_uiCommandLevelHeatLowLimit.Text);
                    data += int.Parse(_uiSettingLevelHeatLowLimit.Text) << 8;
                    // The heating lower limit follows the same scaling, so the value the selection
                    // handler showed, such as 16, is written back as 160.
                    double setValue = double.Parse(_uiHeatLowLimit.Text);
                    data += ((int)(setValue * 10)) << 16;                        
                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort)EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_HEAT_MODE_LOWER,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyContactControlButton)
                {
                    // Contact control sends only the two levels, so the upper 16 bits are zero.
                    data = int.Parse(_uiCommandLevelContactControl.Text);
                    data += int.Parse(_uiSettingLevelContactControl.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_CONTACT_CONTROL,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else if (sendingButton == _uiApplyKeyOperationButton)
                {
                    // Key operation is packed the same way as contact control, with the upper half
                    // left at zero.
                    data = int.Parse(_uiCommandLevelKeyOperation.Text);
                    data += int.Parse(_uiSettingLevelKeyOperation.Text) << 8;

                    NPacket packet =
                            NPacket.Create(selectedUnit.Address,
                                            NPacketType.Normal,
                                            NDataType.Write,
                                            (ushort) EEPROM_DATA.LVAR_AD_INSTALL_LEVEL_KEY_OPERATION_INPUT,
                                            data);
                    ServiceManager.CommunicationService.NSend(packet);
                }
            }
        }

        /// <summary>
        /// Runs when the form first loads, after the constructor, and fills only the outdoor group
        /// from the first main outdoor unit. If none is found, the group stays blank and its Apply
        /// sends nothing.
        /// </summary>
        private void LevelControlView_Load(object sender, EventArgs e)
        {
            List<DeviceUnit> allOuts = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor, "Main");
            if (0 == allOuts.Count)
            {
                return;
            }
            DeviceUnit outdoor = allOuts[0];

            // Unpacks like the indoor mode restriction, with bits 16 to 31 choosing the outdoor
            // combo entry, which throws if above 2. Choosing an indoor unit later blanks these
            // fields, because the selection handler resets every group box and does not refill
            // this one.
            if (outdoor.DataEntities.ContainsKey("LVAR_ad_install_level_operation_mode_only"))
            {
                int data = Convert.ToInt32(outdoor.DataEntities["LVAR_ad_install_level_operation_mode_only"].NumericValue);
                _uiCommandLevelOutdoor.Text = ExtractControlLevel(data).ToString();
                _uiSettingLevelOutdoor.Text = ExtractSettingLevel(data).ToString();
                int index = ExtractValue(data);
                _uiOutdoorLevelCombo.SelectedIndex = index;
            }
        }
    }
}
