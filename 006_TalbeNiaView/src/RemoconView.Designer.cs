namespace TalbeNia.View
{
    partial class RemoconView
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RemoconView));
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._uiOperDryButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperFanButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperHeatButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperCoolButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperAutoButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this._uiFanHighButton = new Infragistics.Win.Misc.UltraButton();
            this._uiFanMiddleButton = new Infragistics.Win.Misc.UltraButton();
            this._uiFanLowButton = new Infragistics.Win.Misc.UltraButton();
            this._uiFanAutoButton = new Infragistics.Win.Misc.UltraButton();
            this._gbSetTemp = new System.Windows.Forms.GroupBox();
            this._uiTempTextBox = new System.Windows.Forms.RichTextBox();
            this._uiTempDownButton = new Infragistics.Win.Misc.UltraButton();
            this._uiTempUpButton = new Infragistics.Win.Misc.UltraButton();
            this.CheckBox_AllSelect = new System.Windows.Forms.CheckBox();
            this._uiOnButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOffButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this._uiOperAutoVentButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperSleepButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperAirFreshButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperExchangeVentButton = new Infragistics.Win.Misc.UltraButton();
            this._uiOperNormalVentButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this._uiWaterTempTextBox = new System.Windows.Forms.RichTextBox();
            this._uiHeatTempDown = new Infragistics.Win.Misc.UltraButton();
            this._uiWaterTempUp = new Infragistics.Win.Misc.UltraButton();
            this._uiWaterOffButton = new Infragistics.Win.Misc.UltraButton();
            this._uiWaterOnButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this._uiHydroForceButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroPowerButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroNormalButton = new Infragistics.Win.Misc.UltraButton();
            this._uiHydroSaveButton = new Infragistics.Win.Misc.UltraButton();
            this._uiResetButton = new Infragistics.Win.Misc.UltraButton();
            this.groupBox7 = new System.Windows.Forms.GroupBox();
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
            this._uiUnitList = new TalbeNia.View.MultiSelectListView();
            this._btnCoolLowerClear = new System.Windows.Forms.Button();
            this._btnCoolUpperClear = new System.Windows.Forms.Button();
            this._btnHeatLowerClear = new System.Windows.Forms.Button();
            this._btnHeatUpperClear = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.groupBox12 = new System.Windows.Forms.GroupBox();
            this._uiSettingTempSensor = new Infragistics.Win.Misc.UltraButton();
            this._uiOpenLimitControlButton = new Infragistics.Win.Misc.UltraButton();
            this._uiComCheck = new Infragistics.Win.Misc.UltraButton();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this._gbSetTemp.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox7.SuspendLayout();
            this.groupBox11.SuspendLayout();
            this.groupBox8.SuspendLayout();
            this.groupBox9.SuspendLayout();
            this.groupBox10.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox12.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this._uiOperDryButton);
            this.groupBox1.Controls.Add(this._uiOperFanButton);
            this.groupBox1.Controls.Add(this._uiOperHeatButton);
            this.groupBox1.Controls.Add(this._uiOperCoolButton);
            this.groupBox1.Controls.Add(this._uiOperAutoButton);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // _uiOperDryButton
            // 
            this._uiOperDryButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperDryButton, "_uiOperDryButton");
            this._uiOperDryButton.Name = "_uiOperDryButton";
            this._uiOperDryButton.UseAppStyling = false;
            this._uiOperDryButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperDryButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperDryButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperFanButton
            // 
            this._uiOperFanButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperFanButton, "_uiOperFanButton");
            this._uiOperFanButton.Name = "_uiOperFanButton";
            this._uiOperFanButton.UseAppStyling = false;
            this._uiOperFanButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperFanButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperFanButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperHeatButton
            // 
            this._uiOperHeatButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperHeatButton, "_uiOperHeatButton");
            this._uiOperHeatButton.Name = "_uiOperHeatButton";
            this._uiOperHeatButton.UseAppStyling = false;
            this._uiOperHeatButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperHeatButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperHeatButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperCoolButton
            // 
            this._uiOperCoolButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperCoolButton, "_uiOperCoolButton");
            this._uiOperCoolButton.Name = "_uiOperCoolButton";
            this._uiOperCoolButton.UseAppStyling = false;
            this._uiOperCoolButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperCoolButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperCoolButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperAutoButton
            // 
            this._uiOperAutoButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperAutoButton, "_uiOperAutoButton");
            this._uiOperAutoButton.Name = "_uiOperAutoButton";
            this._uiOperAutoButton.UseAppStyling = false;
            this._uiOperAutoButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAutoButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAutoButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this._uiFanHighButton);
            this.groupBox2.Controls.Add(this._uiFanMiddleButton);
            this.groupBox2.Controls.Add(this._uiFanLowButton);
            this.groupBox2.Controls.Add(this._uiFanAutoButton);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // _uiFanHighButton
            // 
            this._uiFanHighButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiFanHighButton, "_uiFanHighButton");
            this._uiFanHighButton.Name = "_uiFanHighButton";
            this._uiFanHighButton.UseAppStyling = false;
            this._uiFanHighButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanHighButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanHighButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiFanMiddleButton
            // 
            this._uiFanMiddleButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiFanMiddleButton, "_uiFanMiddleButton");
            this._uiFanMiddleButton.Name = "_uiFanMiddleButton";
            this._uiFanMiddleButton.UseAppStyling = false;
            this._uiFanMiddleButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanMiddleButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanMiddleButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiFanLowButton
            // 
            this._uiFanLowButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiFanLowButton, "_uiFanLowButton");
            this._uiFanLowButton.Name = "_uiFanLowButton";
            this._uiFanLowButton.UseAppStyling = false;
            this._uiFanLowButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanLowButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanLowButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiFanAutoButton
            // 
            this._uiFanAutoButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiFanAutoButton, "_uiFanAutoButton");
            this._uiFanAutoButton.Name = "_uiFanAutoButton";
            this._uiFanAutoButton.UseAppStyling = false;
            this._uiFanAutoButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanAutoButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiFanAutoButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _gbSetTemp
            // 
            this._gbSetTemp.Controls.Add(this._uiTempTextBox);
            this._gbSetTemp.Controls.Add(this._uiTempDownButton);
            this._gbSetTemp.Controls.Add(this._uiTempUpButton);
            resources.ApplyResources(this._gbSetTemp, "_gbSetTemp");
            this._gbSetTemp.Name = "_gbSetTemp";
            this._gbSetTemp.TabStop = false;
            // 
            // _uiTempTextBox
            // 
            resources.ApplyResources(this._uiTempTextBox, "_uiTempTextBox");
            this._uiTempTextBox.Name = "_uiTempTextBox";
            this._uiTempTextBox.ReadOnly = true;
            // 
            // _uiTempDownButton
            // 
            appearance2.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance2.FontData, "appearance2.FontData");
            resources.ApplyResources(appearance2, "appearance2");
            appearance2.ForceApplyResources = "FontData|";
            this._uiTempDownButton.Appearance = appearance2;
            this._uiTempDownButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            resources.ApplyResources(this._uiTempDownButton, "_uiTempDownButton");
            this._uiTempDownButton.Name = "_uiTempDownButton";
            appearance3.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance3.FontData, "appearance3.FontData");
            resources.ApplyResources(appearance3, "appearance3");
            appearance3.ForceApplyResources = "FontData|";
            this._uiTempDownButton.PressedAppearance = appearance3;
            this._uiTempDownButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiTempDownButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiTempUpButton
            // 
            appearance7.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance7.FontData, "appearance7.FontData");
            resources.ApplyResources(appearance7, "appearance7");
            appearance7.ForceApplyResources = "FontData|";
            this._uiTempUpButton.Appearance = appearance7;
            this._uiTempUpButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            resources.ApplyResources(this._uiTempUpButton, "_uiTempUpButton");
            this._uiTempUpButton.Name = "_uiTempUpButton";
            appearance8.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance8.FontData, "appearance8.FontData");
            resources.ApplyResources(appearance8, "appearance8");
            appearance8.ForceApplyResources = "FontData|";
            this._uiTempUpButton.PressedAppearance = appearance8;
            this._uiTempUpButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiTempUpButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // CheckBox_AllSelect
            // 
            resources.ApplyResources(this.CheckBox_AllSelect, "CheckBox_AllSelect");
            this.CheckBox_AllSelect.Name = "CheckBox_AllSelect";
            this.CheckBox_AllSelect.UseVisualStyleBackColor = true;
            this.CheckBox_AllSelect.CheckStateChanged += new System.EventHandler(this.CheckBox_AllSelect_CheckStateChanged);
            // 
            // _uiOnButton
            // 
            this._uiOnButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOnButton, "_uiOnButton");
            this._uiOnButton.Name = "_uiOnButton";
            this._uiOnButton.UseAppStyling = false;
            this._uiOnButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOnButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOffButton
            // 
            this._uiOffButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOffButton, "_uiOffButton");
            this._uiOffButton.Name = "_uiOffButton";
            this._uiOffButton.UseAppStyling = false;
            this._uiOffButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOffButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this._uiOperAutoVentButton);
            this.groupBox4.Controls.Add(this._uiOperSleepButton);
            this.groupBox4.Controls.Add(this._uiOperAirFreshButton);
            this.groupBox4.Controls.Add(this._uiOperExchangeVentButton);
            this.groupBox4.Controls.Add(this._uiOperNormalVentButton);
            resources.ApplyResources(this.groupBox4, "groupBox4");
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.TabStop = false;
            // 
            // _uiOperAutoVentButton
            // 
            this._uiOperAutoVentButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperAutoVentButton, "_uiOperAutoVentButton");
            this._uiOperAutoVentButton.Name = "_uiOperAutoVentButton";
            this._uiOperAutoVentButton.UseAppStyling = false;
            this._uiOperAutoVentButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAutoVentButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAutoVentButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperSleepButton
            // 
            this._uiOperSleepButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperSleepButton, "_uiOperSleepButton");
            this._uiOperSleepButton.Name = "_uiOperSleepButton";
            this._uiOperSleepButton.UseAppStyling = false;
            this._uiOperSleepButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperSleepButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperSleepButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperAirFreshButton
            // 
            this._uiOperAirFreshButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperAirFreshButton, "_uiOperAirFreshButton");
            this._uiOperAirFreshButton.Name = "_uiOperAirFreshButton";
            this._uiOperAirFreshButton.UseAppStyling = false;
            this._uiOperAirFreshButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAirFreshButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperAirFreshButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperExchangeVentButton
            // 
            this._uiOperExchangeVentButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperExchangeVentButton, "_uiOperExchangeVentButton");
            this._uiOperExchangeVentButton.Name = "_uiOperExchangeVentButton";
            this._uiOperExchangeVentButton.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus;
            this._uiOperExchangeVentButton.UseAppStyling = false;
            this._uiOperExchangeVentButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperExchangeVentButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperExchangeVentButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiOperNormalVentButton
            // 
            this._uiOperNormalVentButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOperNormalVentButton, "_uiOperNormalVentButton");
            this._uiOperNormalVentButton.Name = "_uiOperNormalVentButton";
            this._uiOperNormalVentButton.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI;
            this._uiOperNormalVentButton.UseAppStyling = false;
            this._uiOperNormalVentButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperNormalVentButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOperNormalVentButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this._uiWaterTempTextBox);
            this.groupBox5.Controls.Add(this._uiHeatTempDown);
            this.groupBox5.Controls.Add(this._uiWaterTempUp);
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // _uiWaterTempTextBox
            // 
            resources.ApplyResources(this._uiWaterTempTextBox, "_uiWaterTempTextBox");
            this._uiWaterTempTextBox.Name = "_uiWaterTempTextBox";
            this._uiWaterTempTextBox.ReadOnly = true;
            // 
            // _uiHeatTempDown
            // 
            appearance17.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrow;
            resources.ApplyResources(appearance17.FontData, "appearance17.FontData");
            resources.ApplyResources(appearance17, "appearance17");
            appearance17.ForceApplyResources = "FontData|";
            this._uiHeatTempDown.Appearance = appearance17;
            this._uiHeatTempDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            resources.ApplyResources(this._uiHeatTempDown, "_uiHeatTempDown");
            this._uiHeatTempDown.Name = "_uiHeatTempDown";
            appearance18.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.downArrowPressed;
            resources.ApplyResources(appearance18.FontData, "appearance18.FontData");
            resources.ApplyResources(appearance18, "appearance18");
            appearance18.ForceApplyResources = "FontData|";
            this._uiHeatTempDown.PressedAppearance = appearance18;
            this._uiHeatTempDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHeatTempDown.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiWaterTempUp
            // 
            appearance19.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrow1;
            resources.ApplyResources(appearance19, "appearance19");
            resources.ApplyResources(appearance19.FontData, "appearance19.FontData");
            appearance19.ForceApplyResources = "|FontData";
            this._uiWaterTempUp.Appearance = appearance19;
            this._uiWaterTempUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            resources.ApplyResources(this._uiWaterTempUp, "_uiWaterTempUp");
            this._uiWaterTempUp.Name = "_uiWaterTempUp";
            appearance20.ImageBackground = global::TalbeNia.Remocon.Properties.Resources.upArrowPressed;
            resources.ApplyResources(appearance20.FontData, "appearance20.FontData");
            resources.ApplyResources(appearance20, "appearance20");
            appearance20.ForceApplyResources = "FontData|";
            this._uiWaterTempUp.PressedAppearance = appearance20;
            this._uiWaterTempUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiWaterTempUp.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiWaterOffButton
            // 
            this._uiWaterOffButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiWaterOffButton, "_uiWaterOffButton");
            this._uiWaterOffButton.Name = "_uiWaterOffButton";
            this._uiWaterOffButton.UseAppStyling = false;
            this._uiWaterOffButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiWaterOffButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiWaterOnButton
            // 
            this._uiWaterOnButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiWaterOnButton, "_uiWaterOnButton");
            this._uiWaterOnButton.Name = "_uiWaterOnButton";
            this._uiWaterOnButton.UseAppStyling = false;
            this._uiWaterOnButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiWaterOnButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this._uiHydroForceButton);
            this.groupBox6.Controls.Add(this._uiHydroPowerButton);
            this.groupBox6.Controls.Add(this._uiHydroNormalButton);
            this.groupBox6.Controls.Add(this._uiHydroSaveButton);
            resources.ApplyResources(this.groupBox6, "groupBox6");
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.TabStop = false;
            // 
            // _uiHydroForceButton
            // 
            this._uiHydroForceButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiHydroForceButton, "_uiHydroForceButton");
            this._uiHydroForceButton.Name = "_uiHydroForceButton";
            this._uiHydroForceButton.UseAppStyling = false;
            this._uiHydroForceButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroForceButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroForceButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiHydroPowerButton
            // 
            this._uiHydroPowerButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiHydroPowerButton, "_uiHydroPowerButton");
            this._uiHydroPowerButton.Name = "_uiHydroPowerButton";
            this._uiHydroPowerButton.UseAppStyling = false;
            this._uiHydroPowerButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroPowerButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroPowerButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiHydroNormalButton
            // 
            this._uiHydroNormalButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiHydroNormalButton, "_uiHydroNormalButton");
            this._uiHydroNormalButton.Name = "_uiHydroNormalButton";
            this._uiHydroNormalButton.UseAppStyling = false;
            this._uiHydroNormalButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroNormalButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroNormalButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiHydroSaveButton
            // 
            this._uiHydroSaveButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiHydroSaveButton, "_uiHydroSaveButton");
            this._uiHydroSaveButton.Name = "_uiHydroSaveButton";
            this._uiHydroSaveButton.UseAppStyling = false;
            this._uiHydroSaveButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroSaveButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiHydroSaveButton.Click += new System.EventHandler(this.ControlButton_Click);
            // 
            // _uiResetButton
            // 
            this._uiResetButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiResetButton, "_uiResetButton");
            this._uiResetButton.Name = "_uiResetButton";
            this._uiResetButton.UseAppStyling = false;
            this._uiResetButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiResetButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiResetButton.Click += new System.EventHandler(this._uiResetButton_Click);
            // 
            // groupBox7
            // 
            this.groupBox7.Controls.Add(this._uiComCheck);
            this.groupBox7.Controls.Add(this._uiResetButton);
            resources.ApplyResources(this.groupBox7, "groupBox7");
            this.groupBox7.Name = "groupBox7";
            this.groupBox7.TabStop = false;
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
            this._uiCoolUpperLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiCoolUpperLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiCoolLowerLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiCoolLowerLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiHeatLowerLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiHeatLowerLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiHeatUpperLimitDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            this._uiHeatUpperLimitUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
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
            // _uiUnitList
            // 
            this._uiUnitList.FullRowSelect = true;
            this._uiUnitList.HideSelection = false;
            resources.ApplyResources(this._uiUnitList, "_uiUnitList");
            this._uiUnitList.Name = "_uiUnitList";
            this._uiUnitList.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiUnitList.UseCompatibleStateImageBehavior = false;
            this._uiUnitList.View = System.Windows.Forms.View.Details;
            this._uiUnitList.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this._uiUnitList_ItemSelectionChanged);
            this._uiUnitList.Leave += new System.EventHandler(this._uiUnitList_Leave);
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
            // groupBox12
            // 
            this.groupBox12.Controls.Add(this._uiSettingTempSensor);
            this.groupBox12.Controls.Add(this._uiOpenLimitControlButton);
            resources.ApplyResources(this.groupBox12, "groupBox12");
            this.groupBox12.Name = "groupBox12";
            this.groupBox12.TabStop = false;
            // 
            // _uiSettingTempSensor
            // 
            this._uiSettingTempSensor.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiSettingTempSensor, "_uiSettingTempSensor");
            this._uiSettingTempSensor.Name = "_uiSettingTempSensor";
            this._uiSettingTempSensor.UseAppStyling = false;
            this._uiSettingTempSensor.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiSettingTempSensor.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiSettingTempSensor.Click += new System.EventHandler(this._uiSettingTempSensor_Click);
            // 
            // _uiOpenLimitControlButton
            // 
            this._uiOpenLimitControlButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiOpenLimitControlButton, "_uiOpenLimitControlButton");
            this._uiOpenLimitControlButton.Name = "_uiOpenLimitControlButton";
            this._uiOpenLimitControlButton.UseAppStyling = false;
            this._uiOpenLimitControlButton.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiOpenLimitControlButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiOpenLimitControlButton.Click += new System.EventHandler(this._uiTempLimitControl_Click);
            // 
            // _uiComCheck
            // 
            this._uiComCheck.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button2001Toolbar;
            resources.ApplyResources(this._uiComCheck, "_uiComCheck");
            this._uiComCheck.Name = "_uiComCheck";
            this._uiComCheck.UseAppStyling = false;
            this._uiComCheck.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this._uiComCheck.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this._uiComCheck.Click += new System.EventHandler(this._uiComCheck_Click);
            // 
            // RemoconView
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox12);
            this.Controls.Add(this.groupBox7);
            this.Controls.Add(this.groupBox8);
            this.Controls.Add(this.groupBox6);
            this.Controls.Add(this._uiWaterOffButton);
            this.Controls.Add(this._uiWaterOnButton);
            this.Controls.Add(this.groupBox10);
            this.Controls.Add(this.groupBox9);
            this.Controls.Add(this.groupBox11);
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this._uiOffButton);
            this.Controls.Add(this._uiOnButton);
            this.Controls.Add(this.CheckBox_AllSelect);
            this.Controls.Add(this._gbSetTemp);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this._uiUnitList);
            this.Controls.Add(this.groupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RemoconView";
            this.ShowInTaskbar = false;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.RemoteControllerUI_FormClosing);
            this.Load += new System.EventHandler(this.RemoconView_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this._gbSetTemp.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.groupBox5.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.groupBox7.ResumeLayout(false);
            this.groupBox11.ResumeLayout(false);
            this.groupBox8.ResumeLayout(false);
            this.groupBox9.ResumeLayout(false);
            this.groupBox10.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox12.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        public MultiSelectListView _uiUnitList;
        private System.Windows.Forms.GroupBox groupBox1;
        private Infragistics.Win.Misc.UltraButton _uiOperAutoButton;
        private Infragistics.Win.Misc.UltraButton _uiOperCoolButton;
        private Infragistics.Win.Misc.UltraButton _uiOperHeatButton;
        private Infragistics.Win.Misc.UltraButton _uiOperFanButton;
        private Infragistics.Win.Misc.UltraButton _uiOperDryButton;
        private System.Windows.Forms.GroupBox groupBox2;
        private Infragistics.Win.Misc.UltraButton _uiFanHighButton;
        private Infragistics.Win.Misc.UltraButton _uiFanMiddleButton;
        private Infragistics.Win.Misc.UltraButton _uiFanLowButton;
        private Infragistics.Win.Misc.UltraButton _uiFanAutoButton;
        private System.Windows.Forms.GroupBox _gbSetTemp;
        private Infragistics.Win.Misc.UltraButton _uiTempUpButton;
        private Infragistics.Win.Misc.UltraButton _uiTempDownButton;
        private System.Windows.Forms.RichTextBox _uiTempTextBox;
        private System.Windows.Forms.CheckBox CheckBox_AllSelect;
        private Infragistics.Win.Misc.UltraButton _uiOnButton;
        private Infragistics.Win.Misc.UltraButton _uiOffButton;
        private System.Windows.Forms.GroupBox groupBox4;
        private Infragistics.Win.Misc.UltraButton _uiOperAutoVentButton;
        private Infragistics.Win.Misc.UltraButton _uiOperSleepButton;
        private Infragistics.Win.Misc.UltraButton _uiOperAirFreshButton;
        private Infragistics.Win.Misc.UltraButton _uiOperExchangeVentButton;
        private Infragistics.Win.Misc.UltraButton _uiOperNormalVentButton;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.RichTextBox _uiWaterTempTextBox;
        private Infragistics.Win.Misc.UltraButton _uiHeatTempDown;
        private Infragistics.Win.Misc.UltraButton _uiWaterTempUp;
        private Infragistics.Win.Misc.UltraButton _uiWaterOffButton;
        private Infragistics.Win.Misc.UltraButton _uiWaterOnButton;
        private System.Windows.Forms.GroupBox groupBox6;
        private Infragistics.Win.Misc.UltraButton _uiHydroForceButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroPowerButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroNormalButton;
        private Infragistics.Win.Misc.UltraButton _uiHydroSaveButton;
        private Infragistics.Win.Misc.UltraButton _uiResetButton;
        private System.Windows.Forms.GroupBox groupBox7;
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
        private System.Windows.Forms.GroupBox groupBox12;
        private Infragistics.Win.Misc.UltraButton _uiOpenLimitControlButton;
        private Infragistics.Win.Misc.UltraButton _uiSettingTempSensor;
        private Infragistics.Win.Misc.UltraButton _uiComCheck;

    }
}
