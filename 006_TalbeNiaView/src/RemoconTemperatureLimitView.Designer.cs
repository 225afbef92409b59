namespace TalbeNia.View
{
    partial class RemoconTemperatureLimitView
    {
        /// <summary>
        /// 필수 디자이너 변수입니다.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 사용 중인 모든 리소스를 정리합니다.
        /// </summary>
        /// <param name="disposing">관리되는 리소스를 삭제해야 하면 true이고, 그렇지 않으면 false입니다.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form 디자이너에서 생성한 코드

        /// <summary>
        /// 디자이너 지원에 필요한 메서드입니다. 
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RemoconTemperatureLimitView));
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            this.CheckBox_AllSelect = new System.Windows.Forms.CheckBox();
            this._uiOperAutoVentButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperSleepButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperAirFreshButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperExchangeVentButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperNormalVentButton = new Infragistics.Win.Misc.UltraButton();
            this._uiWaterTempTextBox = new System.Windows.Forms.RichTextBox();
            this._uiHeatTempDown = new Infragistics.Win.Misc.UltraButton();
            this._uiWaterTempUp = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroForceButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroPowerButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroNormalButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroSaveButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox11 = new System.Windows.Forms.GroupBox();
            this._uiCoolUpperLimitTextBox = new System.Windows.Forms.RichTextBox();
            this._uiCoolUpperLimitDown = new Infragistics.Win.Misc.UltraButton();
            this._uiCoolUpperLimitUp = new Infragistics.Win.Misc.UltraButton();
            this.groupBox8 = new System.Windows.Forms.GroupBox();
            this._uiCoolLowerLimitTextBox = new System.Windows.Forms.RichTextBox();
            this._uiCoolLowerLimitDown = new Infragistics.Win.Misc.UltraButton();
            this._uiCoolLowerLimitUp = new Infragistics.Win.Misc.UltraButton();
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this._uiHeatLowerLimitTextBox = new System.Windows.Forms.RichTextBox();
            this._uiHeatLowerLimitDown = new Infragistics.Win.Misc.UltraButton();
            this._uiHeatLowerLimitUp = new Infragistics.Win.Misc.UltraButton();
            this.groupBox10 = new System.Windows.Forms.GroupBox();
            this._uiHeatUpperLimitTextBox = new System.Windows.Forms.RichTextBox();
            this._uiHeatUpperLimitDown = new Infragistics.Win.Misc.UltraButton();
            this._uiHeatUpperLimitUp = new Infragistics.Win.Misc.UltraButton();
            this._uiTempLimitUnitList = new MultiSelectListView();
            this._btnCoolLowerClear = new System.Windows.Forms.Button();
            this._btnCoolUpperClear = new System.Windows.Forms.Button();
            this._btnHeatLowerClear = new System.Windows.Forms.Button();
            this._btnHeatUpperClear = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._btnModeLimitClear = new System.Windows.Forms.Button();
            this.groupBox11.SuspendLayout();
            this.groupBox8.SuspendLayout();
            this.groupBox9.SuspendLayout();
            this.groupBox10.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // CheckBox_AllSelect
            // 
            resources.ApplyResources(this.CheckBox_AllSelect, "CheckBox_AllSelect");
            this.CheckBox_AllSelect.Name = "CheckBox_AllSelect";
            this.CheckBox_AllSelect.UseVisualStyleBackColor = true;
            this.CheckBox_AllSelect.CheckStateChanged += new System.EventHandler(this.CheckBox_AllSelect_CheckStateChanged);
            // 
            // _uiOperAutoVentButton
            // 
            resources.ApplyResources(this._uiOperAutoVentButton, "_uiOperAutoVentButton");
            this._uiOperAutoVentButton.Name = "_uiOperAutoVentButton";
            // 
            // _uiOperSleepButton
            // 
            resources.ApplyResources(this._uiOperSleepButton, "_uiOperSleepButton");
            this._uiOperSleepButton.Name = "_uiOperSleepButton";
            // 
            // _uiOperAirFreshButton
            // 
            resources.ApplyResources(this._uiOperAirFreshButton, "_uiOperAirFreshButton");
            this._uiOperAirFreshButton.Name = "_uiOperAirFreshButton";
            // 
            // _uiOperExchangeVentButton
            // 
            resources.ApplyResources(this._uiOperExchangeVentButton, "_uiOperExchangeVentButton");
            this._uiOperExchangeVentButton.Name = "_uiOperExchangeVentButton";
            // 
            // _uiOperNormalVentButton
            // 
            resources.ApplyResources(this._uiOperNormalVentButton, "_uiOperNormalVentButton");
            this._uiOperNormalVentButton.Name = "_uiOperNormalVentButton";
            // 
            // _uiWaterTempTextBox
            // 
            resources.ApplyResources(this._uiWaterTempTextBox, "_uiWaterTempTextBox");
            this._uiWaterTempTextBox.Name = "_uiWaterTempTextBox";
            // 
            // _uiHeatTempDown
            // 
            resources.ApplyResources(this._uiHeatTempDown, "_uiHeatTempDown");
            this._uiHeatTempDown.Name = "_uiHeatTempDown";
            // 
            // _uiWaterTempUp
            // 
            resources.ApplyResources(this._uiWaterTempUp, "_uiWaterTempUp");
            this._uiWaterTempUp.Name = "_uiWaterTempUp";
            // 
            // _uiHydroForceButton
            // 
            resources.ApplyResources(this._uiHydroForceButton, "_uiHydroForceButton");
            this._uiHydroForceButton.Name = "_uiHydroForceButton";
            // 
            // _uiHydroPowerButton
            // 
            resources.ApplyResources(this._uiHydroPowerButton, "_uiHydroPowerButton");
            this._uiHydroPowerButton.Name = "_uiHydroPowerButton";
            // 
            // _uiHydroNormalButton
            // 
            resources.ApplyResources(this._uiHydroNormalButton, "_uiHydroNormalButton");
            this._uiHydroNormalButton.Name = "_uiHydroNormalButton";
            // 
            // _uiHydroSaveButton
            // 
            resources.ApplyResources(this._uiHydroSaveButton, "_uiHydroSaveButton");
            this._uiHydroSaveButton.Name = "_uiHydroSaveButton";
            // 
            // groupBox11
            // 
            this.groupBox11.Controls.Add(this._uiCoolUpperLimitTextBox);
            this.groupBox11.Controls.Add(this._uiCoolUpperLimitDown);
            this.groupBox11.Controls.Add(this._uiCoolUpperLimitUp);
            resources.ApplyResources(this.groupBox11, "groupBox11");
            this.groupBox11.Name = "groupBox11";
            this.groupBox11.TabStop = false;
            // 
            // _uiCoolUpperLimitTextBox
            // 
            resources.ApplyResources(this._uiCoolUpperLimitTextBox, "_uiCoolUpperLimitTextBox");
            this._uiCoolUpperLimitTextBox.Name = "_uiCoolUpperLimitTextBox";
            this._uiCoolUpperLimitTextBox.ReadOnly = true;
            // 
            // _uiCoolUpperLimitDown
            // 
            appearance21.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance21.FontData, "appearance21.FontData");
            resources.ApplyResources(appearance21, "appearance21");
            appearance21.ForceApplyResources = "FontData|";
            this._uiCoolUpperLimitDown.Appearance = appearance21;
            this._uiCoolUpperLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiCoolUpperLimitDown, "_uiCoolUpperLimitDown");
            this._uiCoolUpperLimitDown.Name = "_uiCoolUpperLimitDown";
            appearance22.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance22.FontData, "appearance22.FontData");
            resources.ApplyResources(appearance22, "appearance22");
            appearance22.ForceApplyResources = "FontData|";
            this._uiCoolUpperLimitDown.PressedAppearance = appearance22;
            this._uiCoolUpperLimitDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiCoolUpperLimitDown.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiCoolUpperLimitUp
            // 
            appearance23.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance23, "appearance23");
            resources.ApplyResources(appearance23.FontData, "appearance23.FontData");
            appearance23.ForceApplyResources = "|FontData";
            this._uiCoolUpperLimitUp.Appearance = appearance23;
            this._uiCoolUpperLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiCoolUpperLimitUp, "_uiCoolUpperLimitUp");
            this._uiCoolUpperLimitUp.Name = "_uiCoolUpperLimitUp";
            appearance24.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance24.FontData, "appearance24.FontData");
            resources.ApplyResources(appearance24, "appearance24");
            appearance24.ForceApplyResources = "FontData|";
            this._uiCoolUpperLimitUp.PressedAppearance = appearance24;
            this._uiCoolUpperLimitUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiCoolUpperLimitUp.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox8
            // 
            this.groupBox8.Controls.Add(this._uiCoolLowerLimitTextBox);
            this.groupBox8.Controls.Add(this._uiCoolLowerLimitDown);
            this.groupBox8.Controls.Add(this._uiCoolLowerLimitUp);
            resources.ApplyResources(this.groupBox8, "groupBox8");
            this.groupBox8.Name = "groupBox8";
            this.groupBox8.TabStop = false;
            // 
            // _uiCoolLowerLimitTextBox
            // 
            resources.ApplyResources(this._uiCoolLowerLimitTextBox, "_uiCoolLowerLimitTextBox");
            this._uiCoolLowerLimitTextBox.Name = "_uiCoolLowerLimitTextBox";
            this._uiCoolLowerLimitTextBox.ReadOnly = true;
            // 
            // _uiCoolLowerLimitDown
            // 
            appearance5.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance5.FontData, "appearance5.FontData");
            resources.ApplyResources(appearance5, "appearance5");
            appearance5.ForceApplyResources = "FontData|";
            this._uiCoolLowerLimitDown.Appearance = appearance5;
            this._uiCoolLowerLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiCoolLowerLimitDown, "_uiCoolLowerLimitDown");
            this._uiCoolLowerLimitDown.Name = "_uiCoolLowerLimitDown";
            appearance6.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance6.FontData, "appearance6.FontData");
            resources.ApplyResources(appearance6, "appearance6");
            appearance6.ForceApplyResources = "FontData|";
            this._uiCoolLowerLimitDown.PressedAppearance = appearance6;
            this._uiCoolLowerLimitDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiCoolLowerLimitDown.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiCoolLowerLimitUp
            // 
            appearance1.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance1, "appearance1");
            resources.ApplyResources(appearance1.FontData, "appearance1.FontData");
            appearance1.ForceApplyResources = "|FontData";
            this._uiCoolLowerLimitUp.Appearance = appearance1;
            this._uiCoolLowerLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiCoolLowerLimitUp, "_uiCoolLowerLimitUp");
            this._uiCoolLowerLimitUp.Name = "_uiCoolLowerLimitUp";
            appearance4.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance4.FontData, "appearance4.FontData");
            resources.ApplyResources(appearance4, "appearance4");
            appearance4.ForceApplyResources = "FontData|";
            this._uiCoolLowerLimitUp.PressedAppearance = appearance4;
            this._uiCoolLowerLimitUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiCoolLowerLimitUp.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox9
            // 
            this.groupBox9.Controls.Add(this._uiHeatLowerLimitTextBox);
            this.groupBox9.Controls.Add(this._uiHeatLowerLimitDown);
            this.groupBox9.Controls.Add(this._uiHeatLowerLimitUp);
            resources.ApplyResources(this.groupBox9, "groupBox9");
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.TabStop = false;
            // 
            // _uiHeatLowerLimitTextBox
            // 
            resources.ApplyResources(this._uiHeatLowerLimitTextBox, "_uiHeatLowerLimitTextBox");
            this._uiHeatLowerLimitTextBox.Name = "_uiHeatLowerLimitTextBox";
            this._uiHeatLowerLimitTextBox.ReadOnly = true;
            // 
            // _uiHeatLowerLimitDown
            // 
            appearance9.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance9.FontData, "appearance9.FontData");
            resources.ApplyResources(appearance9, "appearance9");
            appearance9.ForceApplyResources = "FontData|";
            this._uiHeatLowerLimitDown.Appearance = appearance9;
            this._uiHeatLowerLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiHeatLowerLimitDown, "_uiHeatLowerLimitDown");
            this._uiHeatLowerLimitDown.Name = "_uiHeatLowerLimitDown";
            appearance10.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance10.FontData, "appearance10.FontData");
            resources.ApplyResources(appearance10, "appearance10");
            appearance10.ForceApplyResources = "FontData|";
            this._uiHeatLowerLimitDown.PressedAppearance = appearance10;
            this._uiHeatLowerLimitDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHeatLowerLimitDown.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiHeatLowerLimitUp
            // 
            appearance11.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance11, "appearance11");
            resources.ApplyResources(appearance11.FontData, "appearance11.FontData");
            appearance11.ForceApplyResources = "|FontData";
            this._uiHeatLowerLimitUp.Appearance = appearance11;
            this._uiHeatLowerLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiHeatLowerLimitUp, "_uiHeatLowerLimitUp");
            this._uiHeatLowerLimitUp.Name = "_uiHeatLowerLimitUp";
            appearance12.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance12.FontData, "appearance12.FontData");
            resources.ApplyResources(appearance12, "appearance12");
            appearance12.ForceApplyResources = "FontData|";
            this._uiHeatLowerLimitUp.PressedAppearance = appearance12;
            this._uiHeatLowerLimitUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHeatLowerLimitUp.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox10
            // 
            this.groupBox10.Controls.Add(this._uiHeatUpperLimitTextBox);
            this.groupBox10.Controls.Add(this._uiHeatUpperLimitDown);
            this.groupBox10.Controls.Add(this._uiHeatUpperLimitUp);
            resources.ApplyResources(this.groupBox10, "groupBox10");
            this.groupBox10.Name = "groupBox10";
            this.groupBox10.TabStop = false;
            // 
            // _uiHeatUpperLimitTextBox
            // 
            resources.ApplyResources(this._uiHeatUpperLimitTextBox, "_uiHeatUpperLimitTextBox");
            this._uiHeatUpperLimitTextBox.Name = "_uiHeatUpperLimitTextBox";
            this._uiHeatUpperLimitTextBox.ReadOnly = true;
            // 
            // _uiHeatUpperLimitDown
            // 
            appearance13.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance13.FontData, "appearance13.FontData");
            resources.ApplyResources(appearance13, "appearance13");
            appearance13.ForceApplyResources = "FontData|";
            this._uiHeatUpperLimitDown.Appearance = appearance13;
            this._uiHeatUpperLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiHeatUpperLimitDown, "_uiHeatUpperLimitDown");
            this._uiHeatUpperLimitDown.Name = "_uiHeatUpperLimitDown";
            appearance14.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance14.FontData, "appearance14.FontData");
            resources.ApplyResources(appearance14, "appearance14");
            appearance14.ForceApplyResources = "FontData|";
            this._uiHeatUpperLimitDown.PressedAppearance = appearance14;
            this._uiHeatUpperLimitDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHeatUpperLimitDown.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiHeatUpperLimitUp
            // 
            appearance15.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance15, "appearance15");
            resources.ApplyResources(appearance15.FontData, "appearance15.FontData");
            appearance15.ForceApplyResources = "|FontData";
            this._uiHeatUpperLimitUp.Appearance = appearance15;
            this._uiHeatUpperLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            resources.ApplyResources(this._uiHeatUpperLimitUp, "_uiHeatUpperLimitUp");
            this._uiHeatUpperLimitUp.Name = "_uiHeatUpperLimitUp";
            appearance16.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance16.FontData, "appearance16.FontData");
            resources.ApplyResources(appearance16, "appearance16");
            appearance16.ForceApplyResources = "FontData|";
            this._uiHeatUpperLimitUp.PressedAppearance = appearance16;
            this._uiHeatUpperLimitUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHeatUpperLimitUp.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiTempLimitUnitList
            // 
            this._uiTempLimitUnitList.FullRowSelect = true;
            this._uiTempLimitUnitList.HideSelection = false;
            resources.ApplyResources(this._uiTempLimitUnitList, "_uiTempLimitUnitList");
            this._uiTempLimitUnitList.Name = "_uiTempLimitUnitList";
            this._uiTempLimitUnitList.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiTempLimitUnitList.UseCompatibleStateImageBehavior = false;
            this._uiTempLimitUnitList.View = System.Windows.Forms.View.Details;
            this._uiTempLimitUnitList.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this._uiUnitList_ItemSelectionChanged);
            // 
            // _btnCoolLowerClear
            // 
            resources.ApplyResources(this._btnCoolLowerClear, "_btnCoolLowerClear");
            this._btnCoolLowerClear.Name = "_btnCoolLowerClear";
            this._btnCoolLowerClear.UseVisualStyleBackColor = true;
            this._btnCoolLowerClear.Click += new System.EventHandler(this._btnCoolLowerClear_Click);
            // 
            // _btnCoolUpperClear
            // 
            resources.ApplyResources(this._btnCoolUpperClear, "_btnCoolUpperClear");
            this._btnCoolUpperClear.Name = "_btnCoolUpperClear";
            this._btnCoolUpperClear.UseVisualStyleBackColor = true;
            this._btnCoolUpperClear.Click += new System.EventHandler(this._btnCoolUpperClear_Click);
            // 
            // _btnHeatLowerClear
            // 
            resources.ApplyResources(this._btnHeatLowerClear, "_btnHeatLowerClear");
            this._btnHeatLowerClear.Name = "_btnHeatLowerClear";
            this._btnHeatLowerClear.UseVisualStyleBackColor = true;
            this._btnHeatLowerClear.Click += new System.EventHandler(this._btnHeatLowerClear_Click);
            // 
            // _btnHeatUpperClear
            // 
            resources.ApplyResources(this._btnHeatUpperClear, "_btnHeatUpperClear");
            this._btnHeatUpperClear.Name = "_btnHeatUpperClear";
            this._btnHeatUpperClear.UseVisualStyleBackColor = true;
            this._btnHeatUpperClear.Click += new System.EventHandler(this._btnHeatUpperClear_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this._btnHeatLowerClear);
            this.groupBox3.Controls.Add(this._btnHeatUpperClear);
            this.groupBox3.Controls.Add(this._btnCoolUpperClear);
            this.groupBox3.Controls.Add(this._btnCoolLowerClear);
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this._btnModeLimitClear);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // _btnModeLimitClear
            // 
            resources.ApplyResources(this._btnModeLimitClear, "_btnModeLimitClear");
            this._btnModeLimitClear.Name = "_btnModeLimitClear";
            this._btnModeLimitClear.UseVisualStyleBackColor = true;
            this._btnModeLimitClear.Click += new System.EventHandler(this._btnModeLimitClear_Click);
            // 
            // RemoconTemperatureLimitView
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBox8);
            this.Controls.Add(this.groupBox10);
            this.Controls.Add(this.groupBox9);
            this.Controls.Add(this.groupBox11);
            this.Controls.Add(this.CheckBox_AllSelect);
            this.Controls.Add(this._uiTempLimitUnitList);
            this.Controls.Add(this.groupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RemoconTemperatureLimitView";
            this.ShowInTaskbar = false;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.RemoteControllerUI_FormClosing);
            this.groupBox11.ResumeLayout(false);
            this.groupBox8.ResumeLayout(false);
            this.groupBox9.ResumeLayout(false);
            this.groupBox10.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.CheckBox CheckBox_AllSelect;
        private Infragistics.Win.Misc.UltraButton _uiOperAutoVentButton;
        private Infragistics.Win.Misc.UltraButton _uiOperSleepButton;
        private Infragistics.Win.Misc.UltraButton _uiOperAirFreshButton;
        private Infragistics.Win.Misc.UltraButton _uiOperExchangeVentButton;
        private Infragistics.Win.Misc.UltraButton _uiOperNormalVentButton;
        private System.Windows.Forms.RichTextBox _uiWaterTempTextBox;
        public MultiSelectListView _uiTempLimitUnitList;
        private Infragistics.Win.Misc.UltraButton _uiHeatTempDown;
        private Infragistics.Win.Misc.UltraButton _uiWaterTempUp;
        private Infragistics.Win.Misc.UltraButton _uiHydroForceButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroPowerButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroNormalButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroSaveButton;
        private System.Windows.Forms.GroupBox groupBox11;
        private System.Windows.Forms.RichTextBox _uiCoolUpperLimitTextBox;
        private Infragistics.Win.Misc.UltraButton _uiCoolUpperLimitDown;
        private Infragistics.Win.Misc.UltraButton _uiCoolUpperLimitUp;
        private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.RichTextBox _uiCoolLowerLimitTextBox;
        private Infragistics.Win.Misc.UltraButton _uiCoolLowerLimitDown;
        private Infragistics.Win.Misc.UltraButton _uiCoolLowerLimitUp;
        private System.Windows.Forms.GroupBox groupBox9;
        private System.Windows.Forms.RichTextBox _uiHeatLowerLimitTextBox;
        private Infragistics.Win.Misc.UltraButton _uiHeatLowerLimitDown;
        private Infragistics.Win.Misc.UltraButton _uiHeatLowerLimitUp;
        private System.Windows.Forms.GroupBox groupBox10;
        private System.Windows.Forms.RichTextBox _uiHeatUpperLimitTextBox;
        private Infragistics.Win.Misc.UltraButton _uiHeatUpperLimitDown;
        private Infragistics.Win.Misc.UltraButton _uiHeatUpperLimitUp;
        private System.Windows.Forms.Button _btnCoolLowerClear;
        private System.Windows.Forms.Button _btnCoolUpperClear;
        private System.Windows.Forms.Button _btnHeatLowerClear;
        private System.Windows.Forms.Button _btnHeatUpperClear;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button _btnModeLimitClear;

    }
}
