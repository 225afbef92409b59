namespace TalbeNia.View
{
    partial class LevelControlView
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LevelControlView));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelEntire = new System.Windows.Forms.TextBox();
            this._uiCommandLevelEntire = new System.Windows.Forms.TextBox();
            this._uiApplyEntireButton = new System.Windows.Forms.Button();
            this.ultraLabel8 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel16 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel17 = new Infragistics.Win.Misc.UltraLabel();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelOnOff = new System.Windows.Forms.TextBox();
            this._uiCommandLevelOnOff = new System.Windows.Forms.TextBox();
            this._uiApplyOnOffButton = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelOpMode = new System.Windows.Forms.TextBox();
            this._uiCommandLevelOpMode = new System.Windows.Forms.TextBox();
            this._uiApplyOpModeButton = new System.Windows.Forms.Button();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelFanSpeed = new System.Windows.Forms.TextBox();
            this._uiCommandLevelFanSpeed = new System.Windows.Forms.TextBox();
            this._uiApplyFanSpeedButton = new System.Windows.Forms.Button();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelFanDirection = new System.Windows.Forms.TextBox();
            this._uiCommandLevelFanDirection = new System.Windows.Forms.TextBox();
            this._uiApplyFanDirectionButton = new System.Windows.Forms.Button();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelTargetTemp = new System.Windows.Forms.TextBox();
            this._uiCommandLevelTargetTemp = new System.Windows.Forms.TextBox();
            this._uiApplyTargetTempButton = new System.Windows.Forms.Button();
            this.groupBox8 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelModeRestriction = new System.Windows.Forms.TextBox();
            this._uiCommandLevelModeRestriction = new System.Windows.Forms.TextBox();
            this._uiApplyModeRestrictButton = new System.Windows.Forms.Button();
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelCoolHighLimit = new System.Windows.Forms.TextBox();
            this._uiCommandLevelCoolHighLimit = new System.Windows.Forms.TextBox();
            this._uiApplyCoolHighLimitButton = new System.Windows.Forms.Button();
            this.groupBox10 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelCoolLowLimit = new System.Windows.Forms.TextBox();
            this._uiCommandLevelCoolLowLimit = new System.Windows.Forms.TextBox();
            this._uiApplyCoolLowLimitButton = new System.Windows.Forms.Button();
            this.groupBox11 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelHeatHighLimit = new System.Windows.Forms.TextBox();
            this._uiCommandLevelHeatHighLimit = new System.Windows.Forms.TextBox();
            this._uiApplyHeatHighLimitButton = new System.Windows.Forms.Button();
            this.groupBox12 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelHeatLowLimit = new System.Windows.Forms.TextBox();
            this._uiCommandLevelHeatLowLimit = new System.Windows.Forms.TextBox();
            this._uiApplyHeatLowLimitButton = new System.Windows.Forms.Button();
            this.groupBox13 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelContactControl = new System.Windows.Forms.TextBox();
            this._uiCommandLevelContactControl = new System.Windows.Forms.TextBox();
            this._uiApplyContactControlButton = new System.Windows.Forms.Button();
            this.groupBox14 = new System.Windows.Forms.GroupBox();
            this._uiSettingLevelKeyOperation = new System.Windows.Forms.TextBox();
            this._uiCommandLevelKeyOperation = new System.Windows.Forms.TextBox();
            this._uiApplyKeyOperationButton = new System.Windows.Forms.Button();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.Close = new System.Windows.Forms.Button();
            this._uiDeviceListCombo = new System.Windows.Forms.ComboBox();
            this._uiModeRestrictionCombo = new System.Windows.Forms.ComboBox();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            this._uiCoolHighLimit = new System.Windows.Forms.TextBox();
            this._uiCoolLowLimit = new System.Windows.Forms.TextBox();
            this._uiHeatHighLimit = new System.Windows.Forms.TextBox();
            this._uiHeatLowLimit = new System.Windows.Forms.TextBox();
            this._uiOutdootModeLimitGroup = new System.Windows.Forms.GroupBox();
            this._uiOutdoorLevelCombo = new System.Windows.Forms.ComboBox();
            this._uiSettingLevelOutdoor = new System.Windows.Forms.TextBox();
            this._uiCommandLevelOutdoor = new System.Windows.Forms.TextBox();
            this._uiApplyOutdoorButton = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox8.SuspendLayout();
            this.groupBox9.SuspendLayout();
            this.groupBox10.SuspendLayout();
            this.groupBox11.SuspendLayout();
            this.groupBox12.SuspendLayout();
            this.groupBox13.SuspendLayout();
            this.groupBox14.SuspendLayout();
            this._uiOutdootModeLimitGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this._uiSettingLevelEntire);
            this.groupBox1.Controls.Add(this._uiCommandLevelEntire);
            this.groupBox1.Controls.Add(this._uiApplyEntireButton);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // _uiSettingLevelEntire
            // 
            resources.ApplyResources(this._uiSettingLevelEntire, "_uiSettingLevelEntire");
            this._uiSettingLevelEntire.Name = "_uiSettingLevelEntire";
            // 
            // _uiCommandLevelEntire
            // 
            resources.ApplyResources(this._uiCommandLevelEntire, "_uiCommandLevelEntire");
            this._uiCommandLevelEntire.Name = "_uiCommandLevelEntire";
            // 
            // _uiApplyEntireButton
            // 
            resources.ApplyResources(this._uiApplyEntireButton, "_uiApplyEntireButton");
            this._uiApplyEntireButton.Name = "_uiApplyEntireButton";
            this._uiApplyEntireButton.UseVisualStyleBackColor = true;
            this._uiApplyEntireButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // ultraLabel8
            // 
            resources.ApplyResources(this.ultraLabel8, "ultraLabel8");
            this.ultraLabel8.Name = "ultraLabel8";
            // 
            // ultraLabel16
            // 
            resources.ApplyResources(this.ultraLabel16, "ultraLabel16");
            this.ultraLabel16.Name = "ultraLabel16";
            // 
            // ultraLabel17
            // 
            resources.ApplyResources(this.ultraLabel17, "ultraLabel17");
            this.ultraLabel17.Name = "ultraLabel17";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this._uiSettingLevelOnOff);
            this.groupBox2.Controls.Add(this._uiCommandLevelOnOff);
            this.groupBox2.Controls.Add(this._uiApplyOnOffButton);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // _uiSettingLevelOnOff
            // 
            resources.ApplyResources(this._uiSettingLevelOnOff, "_uiSettingLevelOnOff");
            this._uiSettingLevelOnOff.Name = "_uiSettingLevelOnOff";
            // 
            // _uiCommandLevelOnOff
            // 
            resources.ApplyResources(this._uiCommandLevelOnOff, "_uiCommandLevelOnOff");
            this._uiCommandLevelOnOff.Name = "_uiCommandLevelOnOff";
            // 
            // _uiApplyOnOffButton
            // 
            resources.ApplyResources(this._uiApplyOnOffButton, "_uiApplyOnOffButton");
            this._uiApplyOnOffButton.Name = "_uiApplyOnOffButton";
            this._uiApplyOnOffButton.UseVisualStyleBackColor = true;
            this._uiApplyOnOffButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this._uiSettingLevelOpMode);
            this.groupBox3.Controls.Add(this._uiCommandLevelOpMode);
            this.groupBox3.Controls.Add(this._uiApplyOpModeButton);
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // _uiSettingLevelOpMode
            // 
            resources.ApplyResources(this._uiSettingLevelOpMode, "_uiSettingLevelOpMode");
            this._uiSettingLevelOpMode.Name = "_uiSettingLevelOpMode";
            // 
            // _uiCommandLevelOpMode
            // 
            resources.ApplyResources(this._uiCommandLevelOpMode, "_uiCommandLevelOpMode");
            this._uiCommandLevelOpMode.Name = "_uiCommandLevelOpMode";
            // 
            // _uiApplyOpModeButton
            // 
            resources.ApplyResources(this._uiApplyOpModeButton, "_uiApplyOpModeButton");
            this._uiApplyOpModeButton.Name = "_uiApplyOpModeButton";
            this._uiApplyOpModeButton.UseVisualStyleBackColor = true;
            this._uiApplyOpModeButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this._uiSettingLevelFanSpeed);
            this.groupBox4.Controls.Add(this._uiCommandLevelFanSpeed);
            this.groupBox4.Controls.Add(this._uiApplyFanSpeedButton);
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // _uiSettingLevelFanSpeed
            // 
            resources.ApplyResources(this._uiSettingLevelFanSpeed, "_uiSettingLevelFanSpeed");
            this._uiSettingLevelFanSpeed.Name = "_uiSettingLevelFanSpeed";
            // 
            // _uiCommandLevelFanSpeed
            // 
            resources.ApplyResources(this._uiCommandLevelFanSpeed, "_uiCommandLevelFanSpeed");
            this._uiCommandLevelFanSpeed.Name = "_uiCommandLevelFanSpeed";
            // 
            // _uiApplyFanSpeedButton
            // 
            resources.ApplyResources(this._uiApplyFanSpeedButton, "_uiApplyFanSpeedButton");
            this._uiApplyFanSpeedButton.Name = "_uiApplyFanSpeedButton";
            this._uiApplyFanSpeedButton.UseVisualStyleBackColor = true;
            this._uiApplyFanSpeedButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this._uiSettingLevelFanDirection);
            this.groupBox5.Controls.Add(this._uiCommandLevelFanDirection);
            this.groupBox5.Controls.Add(this._uiApplyFanDirectionButton);
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // _uiSettingLevelFanDirection
            // 
            resources.ApplyResources(this._uiSettingLevelFanDirection, "_uiSettingLevelFanDirection");
            this._uiSettingLevelFanDirection.Name = "_uiSettingLevelFanDirection";
            // 
            // _uiCommandLevelFanDirection
            // 
            resources.ApplyResources(this._uiCommandLevelFanDirection, "_uiCommandLevelFanDirection");
            this._uiCommandLevelFanDirection.Name = "_uiCommandLevelFanDirection";
            // 
            // _uiApplyFanDirectionButton
            // 
            resources.ApplyResources(this._uiApplyFanDirectionButton, "_uiApplyFanDirectionButton");
            this._uiApplyFanDirectionButton.Name = "_uiApplyFanDirectionButton";
            this._uiApplyFanDirectionButton.UseVisualStyleBackColor = true;
            this._uiApplyFanDirectionButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this._uiSettingLevelTargetTemp);
            this.groupBox6.Controls.Add(this._uiCommandLevelTargetTemp);
            this.groupBox6.Controls.Add(this._uiApplyTargetTempButton);
            resources.ApplyResources(this.groupBox6, "groupBox6");
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.TabStop = false;
            // 
            // _uiSettingLevelTargetTemp
            // 
            resources.ApplyResources(this._uiSettingLevelTargetTemp, "_uiSettingLevelTargetTemp");
            this._uiSettingLevelTargetTemp.Name = "_uiSettingLevelTargetTemp";
            // 
            // _uiCommandLevelTargetTemp
            // 
            resources.ApplyResources(this._uiCommandLevelTargetTemp, "_uiCommandLevelTargetTemp");
            this._uiCommandLevelTargetTemp.Name = "_uiCommandLevelTargetTemp";
            // 
            // _uiApplyTargetTempButton
            // 
            resources.ApplyResources(this._uiApplyTargetTempButton, "_uiApplyTargetTempButton");
            this._uiApplyTargetTempButton.Name = "_uiApplyTargetTempButton";
            this._uiApplyTargetTempButton.UseVisualStyleBackColor = true;
            this._uiApplyTargetTempButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox8
            // 
            this.groupBox8.Controls.Add(this._uiModeRestrictionCombo);
            this.groupBox8.Controls.Add(this._uiSettingLevelModeRestriction);
            this.groupBox8.Controls.Add(this._uiCommandLevelModeRestriction);
            this.groupBox8.Controls.Add(this._uiApplyModeRestrictButton);
            resources.ApplyResources(this.groupBox8, "groupBox8");
            this.groupBox8.Name = "groupBox8";
            this.groupBox8.TabStop = false;
            // 
            // _uiSettingLevelModeRestriction
            // 
            resources.ApplyResources(this._uiSettingLevelModeRestriction, "_uiSettingLevelModeRestriction");
            this._uiSettingLevelModeRestriction.Name = "_uiSettingLevelModeRestriction";
            // 
            // _uiCommandLevelModeRestriction
            // 
            resources.ApplyResources(this._uiCommandLevelModeRestriction, "_uiCommandLevelModeRestriction");
            this._uiCommandLevelModeRestriction.Name = "_uiCommandLevelModeRestriction";
            // 
            // _uiApplyModeRestrictButton
            // 
            resources.ApplyResources(this._uiApplyModeRestrictButton, "_uiApplyModeRestrictButton");
            this._uiApplyModeRestrictButton.Name = "_uiApplyModeRestrictButton";
            this._uiApplyModeRestrictButton.UseVisualStyleBackColor = true;
            this._uiApplyModeRestrictButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox9
            // 
            this.groupBox9.Controls.Add(this._uiCoolHighLimit);
            this.groupBox9.Controls.Add(this.ultraLabel2);
            this.groupBox9.Controls.Add(this._uiSettingLevelCoolHighLimit);
            this.groupBox9.Controls.Add(this._uiCommandLevelCoolHighLimit);
            this.groupBox9.Controls.Add(this._uiApplyCoolHighLimitButton);
            resources.ApplyResources(this.groupBox9, "groupBox9");
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.TabStop = false;
            // 
            // _uiSettingLevelCoolHighLimit
            // 
            resources.ApplyResources(this._uiSettingLevelCoolHighLimit, "_uiSettingLevelCoolHighLimit");
            this._uiSettingLevelCoolHighLimit.Name = "_uiSettingLevelCoolHighLimit";
            // 
            // _uiCommandLevelCoolHighLimit
            // 
            resources.ApplyResources(this._uiCommandLevelCoolHighLimit, "_uiCommandLevelCoolHighLimit");
            this._uiCommandLevelCoolHighLimit.Name = "_uiCommandLevelCoolHighLimit";
            // 
            // _uiApplyCoolHighLimitButton
            // 
            resources.ApplyResources(this._uiApplyCoolHighLimitButton, "_uiApplyCoolHighLimitButton");
            this._uiApplyCoolHighLimitButton.Name = "_uiApplyCoolHighLimitButton";
            this._uiApplyCoolHighLimitButton.UseVisualStyleBackColor = true;
            this._uiApplyCoolHighLimitButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox10
            // 
            this.groupBox10.Controls.Add(this._uiCoolLowLimit);
            this.groupBox10.Controls.Add(this.ultraLabel3);
            this.groupBox10.Controls.Add(this._uiSettingLevelCoolLowLimit);
            this.groupBox10.Controls.Add(this._uiCommandLevelCoolLowLimit);
            this.groupBox10.Controls.Add(this._uiApplyCoolLowLimitButton);
            resources.ApplyResources(this.groupBox10, "groupBox10");
            this.groupBox10.Name = "groupBox10";
            this.groupBox10.TabStop = false;
            // 
            // _uiSettingLevelCoolLowLimit
            // 
            resources.ApplyResources(this._uiSettingLevelCoolLowLimit, "_uiSettingLevelCoolLowLimit");
            this._uiSettingLevelCoolLowLimit.Name = "_uiSettingLevelCoolLowLimit";
            // 
            // _uiCommandLevelCoolLowLimit
            // 
            resources.ApplyResources(this._uiCommandLevelCoolLowLimit, "_uiCommandLevelCoolLowLimit");
            this._uiCommandLevelCoolLowLimit.Name = "_uiCommandLevelCoolLowLimit";
            // 
            // _uiApplyCoolLowLimitButton
            // 
            resources.ApplyResources(this._uiApplyCoolLowLimitButton, "_uiApplyCoolLowLimitButton");
            this._uiApplyCoolLowLimitButton.Name = "_uiApplyCoolLowLimitButton";
            this._uiApplyCoolLowLimitButton.UseVisualStyleBackColor = true;
            this._uiApplyCoolLowLimitButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox11
            // 
            this.groupBox11.Controls.Add(this._uiHeatHighLimit);
            this.groupBox11.Controls.Add(this.ultraLabel4);
            this.groupBox11.Controls.Add(this._uiSettingLevelHeatHighLimit);
            this.groupBox11.Controls.Add(this._uiCommandLevelHeatHighLimit);
            this.groupBox11.Controls.Add(this._uiApplyHeatHighLimitButton);
            resources.ApplyResources(this.groupBox11, "groupBox11");
            this.groupBox11.Name = "groupBox11";
            this.groupBox11.TabStop = false;
            // 
            // _uiSettingLevelHeatHighLimit
            // 
            resources.ApplyResources(this._uiSettingLevelHeatHighLimit, "_uiSettingLevelHeatHighLimit");
            this._uiSettingLevelHeatHighLimit.Name = "_uiSettingLevelHeatHighLimit";
            // 
            // _uiCommandLevelHeatHighLimit
            // 
            resources.ApplyResources(this._uiCommandLevelHeatHighLimit, "_uiCommandLevelHeatHighLimit");
            this._uiCommandLevelHeatHighLimit.Name = "_uiCommandLevelHeatHighLimit";
            // 
            // _uiApplyHeatHighLimitButton
            // 
            resources.ApplyResources(this._uiApplyHeatHighLimitButton, "_uiApplyHeatHighLimitButton");
            this._uiApplyHeatHighLimitButton.Name = "_uiApplyHeatHighLimitButton";
            this._uiApplyHeatHighLimitButton.UseVisualStyleBackColor = true;
            this._uiApplyHeatHighLimitButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox12
            // 
            this.groupBox12.Controls.Add(this._uiHeatLowLimit);
            this.groupBox12.Controls.Add(this.ultraLabel5);
            this.groupBox12.Controls.Add(this._uiSettingLevelHeatLowLimit);
            this.groupBox12.Controls.Add(this._uiCommandLevelHeatLowLimit);
            this.groupBox12.Controls.Add(this._uiApplyHeatLowLimitButton);
            resources.ApplyResources(this.groupBox12, "groupBox12");
            this.groupBox12.Name = "groupBox12";
            this.groupBox12.TabStop = false;
            // 
            // _uiSettingLevelHeatLowLimit
            // 
            resources.ApplyResources(this._uiSettingLevelHeatLowLimit, "_uiSettingLevelHeatLowLimit");
            this._uiSettingLevelHeatLowLimit.Name = "_uiSettingLevelHeatLowLimit";
            // 
            // _uiCommandLevelHeatLowLimit
            // 
            resources.ApplyResources(this._uiCommandLevelHeatLowLimit, "_uiCommandLevelHeatLowLimit");
            this._uiCommandLevelHeatLowLimit.Name = "_uiCommandLevelHeatLowLimit";
            // 
            // _uiApplyHeatLowLimitButton
            // 
            resources.ApplyResources(this._uiApplyHeatLowLimitButton, "_uiApplyHeatLowLimitButton");
            this._uiApplyHeatLowLimitButton.Name = "_uiApplyHeatLowLimitButton";
            this._uiApplyHeatLowLimitButton.UseVisualStyleBackColor = true;
            this._uiApplyHeatLowLimitButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox13
            // 
            this.groupBox13.Controls.Add(this._uiSettingLevelContactControl);
            this.groupBox13.Controls.Add(this._uiCommandLevelContactControl);
            this.groupBox13.Controls.Add(this._uiApplyContactControlButton);
            resources.ApplyResources(this.groupBox13, "groupBox13");
            this.groupBox13.Name = "groupBox13";
            this.groupBox13.TabStop = false;
            // 
            // _uiSettingLevelContactControl
            // 
            resources.ApplyResources(this._uiSettingLevelContactControl, "_uiSettingLevelContactControl");
            this._uiSettingLevelContactControl.Name = "_uiSettingLevelContactControl";
            // 
            // _uiCommandLevelContactControl
            // 
            resources.ApplyResources(this._uiCommandLevelContactControl, "_uiCommandLevelContactControl");
            this._uiCommandLevelContactControl.Name = "_uiCommandLevelContactControl";
            // 
            // _uiApplyContactControlButton
            // 
            resources.ApplyResources(this._uiApplyContactControlButton, "_uiApplyContactControlButton");
            this._uiApplyContactControlButton.Name = "_uiApplyContactControlButton";
            this._uiApplyContactControlButton.UseVisualStyleBackColor = true;
            this._uiApplyContactControlButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // groupBox14
            // 
            this.groupBox14.Controls.Add(this._uiSettingLevelKeyOperation);
            this.groupBox14.Controls.Add(this._uiCommandLevelKeyOperation);
            this.groupBox14.Controls.Add(this._uiApplyKeyOperationButton);
            resources.ApplyResources(this.groupBox14, "groupBox14");
            this.groupBox14.Name = "groupBox14";
            this.groupBox14.TabStop = false;
            // 
            // _uiSettingLevelKeyOperation
            // 
            resources.ApplyResources(this._uiSettingLevelKeyOperation, "_uiSettingLevelKeyOperation");
            this._uiSettingLevelKeyOperation.Name = "_uiSettingLevelKeyOperation";
            // 
            // _uiCommandLevelKeyOperation
            // 
            resources.ApplyResources(this._uiCommandLevelKeyOperation, "_uiCommandLevelKeyOperation");
            this._uiCommandLevelKeyOperation.Name = "_uiCommandLevelKeyOperation";
            // 
            // _uiApplyKeyOperationButton
            // 
            resources.ApplyResources(this._uiApplyKeyOperationButton, "_uiApplyKeyOperationButton");
            this._uiApplyKeyOperationButton.Name = "_uiApplyKeyOperationButton";
            this._uiApplyKeyOperationButton.UseVisualStyleBackColor = true;
            this._uiApplyKeyOperationButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // ultraLabel1
            // 
            resources.ApplyResources(this.ultraLabel1, "ultraLabel1");
            this.ultraLabel1.Name = "ultraLabel1";
            // 
            // Close
            // 
            resources.ApplyResources(this.Close, "Close");
            this.Close.Name = "Close";
            this.Close.UseVisualStyleBackColor = true;
            this.Close.Click += new System.EventHandler(this._uiButtonCancel_Click);
            // 
            // _uiDeviceListCombo
            // 
            this._uiDeviceListCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiDeviceListCombo.FormattingEnabled = true;
            resources.ApplyResources(this._uiDeviceListCombo, "_uiDeviceListCombo");
            this._uiDeviceListCombo.Name = "_uiDeviceListCombo";
            this._uiDeviceListCombo.SelectedIndexChanged += new System.EventHandler(this._uiDeviceListCombo_SelectedIndexChanged);
            // 
            // _uiModeRestrictionCombo
            // 
            this._uiModeRestrictionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiModeRestrictionCombo.FormattingEnabled = true;
            this._uiModeRestrictionCombo.Items.AddRange(new object[] {
            resources.GetString("_uiModeRestrictionCombo.Items"),
            resources.GetString("_uiModeRestrictionCombo.Items1"),
            resources.GetString("_uiModeRestrictionCombo.Items2")});
            resources.ApplyResources(this._uiModeRestrictionCombo, "_uiModeRestrictionCombo");
            this._uiModeRestrictionCombo.Name = "_uiModeRestrictionCombo";
            // 
            // ultraLabel2
            // 
            resources.ApplyResources(this.ultraLabel2, "ultraLabel2");
            this.ultraLabel2.Name = "ultraLabel2";
            // 
            // ultraLabel3
            // 
            resources.ApplyResources(this.ultraLabel3, "ultraLabel3");
            this.ultraLabel3.Name = "ultraLabel3";
            // 
            // ultraLabel4
            // 
            resources.ApplyResources(this.ultraLabel4, "ultraLabel4");
            this.ultraLabel4.Name = "ultraLabel4";
            // 
            // ultraLabel5
            // 
            resources.ApplyResources(this.ultraLabel5, "ultraLabel5");
            this.ultraLabel5.Name = "ultraLabel5";
            // 
            // _uiCoolHighLimit
            // 
            resources.ApplyResources(this._uiCoolHighLimit, "_uiCoolHighLimit");
            this._uiCoolHighLimit.Name = "_uiCoolHighLimit";
            // 
            // _uiCoolLowLimit
            // 
            resources.ApplyResources(this._uiCoolLowLimit, "_uiCoolLowLimit");
            this._uiCoolLowLimit.Name = "_uiCoolLowLimit";
            // 
            // _uiHeatHighLimit
            // 
            resources.ApplyResources(this._uiHeatHighLimit, "_uiHeatHighLimit");
            this._uiHeatHighLimit.Name = "_uiHeatHighLimit";
            // 
            // _uiHeatLowLimit
            // 
            resources.ApplyResources(this._uiHeatLowLimit, "_uiHeatLowLimit");
            this._uiHeatLowLimit.Name = "_uiHeatLowLimit";
            // 
            // _uiOutdootModeLimitGroup
            // 
            this._uiOutdootModeLimitGroup.Controls.Add(this._uiOutdoorLevelCombo);
            this._uiOutdootModeLimitGroup.Controls.Add(this._uiSettingLevelOutdoor);
            this._uiOutdootModeLimitGroup.Controls.Add(this._uiCommandLevelOutdoor);
            this._uiOutdootModeLimitGroup.Controls.Add(this._uiApplyOutdoorButton);
            resources.ApplyResources(this._uiOutdootModeLimitGroup, "_uiOutdootModeLimitGroup");
            this._uiOutdootModeLimitGroup.Name = "_uiOutdootModeLimitGroup";
            this._uiOutdootModeLimitGroup.TabStop = false;
            // 
            // _uiOutdoorLevelCombo
            // 
            this._uiOutdoorLevelCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiOutdoorLevelCombo.FormattingEnabled = true;
            this._uiOutdoorLevelCombo.Items.AddRange(new object[] {
            resources.GetString("_uiOutdoorLevelCombo.Items"),
            resources.GetString("_uiOutdoorLevelCombo.Items1"),
            resources.GetString("_uiOutdoorLevelCombo.Items2")});
            resources.ApplyResources(this._uiOutdoorLevelCombo, "_uiOutdoorLevelCombo");
            this._uiOutdoorLevelCombo.Name = "_uiOutdoorLevelCombo";
            // 
            // _uiSettingLevelOutdoor
            // 
            resources.ApplyResources(this._uiSettingLevelOutdoor, "_uiSettingLevelOutdoor");
            this._uiSettingLevelOutdoor.Name = "_uiSettingLevelOutdoor";
            // 
            // _uiCommandLevelOutdoor
            // 
            resources.ApplyResources(this._uiCommandLevelOutdoor, "_uiCommandLevelOutdoor");
            this._uiCommandLevelOutdoor.Name = "_uiCommandLevelOutdoor";
            // 
            // _uiApplyOutdoorButton
            // 
            resources.ApplyResources(this._uiApplyOutdoorButton, "_uiApplyOutdoorButton");
            this._uiApplyOutdoorButton.Name = "_uiApplyOutdoorButton";
            this._uiApplyOutdoorButton.UseVisualStyleBackColor = true;
            this._uiApplyOutdoorButton.MouseClick += new System.Windows.Forms.MouseEventHandler(this._uiApplyButton_MouseClick);
            // 
            // LevelControlView
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this._uiOutdootModeLimitGroup);
            this.Controls.Add(this._uiDeviceListCombo);
            this.Controls.Add(this.Close);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this.groupBox14);
            this.Controls.Add(this.groupBox13);
            this.Controls.Add(this.groupBox12);
            this.Controls.Add(this.groupBox11);
            this.Controls.Add(this.groupBox10);
            this.Controls.Add(this.groupBox9);
            this.Controls.Add(this.groupBox8);
            this.Controls.Add(this.groupBox6);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.ultraLabel17);
            this.Controls.Add(this.ultraLabel16);
            this.Controls.Add(this.ultraLabel8);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "LevelControlView";
            this.Load += new System.EventHandler(this.LevelControlView_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.groupBox8.ResumeLayout(false);
            this.groupBox8.PerformLayout();
            this.groupBox9.ResumeLayout(false);
            this.groupBox9.PerformLayout();
            this.groupBox10.ResumeLayout(false);
            this.groupBox10.PerformLayout();
            this.groupBox11.ResumeLayout(false);
            this.groupBox11.PerformLayout();
            this.groupBox12.ResumeLayout(false);
            this.groupBox12.PerformLayout();
            this.groupBox13.ResumeLayout(false);
            this.groupBox13.PerformLayout();
            this.groupBox14.ResumeLayout(false);
            this.groupBox14.PerformLayout();
            this._uiOutdootModeLimitGroup.ResumeLayout(false);
            this._uiOutdootModeLimitGroup.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox _uiSettingLevelEntire;
        private System.Windows.Forms.TextBox _uiCommandLevelEntire;
        private System.Windows.Forms.Button _uiApplyEntireButton;
        private Infragistics.Win.Misc.UltraLabel ultraLabel8;
        private Infragistics.Win.Misc.UltraLabel ultraLabel16;
        private Infragistics.Win.Misc.UltraLabel ultraLabel17;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.TextBox _uiSettingLevelOnOff;
        private System.Windows.Forms.TextBox _uiCommandLevelOnOff;
        private System.Windows.Forms.Button _uiApplyOnOffButton;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.TextBox _uiSettingLevelOpMode;
        private System.Windows.Forms.TextBox _uiCommandLevelOpMode;
        private System.Windows.Forms.Button _uiApplyOpModeButton;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.TextBox _uiSettingLevelFanSpeed;
        private System.Windows.Forms.TextBox _uiCommandLevelFanSpeed;
        private System.Windows.Forms.Button _uiApplyFanSpeedButton;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.TextBox _uiSettingLevelFanDirection;
        private System.Windows.Forms.TextBox _uiCommandLevelFanDirection;
        private System.Windows.Forms.Button _uiApplyFanDirectionButton;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.TextBox _uiSettingLevelTargetTemp;
        private System.Windows.Forms.TextBox _uiCommandLevelTargetTemp;
        private System.Windows.Forms.Button _uiApplyTargetTempButton;
        private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.TextBox _uiSettingLevelModeRestriction;
        private System.Windows.Forms.TextBox _uiCommandLevelModeRestriction;
        private System.Windows.Forms.Button _uiApplyModeRestrictButton;
        private System.Windows.Forms.GroupBox groupBox9;
        private System.Windows.Forms.TextBox _uiSettingLevelCoolHighLimit;
        private System.Windows.Forms.TextBox _uiCommandLevelCoolHighLimit;
        private System.Windows.Forms.Button _uiApplyCoolHighLimitButton;
        private System.Windows.Forms.GroupBox groupBox10;
        private System.Windows.Forms.TextBox _uiSettingLevelCoolLowLimit;
        private System.Windows.Forms.TextBox _uiCommandLevelCoolLowLimit;
        private System.Windows.Forms.Button _uiApplyCoolLowLimitButton;
        private System.Windows.Forms.GroupBox groupBox11;
        private System.Windows.Forms.TextBox _uiSettingLevelHeatHighLimit;
        private System.Windows.Forms.TextBox _uiCommandLevelHeatHighLimit;
        private System.Windows.Forms.Button _uiApplyHeatHighLimitButton;
        private System.Windows.Forms.GroupBox groupBox12;
        private System.Windows.Forms.TextBox _uiSettingLevelHeatLowLimit;
        private System.Windows.Forms.TextBox _uiCommandLevelHeatLowLimit;
        private System.Windows.Forms.Button _uiApplyHeatLowLimitButton;
        private System.Windows.Forms.GroupBox groupBox13;
        private System.Windows.Forms.TextBox _uiSettingLevelContactControl;
        private System.Windows.Forms.TextBox _uiCommandLevelContactControl;
        private System.Windows.Forms.Button _uiApplyContactControlButton;
        private System.Windows.Forms.GroupBox groupBox14;
        private System.Windows.Forms.TextBox _uiSettingLevelKeyOperation;
        private System.Windows.Forms.TextBox _uiCommandLevelKeyOperation;
        private System.Windows.Forms.Button _uiApplyKeyOperationButton;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private System.Windows.Forms.Button Close;
        private System.Windows.Forms.ComboBox _uiDeviceListCombo;
        private System.Windows.Forms.ComboBox _uiModeRestrictionCombo;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private System.Windows.Forms.TextBox _uiCoolHighLimit;
        private System.Windows.Forms.TextBox _uiCoolLowLimit;
        private System.Windows.Forms.TextBox _uiHeatHighLimit;
        private System.Windows.Forms.TextBox _uiHeatLowLimit;
        private System.Windows.Forms.GroupBox _uiOutdootModeLimitGroup;
        private System.Windows.Forms.ComboBox _uiOutdoorLevelCombo;
        private System.Windows.Forms.TextBox _uiSettingLevelOutdoor;
        private System.Windows.Forms.TextBox _uiCommandLevelOutdoor;
        private System.Windows.Forms.Button _uiApplyOutdoorButton;
    }
}
