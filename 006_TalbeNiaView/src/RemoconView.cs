/*
 * Presents a remote-control panel for indoor units. The user picks units in _uiUnitList, and
 * button clicks become RemoconController.ExecuteRemocon commands sent to the selected unit
 * addresses. Each selection change rebuilds _seletectDevice and calls UpdatePanelStatus, which
 * reads the first selected unit's DataEntities and redraws the highlights and temperature text
 * boxes. Most command buttons share ControlButton_Click, which branches on the sender, sends the
 * command, updates the remembered mode, fan speed and temperatures, and then re-applies the
 * highlight helpers. Cooling and heating temperatures are held in the configured display unit and
 * converted from Fahrenheit to Celsius just before sending. Closing only hides the window unless
 * the owner closes, so one instance keeps its state between showings.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win.Misc;
using TalbeNia.Controller;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;

namespace TalbeNia.View
{
    public partial class RemoconView : Form
    {
        /// <summary>
        /// Hot-water modes the view can highlight. NoHydro matches no case in
        /// SetWaterOperButtonAppearaceToHottracked, so passing it leaves the hot-water buttons as
        /// they are. UpdatePanelStatus maps device codes 0 to 3 onto the first four members with
        /// explicit literals, not by casting.
        /// </summary>
        private enum HydroOperation
        {
            HydroForce,
            HydroSave,
            HydroNormal,
            HydroPower,
            NoHydro
        };

        /// <summary>
        /// Address strings of the units selected in _uiUnitList, taken from each item's ImageKey.
        /// Most commands go to this list, and an empty list makes ControlButton_Click stop with a
        /// warning. It is rebuilt in full on every selection change and cleared by Initialize.
        /// </summary>
        private List<string> _seletectDevice;

        /// <summary>
        /// Sends the commands and steps the temperatures. The constructor supplies it, and the
        /// handlers below use it.
        /// </summary>
        private RemoconController _remoconController;

        /// <summary>
        /// Last chosen or read fan speed. It is re-highlighted at the end of every
        /// ControlButton_Click that gets past the early returns.
        /// </summary>
        private FanSpeed _fanSpeed;
        /// <summary>
        /// Backing fields for the properties below. The set temperature and the four limits are in
        /// the configured display unit, Celsius or Fahrenheit, and are converted only when a
        /// command is sent.
        /// </summary>
        private int _setTemp;
        /// <summary>
        /// Set to false in the constructor and passed as the last argument of every ExecuteRemocon
        /// call.
        /// </summary>
        private bool _setIndivisual;
        /// <summary>
        /// Hot-water target. The water up/down branches keep it between 30 and 50, and it is sent
        /// without unit conversion.
        /// </summary>
        private int _waterSetTemp;
        /// <summary>
        /// Cooling and heating limit values shown in their text boxes. Before a limit changes, its
        /// up/down branch asks CheckLimitTemperature which selected units may take the change.
        /// </summary>
        private int _coolLowerLimitTemp;
        private int _coolUpperLimitTemp;
        private int _heatLowerLimitTemp;
        private int _heatUpperLimitTemp;

        /// <summary>
        /// Remembered operation mode. ControlButton_Click sets it for each mode button and
        /// re-highlights from it, so the ventilation and sleep buttons change only this highlight.
        /// </summary>
        private Operation _opMode = Operation.AUTO;

        /// <summary>
        /// Each property setter stores the value and writes it to its read-only text box, so
        /// assigning through the property keeps the field and the display in step. Assigning the
        /// field directly, as the constructor does with _setTemp, updates only the field. The text
        /// boxes exist only after InitializeComponent, so no setter may run before it.
        /// </summary>
        public int SetTemp
        {
            get { return _setTemp; }
            set { _setTemp = value; _uiTempTextBox.Text = _setTemp.ToString(); }
        }

        public int CoolLowerLimitTemp
        {
            get { return _coolLowerLimitTemp; }
            set { _coolLowerLimitTemp = value; _uiCoolLowerLimitTextBox.Text = _coolLowerLimitTemp.ToString(); }
        }

        public int CoolUpperLimitTemp
        {
            get { return _coolUpperLimitTemp; }
            set { _coolUpperLimitTemp = value; _uiCoolUpperLimitTextBox.Text = _coolUpperLimitTemp.ToString(); }
        }

        public int HeatLowerLimitTemp
        {
            get { return _heatLowerLimitTemp; }
            set { _heatLowerLimitTemp = value; _uiHeatLowerLimitTextBox.Text = _heatLowerLimitTemp.ToString(); }
        }

        public int HeatUpperLimitTemp
        {
            get { return _heatUpperLimitTemp; }
            set { _heatUpperLimitTemp = value; _uiHeatUpperLimitTextBox.Text = _heatUpperLimitTemp.ToString(); }
        }

        /// <summary>
        /// Same pattern for the hot-water target. SetUnSelectAllButton does not reset it, and
        /// UpdatePanelStatus refreshes it only when the unit reports HotWaterSetTemp.
        /// </summary>
        public int WaterSetTemp
        {
            get { return _waterSetTemp; }
            set { _waterSetTemp = value; _uiWaterTempTextBox.Text = _waterSetTemp.ToString(); }
        }

        /// <summary>
        /// Builds the view around an existing controller. InitializeComponent runs first because
        /// the localized captions below, and the property setters reached through
        /// SetUnSelectAllButton, write to designer-created controls. Captions come from LocalText
        /// domain keys, and buttons not listed keep the text from the form's resources.
        /// </summary>
        public RemoconView(RemoconController remoconController)
        {
            InitializeComponent();

            // The title uses the same key as the warning-box captions in ControlButton_Click, but
            // those are fetched with GetAppText rather than GetDomainText.
            this.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("MenuAddOn_Tools_Controller");
            this.CheckBox_AllSelect.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlSelectAll");
            this._gbSetTemp.Text = LocalText.GetInstance().GetDomainText("Indoor_SetTemp");
            this.groupBox1.Text = LocalText.GetInstance().GetDomainText("CntrlLvlOpMode");
            this.groupBox2.Text = LocalText.GetInstance().GetDomainText("Indoor_FanSpeed");
            this.groupBox7.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlExternalCntrl");
            this.groupBox12.Text = LocalText.GetInstance().GetDomainText("MenuGrid_Settings_Title");
            this._uiOnButton.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlOn");
            this._uiOffButton.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlOff");
            this._uiOperAutoButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpAuto");
            this._uiOperCoolButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpCool");
            this._uiOperHeatButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpHeat");
            this._uiOperFanButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpFan");
            this._uiOperDryButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpDry");
            this._uiFanAutoButton.Text = LocalText.GetInstance().GetDomainText("Idiom_OpAuto");
            this._uiFanLowButton.Text = LocalText.GetInstance().GetDomainText("Idiom_FanLow");
            this._uiFanMiddleButton.Text = LocalText.GetInstance().GetDomainText("Idiom_FanMid");
            this._uiFanHighButton.Text = LocalText.GetInstance().GetDomainText("Idiom_FanHigh");
            this._uiResetButton.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlNetworkReset");
            this._uiSettingTempSensor.Text = LocalText.GetInstance().GetDomainText("IndoorUnitInstallationRoomTempSensor");
            this._uiOpenLimitControlButton.Text = LocalText.GetInstance().GetDomainText("RemoteCntrlTemperatureLimitControl");
            this.groupBox8.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolLowerLimit");
            this.groupBox9.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatLowerLimit");
            this.groupBox10.Text = LocalText.GetInstance().GetDomainText("Idiom_HeatUpperLimit");
            this.groupBox11.Text = LocalText.GetInstance().GetDomainText("Idiom_CoolUpperLimit");

            // The controller and the selection list are set before SetUnSelectAllButton. That call
            // reads ServiceManager.ConfigService, so the configuration service must be available
            // when the view is built.
            this._remoconController = remoconController;
            this._seletectDevice = new List<string>();

            this._fanSpeed = FanSpeed.AUTO;
            // _setTemp is assigned directly, so the text box is left untouched.
            // SetUnSelectAllButton then overwrites the value through SetTemp with 75 or 24,
            // depending on the unit.
            this._setTemp = 0;
            this._setIndivisual = false;

            this.SetUnSelectAllButton();
            this.Icon = Remocon.Properties.Resources.remocon;
        }

        /// <summary>
        /// Forgets the current selection. It does not touch the list control's own selected items
        /// or the highlights; the next ItemSelectionChanged rebuilds the list from the control.
        /// </summary>
        public void Initialize()
        {
            _seletectDevice.Clear();
        }

        /// <summary>
        /// Cancels every close except one caused by the owner form closing, and hides the window
        /// instead. The same instance then comes back, with its selection and remembered modes,
        /// when shown again.
        /// </summary>
        private void RemoteControllerUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason != CloseReason.FormOwnerClosing)
            {
                e.Cancel = true;
                this.Hide();
            }
        }

        /// <summary>
        /// Hides groupBox7, which holds both the network reset button and the communication check
        /// button, so both disappear together.
        /// </summary>
        public void DisableNetworkReset()
        {
            groupBox7.Visible = false;
        }

        /// <summary>
        /// Steps the set temperature through the controller. The up button raises it with
        /// SetTempUp, and any other sender lowers it with SetTempDown. Unlike the temperature
        /// branch of ControlButton_Click, it sends no command and enables or disables no arrow.
        /// </summary>
        private void TempButton_Click(object sender, EventArgs e)
        {
            if (sender == _uiTempUpButton)
            {
                SetTemp = this._remoconController.SetTempUp(SetTemp);
            }
            else
            {
                SetTemp = this._remoconController.SetTempDown(SetTemp);
            }
        }

        /// <summary>
        /// Stores the speed in _fanSpeed and marks its button by painting both BackColor and
        /// BackColor2 sky blue, then resets the other three, so only one fan button stays
        /// highlighted. A value outside the four cases is still stored but leaves every highlight
        /// unchanged.
        /// </summary>
        private void SetFanButtonAppearaceToHottracked(FanSpeed fanspeed)
        {
            _fanSpeed = fanspeed;

            switch (fanspeed)
            {
                case FanSpeed.AUTO:
                    this._uiFanAutoButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiFanAutoButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiFanHighButton.Appearance.Reset();
                    this._uiFanLowButton.Appearance.Reset();
                    this._uiFanMiddleButton.Appearance.Reset();
                    break;
                case FanSpeed.HIGH:
                    this._uiFanHighButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiFanHighButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiFanAutoButton.Appearance.Reset();
                    this._uiFanLowButton.Appearance.Reset();
                    this._uiFanMiddleButton.Appearance.Reset();
                    break;
                case FanSpeed.LOW:
                    this._uiFanLowButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiFanLowButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiFanAutoButton.Appearance.Reset();
                    this._uiFanHighButton.Appearance.Reset();
                    this._uiFanMiddleButton.Appearance.Reset();
                    break;
                case FanSpeed.MIDDLE:
                    this._uiFanMiddleButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiFanMiddleButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiFanAutoButton.Appearance.Reset();
                    this._uiFanHighButton.Appearance.Reset();
                    this._uiFanLowButton.Appearance.Reset();
                    break;
            }
        }

        /// <summary>
        /// Same single-highlight pattern across all ten operation buttons (the five cooling/heating
        /// modes and the five ventilation/sleep modes), with the mode stored in _opMode. The
        /// temperature-down branch of ControlButton_Click reads the sky-blue BackColor set here on
        /// the heat button to choose the heating range, so changing this colour changes that test.
        /// </summary>
        private void SetOperButtonAppearaceToHottracked(Operation oper)
        {
            _opMode = oper;

            switch (oper)
            {
                case Operation.AUTO:
                    this._uiOperAutoButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperAutoButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.COOL:
                    this._uiOperCoolButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperCoolButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.DRY:
                    this._uiOperDryButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperDryButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.FAN:
                    this._uiOperFanButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperFanButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.HEAT:
                    this._uiOperHeatButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                // The ventilation and sleep cases work like the others. ControlButton_Click
                // reaches them without sending any command to the units.
                case Operation.AIRFRESH:
                    this._uiOperAirFreshButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperAirFreshButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.AUTOVENT:
                    this._uiOperAutoVentButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperAutoVentButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.EXCHANGEVENT:
                    this._uiOperExchangeVentButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperExchangeVentButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.NORMALVENT:
                    this._uiOperNormalVentButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperNormalVentButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperSleepButton.Appearance.Reset();
                    break;
                case Operation.SLEEP:
                    this._uiOperSleepButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOperSleepButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOperHeatButton.Appearance.Reset();
                    this._uiOperAutoButton.Appearance.Reset();
                    this._uiOperCoolButton.Appearance.Reset();
                    this._uiOperDryButton.Appearance.Reset();
                    this._uiOperFanButton.Appearance.Reset();
                    this._uiOperAirFreshButton.Appearance.Reset();
                    this._uiOperAutoVentButton.Appearance.Reset();
                    this._uiOperExchangeVentButton.Appearance.Reset();
                    this._uiOperNormalVentButton.Appearance.Reset();
                    break;
            }
        }

        /// <summary>
        /// Highlights one hot-water mode button and resets the other three. Unlike the fan and
        /// operation helpers it stores nothing. HydroOperation.NoHydro matches no case and leaves
        /// all four buttons as they were.
        /// </summary>
        private void SetWaterOperButtonAppearaceToHottracked(HydroOperation operation)
        {
            switch (operation)
            {
                case HydroOperation.HydroForce:
                    this._uiHydroForceButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiHydroForceButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiHydroNormalButton.Appearance.Reset();
                    this._uiHydroPowerButton.Appearance.Reset();
                    this._uiHydroSaveButton.Appearance.Reset();
                    break;
                case HydroOperation.HydroSave:
                    this._uiHydroForceButton.Appearance.Reset();
                    this._uiHydroNormalButton.Appearance.Reset();
                    this._uiHydroPowerButton.Appearance.Reset();
                    this._uiHydroSaveButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiHydroSaveButton.Appearance.BackColor2 = Color.SkyBlue;
                    break;
                case HydroOperation.HydroNormal:
                    this._uiHydroForceButton.Appearance.Reset();
                    this._uiHydroNormalButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiHydroNormalButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiHydroPowerButton.Appearance.Reset();
                    this._uiHydroSaveButton.Appearance.Reset();
                    break;
                case HydroOperation.HydroPower:
                    this._uiHydroForceButton.Appearance.Reset();
                    this._uiHydroNormalButton.Appearance.Reset();
                    this._uiHydroPowerButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiHydroPowerButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiHydroSaveButton.Appearance.Reset();
                    break;
            }
        }

        /// <summary>
        /// Moves the highlight between On and Off only when isOper is true. ControlButton_Click
        /// passes false for every non-power button, so those clicks leave the power highlight
        /// alone. UpdatePanelStatus always passes true together with the unit's reported state.
        /// </summary>
        private void SetOnOffButtonAppearaceToHottracked(bool isOn, bool isOper)
        {
            if (isOper == true)
            {
                if (isOn == true)
                {
                    this._uiOnButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOnButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOffButton.Appearance.Reset();

                }
                else
                {
                    this._uiOffButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiOffButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiOnButton.Appearance.Reset();
                }
 
            }
        }

        /// <summary>
        /// Shared click handler for the mode, fan, power, hot-water, set-temperature and limit
        /// buttons. It needs at least one selected unit. It then finds the branch for the sender,
        /// sends the matching command and updates the remembered state, and finally re-highlights
        /// the operation, fan and power buttons from that state. The two early returns (no
        /// selection, or no unit allowed to take a limit change) skip both the command and the
        /// re-highlight.
        /// </summary>
        private void ControlButton_Click(object sender, EventArgs e)
        {
            // isOper stays false unless a power button was pressed, which keeps
            // SetOnOffButtonAppearaceToHottracked away from the power highlight. isOn is read only
            // when isOper is true.
            bool isOn = true;
            bool isOper = false;
            // Nothing is sent to an empty selection: the user gets a warning and no remembered
            // state changes.
            if (_seletectDevice.Count == 0)
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"),
                    LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // Each cooling/heating mode button sends an ACMode command with its keyword and sets
            // whether the set-temperature group is enabled. Fan mode disables the group, and the
            // other four enable it.
            if (sender == this._uiOperAutoButton)
            {
                _opMode = Operation.AUTO;
                _remoconController.ExecuteRemocon(_seletectDevice, Action.ACMode, "auto", _setIndivisual);
                this._gbSetTemp.Enabled = true;
            }
            else if (sender == this._uiOperCoolButton)
            {
                _opMode = Operation.COOL;
                _remoconController.ExecuteRemocon(_seletectDevice, Action.ACMode, "cool", _setIndivisual);
                this._gbSetTemp.Enabled = true;
            }
            else if (sender == this._uiOperDryButton)
            {
                _opMode = Operation.DRY;
                _remoconController.ExecuteRemocon(_seletectDevice, Action.ACMode, "dry", _setIndivisual);
                this._gbSetTemp.Enabled = true;

            }
            else if (sender == this._uiOperFanButton)
            {
                _opMode = Operation.FAN;
                _remoconController.ExecuteRemocon(_seletectDevice, Action.ACMode, "fan", _setIndivisual);
                this._gbSetTemp.Enabled = false;
            }
            else if (sender == this._uiOperHeatButton)
            {
                _opMode = Operation.HEAT;
                _remoconController.ExecuteRemocon(_seletectDevice, Action.ACMode, "heat", _setIndivisual);
                this._gbSetTemp.Enabled = true;
                // Heat also re-enables the down arrow, which an earlier step may have disabled at
                // the cooling range's lower end of 18 or 64.
                this._uiTempDownButton.Enabled = true;
            }
            else if (sender == this._uiOperAirFreshButton)
            {
                _opMode = Operation.AIRFRESH;
            }
            else if (sender == this._uiOperAutoVentButton)
            {
                _opMode = Operation.AUTOVENT;
            }
            else if (sender == this._uiOperExchangeVentButton)
            {
                _opMode = Operation.EXCHANGEVENT;
            }
            else if (sender == this._uiOperNormalVentButton)
            {
                _opMode = Operation.NORMALVENT;
            }
            else if (sender == this._uiOperSleepButton)
            {
                _opMode = Operation.SLEEP;
            }
            else if (sender == this._uiFanAutoButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.FanSpeed, "auto", _setIndivisual);
                _fanSpeed = FanSpeed.AUTO;
            }
            else if (sender == this._uiFanHighButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.FanSpeed, "high", _setIndivisual);
                _fanSpeed = FanSpeed.HIGH;
            }
            else if (sender == this._uiFanLowButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.FanSpeed, "low", _setIndivisual);
                _fanSpeed = FanSpeed.LOW;
            }
            else if (sender == this._uiFanMiddleButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.FanSpeed, "mid", _setIndivisual);
                _fanSpeed = FanSpeed.MIDDLE;
            }
            else if ((sender == this._uiTempUpButton) || (sender == this._uiTempDownButton))
            {
                if (sender == this._uiTempUpButton)
                {
                    SetTemp = this._remoconController.SetTempUp(SetTemp);

					// The upper end is tested as 30 or 86 whatever the configured unit, so either
					// value disables the up arrow, and any other result re-enables both arrows.
					// For example, a result of 30 under Celsius leaves only the down arrow usable.
					if (SetTemp == 30 || SetTemp == 86)
					{
						this._uiTempUpButton.Enabled = false;
						this._uiTempDownButton.Enabled = true;
					}
					else
					{
						this._uiTempUpButton.Enabled = true;
						this._uiTempDownButton.Enabled = true;
					}
                }
                else
                {
                    // The heating range is chosen by reading the heat button's highlight colour,
                    // not _opMode. When heat is highlighted, SetTempDownHeat is used and the lower
                    // end is 16 or 61. Otherwise SetTempDown is used and the lower end is 18 or
                    // 64.
                    if (this._uiOperHeatButton.Appearance.BackColor == Color.SkyBlue)
                    {
                        SetTemp = this._remoconController.SetTempDownHeat(SetTemp);
						if (SetTemp == 16 || SetTemp == 61)
						{
							this._uiTempUpButton.Enabled = true;
							this._uiTempDownButton.Enabled = false;
						}
						else
						{
							this._uiTempUpButton.Enabled = true;
							this._uiTempDownButton.Enabled = true;
						}
                    }
                    else
                    {
                        SetTemp = this._remoconController.SetTempDown(SetTemp);

						if (SetTemp == 18 || SetTemp == 64)
						{
							this._uiTempUpButton.Enabled = true;
							this._uiTempDownButton.Enabled = false;
						}
						else
						{
							this._uiTempUpButton.Enabled = true;
							this._uiTempDownButton.Enabled = true;
						}
                    }
                }
                // The value is held in the display unit. Under Fahrenheit it is converted to
                // Celsius with Metric.Convert and sent as the double's text, which can carry a
                // fraction. Under Celsius the integer is sent as it is.
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    double temperature = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, SetTemp);
                    _remoconController.ExecuteRemocon(_seletectDevice, Action.ACTemp, temperature.ToString(), _setIndivisual);
                }
                else
                {
                    _remoconController.ExecuteRemocon(_seletectDevice, Action.ACTemp, SetTemp.ToString(), _setIndivisual);
                }
            }
            else if (sender == _uiOnButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.Power, "on", _setIndivisual);
                isOper = true;
                isOn = true;
            }
            else if (sender == _uiOffButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.Power, "off", _setIndivisual);
                isOper = true;
                isOn = false;
            }
            else if (sender == _uiWaterOnButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterPower, "on", _setIndivisual);
                this.SetHotWaterOnOffButtonAppearaceToHottracked(true, true);
            }
            else if (sender == _uiWaterOffButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterPower, "off", _setIndivisual);
                this.SetHotWaterOnOffButtonAppearaceToHottracked(false, true);
            }
            else if (sender == _uiHydroSaveButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterMode, "save", _setIndivisual);
                this.SetWaterOperButtonAppearaceToHottracked(HydroOperation.HydroSave);
            }
            else if (sender == _uiHydroNormalButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterMode, "normal", _setIndivisual);
                this.SetWaterOperButtonAppearaceToHottracked(HydroOperation.HydroNormal);
            }
            else if (sender == _uiHydroPowerButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterMode, "power", _setIndivisual);
                this.SetWaterOperButtonAppearaceToHottracked(HydroOperation.HydroPower);
            }
            else if (sender == _uiHydroForceButton)
            {
                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterMode, "force", _setIndivisual);
                this.SetWaterOperButtonAppearaceToHottracked(HydroOperation.HydroForce);
            }
            else if (sender == _uiWaterTempUp)
            {
                // The hot-water target moves in steps of one and stays within 30 to 50. At a bound
                // the value stays put and the same value is still sent; for example, at 50 the up
                // arrow sends 50 again.
                if (WaterSetTemp < 50)
                {
                    WaterSetTemp += 1;
                }

                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterTemp, WaterSetTemp.ToString(), _setIndivisual);
            }
            else if (sender == _uiHeatTempDown)
            {
                // The button named _uiHeatTempDown is the down arrow of the hot-water group. It
                // lowers WaterSetTemp, stopping at 30, and sends the result like the up arrow.
                if (WaterSetTemp > 30)
                {
                    WaterSetTemp -= 1;
                }

                _remoconController.ExecuteRemocon(_seletectDevice, Action.WaterTemp, WaterSetTemp.ToString(), _setIndivisual);
            }
            else if (sender == _uiCoolLowerLimitDown || sender == _uiCoolLowerLimitUp)
            {
				// Each limit pair first asks CheckLimitTemperature which selected units may take
				// the change. An empty result shows the matching warning and returns before any
				// value, arrow state or highlight changes. Otherwise the command goes only to the
				// returned units, not to the whole selection.
				List<string> COOLLOWERLIMITChangeList = CheckLimitTemperature((UltraButton)sender, CoolLowerLimitTemp);
				if (COOLLOWERLIMITChangeList.Count == 0)
				{
					MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_CoolLowerLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
					
					return;
				}
                if (sender == this._uiCoolLowerLimitUp)
                {
                    // Limit values are stepped with the same controller methods and end tests as
                    // the set temperature. Cooling limits go down with SetTempDown and stop at 18
                    // or 64; heating limits go down with SetTempDownHeat and stop at 16 or 61.
                    CoolLowerLimitTemp = this._remoconController.SetTempUp(CoolLowerLimitTemp);

					if (CoolLowerLimitTemp == 30 || CoolLowerLimitTemp == 86) //30°C or 86°F
					{
						this._uiCoolLowerLimitUp.Enabled = false;
						this._uiCoolLowerLimitDown.Enabled = true;
					}
					else
					{
						this._uiCoolLowerLimitUp.Enabled = true;
						this._uiCoolLowerLimitDown.Enabled = true;
					}
                }
                else
                {
					CoolLowerLimitTemp = this._remoconController.SetTempDown(CoolLowerLimitTemp);

					if (CoolLowerLimitTemp == 18 || CoolLowerLimitTemp == 64)	//18°C or 64°F
					{
						this._uiCoolLowerLimitUp.Enabled = true;
						this._uiCoolLowerLimitDown.Enabled = false;
					}
					else
					{
						this._uiCoolLowerLimitUp.Enabled = true;
						this._uiCoolLowerLimitDown.Enabled = true;
					}

                }
                // Under Fahrenheit the limit is converted to Celsius before sending, as for the
                // set temperature, and the filtered list replaces _seletectDevice as the target.
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    double temperature = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, CoolLowerLimitTemp);
                    _remoconController.ExecuteRemocon(COOLLOWERLIMITChangeList, Action.CoolLowerLimit, temperature.ToString(), _setIndivisual);
                }
                else
                {
                    _remoconController.ExecuteRemocon(COOLLOWERLIMITChangeList, Action.CoolLowerLimit, CoolLowerLimitTemp.ToString(), _setIndivisual);
                }

            }
            else if (sender == _uiCoolUpperLimitDown || sender == _uiCoolUpperLimitUp)
            {
				// The cooling upper limit follows the same steps. Its down arrow is the case that
				// CheckLimitTemperature compares against each unit's cooling lower limit, while
				// its up arrow passes every selected unit.
				List<string> COOLUPPERLIMITChangeList = CheckLimitTemperature((UltraButton)sender, CoolUpperLimitTemp);
				if (COOLUPPERLIMITChangeList.Count == 0)
				{
					MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_CoolUpperLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
                if (sender == this._uiCoolUpperLimitUp)
                {
                    CoolUpperLimitTemp = this._remoconController.SetTempUp(CoolUpperLimitTemp);

					if (CoolUpperLimitTemp == 30 || CoolUpperLimitTemp == 86)	//30°C or 86°F
					{
						this._uiCoolUpperLimitUp.Enabled = false;
						this._uiCoolUpperLimitDown.Enabled = true;
					}
					else
					{
						this._uiCoolUpperLimitUp.Enabled = true;
						this._uiCoolUpperLimitDown.Enabled = true;
					}

                }
                else
                {
					CoolUpperLimitTemp = this._remoconController.SetTempDown(CoolUpperLimitTemp);

					if (CoolUpperLimitTemp == 18 || CoolUpperLimitTemp == 64)	//18°C or 64°F
					{
						this._uiCoolUpperLimitUp.Enabled = true;
						this._uiCoolUpperLimitDown.Enabled = false;
					}
					else
					{
						this._uiCoolUpperLimitUp.Enabled = true;
						this._uiCoolUpperLimitDown.Enabled = true;
					}
                }
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    double temperature = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, CoolUpperLimitTemp);
                    _remoconController.ExecuteRemocon(COOLUPPERLIMITChangeList, Action.CoolUpperLimit, temperature.ToString(), _setIndivisual);
                }
                else
                {
                    _remoconController.ExecuteRemocon(COOLUPPERLIMITChangeList, Action.CoolUpperLimit, CoolUpperLimitTemp.ToString(), _setIndivisual);
                }

            }
            else if (sender == _uiHeatLowerLimitDown || sender == _uiHeatLowerLimitUp)
            {
				// Heating lower limit: raising it is checked against each unit's heating upper
				// limit, lowering it is not filtered, and the down step uses the heating range.
				List<string> HEATLOWERLIMITChangeList = CheckLimitTemperature((UltraButton)sender, HeatLowerLimitTemp);
				if (HEATLOWERLIMITChangeList.Count == 0)
				{
					MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_HeatLowerLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
                if (sender == this._uiHeatLowerLimitUp)
                {
                    HeatLowerLimitTemp = this._remoconController.SetTempUp(HeatLowerLimitTemp);

					if (HeatLowerLimitTemp == 30 || HeatLowerLimitTemp == 86)	//30°C or 86°F
					{
						this._uiHeatLowerLimitUp.Enabled = false;
						this._uiHeatLowerLimitDown.Enabled = true;
					}
					else
					{
						this._uiHeatLowerLimitUp.Enabled = true;
						this._uiHeatLowerLimitDown.Enabled = true;
					}

                }
                else
                {
					HeatLowerLimitTemp = this._remoconController.SetTempDownHeat(HeatLowerLimitTemp);

					if (HeatLowerLimitTemp == 16 || HeatLowerLimitTemp == 61)	//16°C or 61°F
					{
						this._uiHeatLowerLimitUp.Enabled = true;
						this._uiHeatLowerLimitDown.Enabled = false;
					}
					else
					{
						this._uiHeatLowerLimitUp.Enabled = true;
						this._uiHeatLowerLimitDown.Enabled = true;
					}
                }
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    double temperature = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, HeatLowerLimitTemp);
                    _remoconController.ExecuteRemocon(HEATLOWERLIMITChangeList, Action.HeatLowerLimit, temperature.ToString(), _setIndivisual);
                }
                else
                {
                    _remoconController.ExecuteRemocon(HEATLOWERLIMITChangeList, Action.HeatLowerLimit, HeatLowerLimitTemp.ToString(), _setIndivisual);
                }

            }
            else if (sender == _uiHeatUpperLimitDown || sender == _uiHeatUpperLimitUp)
            {
				// Heating upper limit: lowering it is checked against each unit's heating lower
				// limit, and raising it is not filtered.
				List<string> HEATUPPERLIMITChangeList = CheckLimitTemperature((UltraButton)sender, HeatUpperLimitTemp);
				if (HEATUPPERLIMITChangeList.Count == 0)
				{
					MessageBox.Show(LocalText.GetInstance().GetAppText("Message_Controller_HeatUpperLimit"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
                if (sender == this._uiHeatUpperLimitUp)
                {
                    HeatUpperLimitTemp = this._remoconController.SetTempUp(HeatUpperLimitTemp);

					if (HeatUpperLimitTemp == 30 || HeatUpperLimitTemp == 86)	//30°C or 86°F
					{
						this._uiHeatUpperLimitUp.Enabled = false;
						this._uiHeatUpperLimitDown.Enabled = true;
					}
					else
					{
						this._uiHeatUpperLimitUp.Enabled = true;
						this._uiHeatUpperLimitDown.Enabled = true;
					}
                }
                else
                {
					HeatUpperLimitTemp = this._remoconController.SetTempDownHeat(HeatUpperLimitTemp);

					if (HeatUpperLimitTemp == 16 || HeatUpperLimitTemp == 61)	//16°C or 61°F
					{
						this._uiHeatUpperLimitUp.Enabled = true;
						this._uiHeatUpperLimitDown.Enabled = false;
					}
					else
					{
						this._uiHeatUpperLimitUp.Enabled = true;
						this._uiHeatUpperLimitDown.Enabled = true;
					}
                }
                if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                {
                    double temperature = Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, HeatUpperLimitTemp);
                    _remoconController.ExecuteRemocon(HEATUPPERLIMITChangeList, Action.HeatUpperLimit, temperature.ToString(), _setIndivisual);
                }
                else
                {
                    _remoconController.ExecuteRemocon(HEATUPPERLIMITChangeList, Action.HeatUpperLimit, HeatUpperLimitTemp.ToString(), _setIndivisual);
                }
            }

            // Runs for every branch that got past the early returns. After a click the mode and
            // fan highlights therefore always match _opMode and _fanSpeed, even for buttons that
            // changed neither.
            this.SetOperButtonAppearaceToHottracked(_opMode);
            this.SetFanButtonAppearaceToHottracked(_fanSpeed);
            SetOnOffButtonAppearaceToHottracked(isOn, isOper);
        }

        /// <summary>
        /// Returns the part of _seletectDevice that may take a one-step limit change, so a lower
        /// limit cannot rise past its upper limit and an upper cannot fall below its lower. Only
        /// four buttons are tested; every other button passes all selected units through. A unit
        /// without the compared entry is left out. For example, with a cooling lower limit of 23
        /// and a unit reporting an upper of 24, raising gives 24 &lt;= 24 and the unit stays; at a
        /// lower limit of 24 it is dropped.
        /// </summary>
        private List<string> CheckLimitTemperature(UltraButton buttonType, int limitTemp)
        {
            List<string> limitChangeList = new List<string>();
            // The initial NAddress is replaced on every pass. Each entry is parsed with int.Parse,
            // so a non-numeric address string throws FormatException.
            NAddress address = new NAddress();
            foreach (String indoor in _seletectDevice)
            {
                address = NAddress.Decode(int.Parse(indoor));
                // Device data comes from ServiceManager.DeviceUnitService here, while
                // UpdatePanelStatus goes through the controller's GetDevice.
                var device = TalbeNia.Service.ServiceManager.DeviceUnitService.GetDeviceUnit(address);

                if (buttonType == _uiCoolLowerLimitUp)
                {
                    // limitTemp is the view's value before the step, so adding or subtracting one
                    // tests the value it would become against the unit's opposite limit.
                    if (device.DataEntities.ContainsKey("VAR_IN_COOL_MODE_UPPER"))
                        if (limitTemp + 1 <= device.DataEntities["VAR_IN_COOL_MODE_UPPER"].NumericValue)
                            limitChangeList.Add(indoor);
                }
                else if (buttonType == _uiCoolUpperLimitDown)
                {
                    if (device.DataEntities.ContainsKey("VAR_IN_COOL_MODE_LOWER"))
                        if (limitTemp - 1 >= device.DataEntities["VAR_IN_COOL_MODE_LOWER"].NumericValue)
                            limitChangeList.Add(indoor);
                }
                else if (buttonType == _uiHeatLowerLimitUp)
                {
                    if (device.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_UPPER"))
                        if (limitTemp + 1 <= device.DataEntities["VAR_IN_HEAT_MODE_UPPER"].NumericValue)
                            limitChangeList.Add(indoor);
                }
                else if (buttonType == _uiHeatUpperLimitDown)
                {
                    if (device.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_LOWER"))
                        if (limitTemp - 1 >= device.DataEntities["VAR_IN_HEAT_MODE_LOWER"].NumericValue)
                            limitChangeList.Add(indoor);
                }
                else
                {
                    limitChangeList.Add(indoor);
                }
            }
            return limitChangeList;
        }

        /// <summary>
        /// Fires once for each item whose selection changes, so the list is rebuilt from
        /// SelectedItems each time rather than adjusted by the event's item. When nothing is left
        /// selected and select-all was checked, unchecking it fires CheckStateChanged, which calls
        /// DeSelectAllIndoor. The set-temperature group is enabled before UpdatePanelStatus, which
        /// may disable it again for a unit in fan mode.
        /// </summary>
        private void _uiUnitList_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            _seletectDevice.Clear();
            foreach (ListViewItem item in ((ListView)sender).SelectedItems)
            {
                // ImageKey carries the unit's numeric address as text, which later code decodes
                // with int.Parse and NAddress.Decode.
                _seletectDevice.Add(item.ImageKey);
            }
            if (((ListView)sender).SelectedItems.Count == 0)
            {
                this.CheckBox_AllSelect.Checked = false;
            }

            this._gbSetTemp.Enabled = true;

            this.UpdatePanelStatus();
        }

        /// <summary>
        /// Shows the state of the first selected unit only; with several units selected, the panel
        /// reflects that one. Each entry is optional. Missing power reads as off, a missing or
        /// unmatched mode as auto, and a missing fan speed as auto. Missing set or limit values
        /// fall back to 75 under Fahrenheit or 24 under Celsius. With nothing selected, the panel
        /// is cleared through SetUnSelectAllButton.
        /// </summary>
        private void UpdatePanelStatus()
        {
            if (_seletectDevice.Count > 0)
            {
                string address = _seletectDevice[0];
                // The address is decoded the same way as in CheckLimitTemperature, so a
                // non-numeric key throws here too.
                DeviceUnit indoor = _remoconController.GetDevice(NAddress.Decode(int.Parse(address)));
                
                bool isOn = false;
                if (indoor.DataEntities.ContainsKey("ENUM_in_operation_power"))
                {
                    // Any nonzero power value counts as on, because Convert.ToBoolean of a double
                    // is true for every value other than zero.
                    isOn = Convert.ToBoolean(indoor.DataEntities["ENUM_in_operation_power"].NumericValue);
                }

                Operation operation = Operation.AUTO;
                // The mode entry is compared with Operation enum values cast to double, so the
                // device's codes must equal those enum values. Only cool, dry, fan and heat are
                // matched. Any other code, or no entry, leaves AUTO and keeps the set-temperature
                // group's current enabled state.
                if (indoor.DataEntities.ContainsKey("ENUM_in_operation_mode_real") && indoor.DataEntities["ENUM_in_operation_mode_real"].NumericValue == (double)Operation.COOL)
                {
                    operation = Operation.COOL;
                    this._gbSetTemp.Enabled = true;
                }
                else if (indoor.DataEntities.ContainsKey("ENUM_in_operation_mode_real") && indoor.DataEntities["ENUM_in_operation_mode_real"].NumericValue == (double)Operation.DRY)
                {
                    operation = Operation.DRY;
                    this._gbSetTemp.Enabled = true;
                }
                else if (indoor.DataEntities.ContainsKey("ENUM_in_operation_mode_real") && indoor.DataEntities["ENUM_in_operation_mode_real"].NumericValue == (double)Operation.FAN)
                {
                    operation = Operation.FAN;
                    this._gbSetTemp.Enabled = false;
                }
                else if (indoor.DataEntities.ContainsKey("ENUM_in_operation_mode_real") && indoor.DataEntities["ENUM_in_operation_mode_real"].NumericValue == (double)Operation.HEAT)
                {
                    operation = Operation.HEAT;
                    this._gbSetTemp.Enabled = true;
                }

                FanSpeed fanspeed = FanSpeed.AUTO;
                if (indoor.DataEntities.ContainsKey("ENUM_in_fan_mode_real"))
                {
                    // The fan entry is truncated to int and matched against the FanSpeed values.
                    // Any other code shows as auto.
                    switch ((int)indoor.DataEntities["ENUM_in_fan_mode_real"].NumericValue)
                    {
                        case (int)FanSpeed.LOW:
                            fanspeed = FanSpeed.LOW;
                            break;
                        case (int)FanSpeed.MIDDLE:
                            fanspeed = FanSpeed.MIDDLE;
                            break;
                        case (int)FanSpeed.HIGH:
                            fanspeed = FanSpeed.HIGH;
                            break;
                        default:
                            fanspeed = FanSpeed.AUTO;
                            break;
                    }
                }

                // These helpers also overwrite _fanSpeed and _opMode, so later clicks start from
                // the unit's reported state rather than the last button pressed.
                SetFanButtonAppearaceToHottracked(fanspeed);
                SetOperButtonAppearaceToHottracked(operation);
                SetOnOffButtonAppearaceToHottracked(isOn, true);

                // 설정온도 표시
                if (indoor.DataEntities.ContainsKey("VAR_in_temp_target_f"))
                {
                    // Convert.ToInt32 rounds the target to the nearest int, with halves going to
                    // the even value. Both arrows are re-enabled, which clears any end-of-range
                    // disabling left by earlier clicks.
                    DataEntity temperature = indoor.DataEntities["VAR_in_temp_target_f"];

                    SetTemp = Convert.ToInt32(temperature.NumericValue);
                    this._uiTempUpButton.Enabled = true;
                    this._uiTempDownButton.Enabled = true;
                }
                else
                {
                    // Without a reported target, the arrows keep whatever enabled state they had.
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        SetTemp = 75;
                    }
                    else
                    {
                        SetTemp = 24;
                    }
                }

                // The four limit blocks repeat this pattern for their own entries and text boxes,
                // with the same 75 or 24 fallback and the same re-enabling of both arrows.
                if (indoor.DataEntities.ContainsKey("VAR_IN_COOL_MODE_UPPER"))
                {
                    DataEntity limitTemperature = indoor.DataEntities["VAR_IN_COOL_MODE_UPPER"];

                    CoolUpperLimitTemp = Convert.ToInt32(limitTemperature.NumericValue);
                    this._uiCoolUpperLimitUp.Enabled = true;
                    this._uiCoolUpperLimitDown.Enabled = true;
                }
                else
                {//기존에 없었다면
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        CoolUpperLimitTemp = 75;
                    }
                    else
                    {
                        CoolUpperLimitTemp = 24;
                    }
                }

                if (indoor.DataEntities.ContainsKey("VAR_IN_COOL_MODE_LOWER"))
                {
                    DataEntity limitTemperature = indoor.DataEntities["VAR_IN_COOL_MODE_LOWER"];

                    CoolLowerLimitTemp = Convert.ToInt32(limitTemperature.NumericValue);
                    this._uiCoolLowerLimitUp.Enabled = true;
                    this._uiCoolLowerLimitDown.Enabled = true;
                }
                else
                {//기존에 없었다면
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        CoolLowerLimitTemp = 75;
                    }
                    else
                    {
                        CoolLowerLimitTemp = 24;
                    }
                }

                if (indoor.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_UPPER"))
                {
                    DataEntity limitTemperature = indoor.DataEntities["VAR_IN_HEAT_MODE_UPPER"];

                    HeatUpperLimitTemp = Convert.ToInt32(limitTemperature.NumericValue);
                    this._uiHeatUpperLimitUp.Enabled = true;
                    this._uiHeatUpperLimitDown.Enabled = true;
                }
                else
                {//기존에 없었다면
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        HeatUpperLimitTemp = 75;
                    }
                    else
                    {
                        HeatUpperLimitTemp = 24;
                    }
                }

                if (indoor.DataEntities.ContainsKey("VAR_IN_HEAT_MODE_LOWER"))
                {
                    DataEntity limitTemperature = indoor.DataEntities["VAR_IN_HEAT_MODE_LOWER"];

                    HeatLowerLimitTemp = Convert.ToInt32(limitTemperature.NumericValue);
                    this._uiHeatLowerLimitUp.Enabled = true;
                    this._uiHeatLowerLimitDown.Enabled = true;
                }
                else
                {//기존에 없었다면
                    if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
                    {
                        HeatLowerLimitTemp = 75;
                    }
                    else
                    {
                        HeatLowerLimitTemp = 24;
                    }
                }

                // Hot-water power highlights On only for exactly 1.0, and any other value
                // highlights Off. Without the entry, both buttons keep their previous look.
                if (indoor.DataEntities.ContainsKey("ENUM_IN_WATER_HEATER_POWER"))
                {
                    if (indoor.DataEntities["ENUM_IN_WATER_HEATER_POWER"].NumericValue == 1.0)
                    {
                        this.SetHotWaterOnOffButtonAppearaceToHottracked(true, true);
                    }
                    else
                    {
                        this.SetHotWaterOnOffButtonAppearaceToHottracked(false, true);
                    }
                }

                HydroOperation hydroOperation = HydroOperation.NoHydro;

                // Codes 0 to 3 map to force, save, normal and power, and any other code shows
                // normal. Without the entry the hot-water mode highlight is left as it was, so
                // NoHydro never reaches the helper from here.
                if (indoor.DataEntities.ContainsKey("HotWaterMode"))
                {
                    switch ((int)indoor.DataEntities["HotWaterMode"].NumericValue)
                    {
                        case 0:
                            hydroOperation = HydroOperation.HydroForce;
                            break;
                        case 1:
                            hydroOperation = HydroOperation.HydroSave;
                            break;
                        case 2:
                            hydroOperation = HydroOperation.HydroNormal;
                            break;
                        case 3:
                            hydroOperation = HydroOperation.HydroPower;
                            break;
                        default:
                            hydroOperation = HydroOperation.HydroNormal;
                            break;
                            

                    }
                    SetWaterOperButtonAppearaceToHottracked(hydroOperation);
                }

                // Without this entry, WaterSetTemp keeps its last value, which may belong to a
                // previously shown unit.
                if (indoor.DataEntities.ContainsKey("HotWaterSetTemp"))
                {
                    DataEntity waterTemperature = indoor.DataEntities["HotWaterSetTemp"];
                  
                    WaterSetTemp = Convert.ToInt32(waterTemperature.NumericValue);
                }
            }
            else
            {
                this.SetUnSelectAllButton();

            }
        }

        /// <summary>
        /// Same On/Off highlight pattern as SetOnOffButtonAppearaceToHottracked, for the hot-water
        /// power pair; with enable false nothing changes. Every call shown here passes true.
        /// </summary>
        private void SetHotWaterOnOffButtonAppearaceToHottracked(bool power, bool enable)
        {
            if (enable == true)
            {
                if (power == true)
                {
                    this._uiWaterOnButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiWaterOnButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiWaterOffButton.Appearance.Reset();
                }
                else
                {
                    this._uiWaterOffButton.Appearance.BackColor = Color.SkyBlue;
                    this._uiWaterOffButton.Appearance.BackColor2 = Color.SkyBlue;
                    this._uiWaterOnButton.Appearance.Reset();
                }
            }
        }

        /// <summary>
        /// Returns the panel to a blank state: every mode, fan, power and hot-water highlight is
        /// reset, and the set and limit temperatures become 75 under Fahrenheit or 24 under
        /// Celsius. It leaves _opMode, _fanSpeed, WaterSetTemp and the arrows' enabled state
        /// unchanged, so the next click that gets past the early returns re-highlights the
        /// remembered mode and fan speed.
        /// </summary>
        private void SetUnSelectAllButton()
        {
            this._uiFanAutoButton.Appearance.Reset();
            this._uiFanHighButton.Appearance.Reset();
            this._uiFanLowButton.Appearance.Reset();
            this._uiFanMiddleButton.Appearance.Reset();
            this._uiOperAutoButton.Appearance.Reset();
            this._uiOperCoolButton.Appearance.Reset();
            this._uiOperDryButton.Appearance.Reset();
            this._uiOperFanButton.Appearance.Reset();
            this._uiOperHeatButton.Appearance.Reset();
            this._uiOperAirFreshButton.Appearance.Reset();
            this._uiOperAutoVentButton.Appearance.Reset();
            this._uiOperExchangeVentButton.Appearance.Reset();
            this._uiOperNormalVentButton.Appearance.Reset();
            this._uiOperSleepButton.Appearance.Reset();
            this._uiHydroForceButton.Appearance.Reset();
            this._uiHydroNormalButton.Appearance.Reset();
            this._uiHydroSaveButton.Appearance.Reset();
            this._uiHydroPowerButton.Appearance.Reset();
            this._uiOnButton.Appearance.Reset();
            this._uiOffButton.Appearance.Reset();
            this._uiWaterOnButton.Appearance.Reset();
            this._uiWaterOffButton.Appearance.Reset();

            if (ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Fahrenheit)
            {
                SetTemp = 75;
                HeatLowerLimitTemp = 75;
                HeatUpperLimitTemp = 75;
                CoolLowerLimitTemp = 75;
                CoolUpperLimitTemp = 75;
            }
            else
            {
                SetTemp = 24;
                HeatLowerLimitTemp = 24;
                HeatUpperLimitTemp = 24;
                CoolLowerLimitTemp = 24;
                CoolUpperLimitTemp = 24;
            }
        }

        /// <summary>
        /// Forwards the check state to the controller. This view's own selection list changes only
        /// when _uiUnitList raises ItemSelectionChanged.
        /// </summary>
        private void CheckBox_AllSelect_CheckStateChanged(object sender, EventArgs e)
        {
            if (this.CheckBox_AllSelect.Checked == true)
            {
                _remoconController.SelectAllIndoor();
            }
            else
            {
                _remoconController.DeSelectAllIndoor();
            }
        }

        /// <summary>
        /// Pulls focus back to the unit list whenever it leaves, so the list keeps input focus
        /// while the buttons are clicked.
        /// </summary>
        private void _uiUnitList_Leave(object sender, EventArgs e)
        {
            _uiUnitList.Focus();
        }

        private void RemoconView_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Hands the network reset to the controller without requiring any selected unit.
        /// </summary>
        private void _uiResetButton_Click(object sender, EventArgs e)
        {
            _remoconController.Reset();
        }

        /// <summary>
        /// Each clear button sends a fixed value to the whole selection, with no
        /// CheckLimitTemperature filter, no unit conversion and no update of the limit text box.
        /// The values are 18 for the cooling lower limit, 30 for both upper limits and 16 for the
        /// heating lower limit, the same Celsius ends the arrows stop at.
        /// </summary>
        private void _btnCoolLowerClear_Click(object sender, EventArgs e)
        {
            _remoconController.ExecuteRemocon(_seletectDevice, Action.CoolLowerLimitClear, "18", _setIndivisual);
        }

        private void _btnCoolUpperClear_Click(object sender, EventArgs e)
        {
            _remoconController.ExecuteRemocon(_seletectDevice, Action.CoolUpperLimitClear, "30", _setIndivisual);
        }

        private void _btnHeatLowerClear_Click(object sender, EventArgs e)
        {
            _remoconController.ExecuteRemocon(_seletectDevice, Action.HeatLowerLimitClear, "16", _setIndivisual);
        }

        private void _btnHeatUpperClear_Click(object sender, EventArgs e)
        {
            _remoconController.ExecuteRemocon(_seletectDevice, Action.HeatUpperLimitClear, "30", _setIndivisual);
        }

        /// <summary>
        /// Each click creates and shows a new modeless window that shares this view's controller,
        /// so repeated clicks open separate windows.
        /// </summary>
        private void _uiTempLimitControl_Click(object sender, EventArgs e)
        {
            RemoconTemperatureLimitView view = new RemoconTemperatureLimitView(_remoconController);
            view.Show();
        }

        /// <summary>
        /// Same pattern for the room temperature sensor settings window.
        /// </summary>
        private void _uiSettingTempSensor_Click(object sender, EventArgs e)
        {
            RemoconTempSensorView view = new RemoconTempSensorView(_remoconController);
            view.Show();
        }

        /// <summary>
        /// The communication check window is built without the controller.
        /// </summary>
        private void _uiComCheck_Click(object sender, EventArgs e)
        {
            RemoconComCheckView view = new RemoconComCheckView();
            view.Show();
        }
    
       
    }
}
