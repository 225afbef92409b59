namespace TalbeNia.View
{
    partial class OptionDialog
    {
        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OptionDialog));
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.ValueListItem valueListItem1 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem2 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem3 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem4 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem5 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem6 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem12 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem11 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem7 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem8 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem9 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.ValueListItem valueListItem10 = new Infragistics.Win.ValueListItem();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            this.ultraPanel1 = new Infragistics.Win.Misc.UltraPanel();
            this._uiPressureGroup = new System.Windows.Forms.GroupBox();
            this._uiRadiokgfcm2 = new System.Windows.Forms.RadioButton();
            this._uiRadiokPa = new System.Windows.Forms.RadioButton();
            this._uiRadioPsi = new System.Windows.Forms.RadioButton();
            this._uiPowerGroup = new System.Windows.Forms.GroupBox();
            this._uiRadioBtu = new System.Windows.Forms.RadioButton();
            this._uiRadiokW = new System.Windows.Forms.RadioButton();
            this._uiTempUnitGroup = new System.Windows.Forms.GroupBox();
            this._uiRadioFahrenheit = new System.Windows.Forms.RadioButton();
            this._uiRadioCelcius = new System.Windows.Forms.RadioButton();
            this._uiUnitOfMeasure = new Infragistics.Win.Misc.UltraLabel();
            this._uiFolderSizeSelect = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this._uiExcelIntervalSelect = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this._uiExcelInterval = new Infragistics.Win.Misc.UltraLabel();
            this._uiFindFolderButton = new System.Windows.Forms.Button();
            this._uiRecordFolder = new Infragistics.Win.Misc.UltraLabel();
            this._uiRecordFolderPath = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this._uiAutoRecordCheck = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this._uiMaxFolderSize = new Infragistics.Win.Misc.UltraLabel();
            this._uiDataRecording = new Infragistics.Win.Misc.UltraLabel();
            this._uiReginalSetting = new Infragistics.Win.Misc.UltraLabel();
            this._uiLanguageCombo = new System.Windows.Forms.ComboBox();
            this._uiRegionComboBox = new System.Windows.Forms.ComboBox();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this._uiOKButton = new System.Windows.Forms.Button();
            this._uiCancelButton = new System.Windows.Forms.Button();
            this.ultraPanel1.ClientArea.SuspendLayout();
            this.ultraPanel1.SuspendLayout();
            this._uiPressureGroup.SuspendLayout();
            this._uiPowerGroup.SuspendLayout();
            this._uiTempUnitGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._uiFolderSizeSelect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiExcelIntervalSelect)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiRecordFolderPath)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiAutoRecordCheck)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraPanel1
            // 
            appearance2.BackColor = System.Drawing.Color.White;
            appearance2.BorderColor = System.Drawing.Color.DimGray;
            resources.ApplyResources(appearance2.FontData, "appearance2.FontData");
            resources.ApplyResources(appearance2, "appearance2");
            appearance2.ForceApplyResources = "FontData|";
            this.ultraPanel1.Appearance = appearance2;
            this.ultraPanel1.BorderStyle = Infragistics.Win.UIElementBorderStyle.WindowsVista;
            // 
            // ultraPanel1.ClientArea
            // 
            this.ultraPanel1.ClientArea.Controls.Add(this._uiPressureGroup);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiPowerGroup);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiTempUnitGroup);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiUnitOfMeasure);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiFolderSizeSelect);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiExcelIntervalSelect);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiExcelInterval);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiFindFolderButton);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiRecordFolder);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiRecordFolderPath);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiAutoRecordCheck);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiMaxFolderSize);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiDataRecording);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiReginalSetting);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiLanguageCombo);
            this.ultraPanel1.ClientArea.Controls.Add(this._uiRegionComboBox);
            this.ultraPanel1.ClientArea.Controls.Add(this.ultraLabel2);
            this.ultraPanel1.ClientArea.Controls.Add(this.ultraLabel1);
            resources.ApplyResources(this.ultraPanel1, "ultraPanel1");
            this.ultraPanel1.Name = "ultraPanel1";
            // 
            // _uiPressureGroup
            // 
            this._uiPressureGroup.Controls.Add(this._uiRadiokgfcm2);
            this._uiPressureGroup.Controls.Add(this._uiRadiokPa);
            this._uiPressureGroup.Controls.Add(this._uiRadioPsi);
            resources.ApplyResources(this._uiPressureGroup, "_uiPressureGroup");
            this._uiPressureGroup.Name = "_uiPressureGroup";
            this._uiPressureGroup.TabStop = false;
            // 
            // _uiRadiokgfcm2
            // 
            resources.ApplyResources(this._uiRadiokgfcm2, "_uiRadiokgfcm2");
            this._uiRadiokgfcm2.Name = "_uiRadiokgfcm2";
            this._uiRadiokgfcm2.TabStop = true;
            this._uiRadiokgfcm2.UseVisualStyleBackColor = true;
            // 
            // _uiRadiokPa
            // 
            resources.ApplyResources(this._uiRadiokPa, "_uiRadiokPa");
            this._uiRadiokPa.Name = "_uiRadiokPa";
            this._uiRadiokPa.TabStop = true;
            this._uiRadiokPa.UseVisualStyleBackColor = true;
            // 
            // _uiRadioPsi
            // 
            resources.ApplyResources(this._uiRadioPsi, "_uiRadioPsi");
            this._uiRadioPsi.Name = "_uiRadioPsi";
            this._uiRadioPsi.TabStop = true;
            this._uiRadioPsi.UseVisualStyleBackColor = true;
            // 
            // _uiPowerGroup
            // 
            this._uiPowerGroup.Controls.Add(this._uiRadioBtu);
            this._uiPowerGroup.Controls.Add(this._uiRadiokW);
            resources.ApplyResources(this._uiPowerGroup, "_uiPowerGroup");
            this._uiPowerGroup.Name = "_uiPowerGroup";
            this._uiPowerGroup.TabStop = false;
            // 
            // _uiRadioBtu
            // 
            resources.ApplyResources(this._uiRadioBtu, "_uiRadioBtu");
            this._uiRadioBtu.Name = "_uiRadioBtu";
            this._uiRadioBtu.TabStop = true;
            this._uiRadioBtu.UseVisualStyleBackColor = true;
            // 
            // _uiRadiokW
            // 
            resources.ApplyResources(this._uiRadiokW, "_uiRadiokW");
            this._uiRadiokW.Name = "_uiRadiokW";
            this._uiRadiokW.TabStop = true;
            this._uiRadiokW.UseVisualStyleBackColor = true;
            // 
            // _uiTempUnitGroup
            // 
            this._uiTempUnitGroup.Controls.Add(this._uiRadioFahrenheit);
            this._uiTempUnitGroup.Controls.Add(this._uiRadioCelcius);
            resources.ApplyResources(this._uiTempUnitGroup, "_uiTempUnitGroup");
            this._uiTempUnitGroup.Name = "_uiTempUnitGroup";
            this._uiTempUnitGroup.TabStop = false;
            // 
            // _uiRadioFahrenheit
            // 
            resources.ApplyResources(this._uiRadioFahrenheit, "_uiRadioFahrenheit");
            this._uiRadioFahrenheit.Name = "_uiRadioFahrenheit";
            this._uiRadioFahrenheit.UseVisualStyleBackColor = true;
            // 
            // _uiRadioCelcius
            // 
            resources.ApplyResources(this._uiRadioCelcius, "_uiRadioCelcius");
            this._uiRadioCelcius.Name = "_uiRadioCelcius";
            this._uiRadioCelcius.UseVisualStyleBackColor = true;
            // 
            // _uiUnitOfMeasure
            // 
            appearance1.BackColor = System.Drawing.SystemColors.ButtonFace;
            appearance1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance1, "appearance1");
            resources.ApplyResources(appearance1.FontData, "appearance1.FontData");
            appearance1.ForceApplyResources = "FontData|";
            this._uiUnitOfMeasure.Appearance = appearance1;
            resources.ApplyResources(this._uiUnitOfMeasure, "_uiUnitOfMeasure");
            this._uiUnitOfMeasure.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiUnitOfMeasure.Name = "_uiUnitOfMeasure";
            // 
            // _uiFolderSizeSelect
            // 
            this._uiFolderSizeSelect.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            valueListItem1.DataValue = 100;
            resources.ApplyResources(valueListItem1, "valueListItem1");
            valueListItem1.ForceApplyResources = "";
            valueListItem2.DataValue = 250;
            resources.ApplyResources(valueListItem2, "valueListItem2");
            valueListItem2.ForceApplyResources = "";
            valueListItem3.DataValue = 500;
            resources.ApplyResources(valueListItem3, "valueListItem3");
            valueListItem3.ForceApplyResources = "";
            valueListItem4.DataValue = 1024;
            resources.ApplyResources(valueListItem4, "valueListItem4");
            valueListItem4.ForceApplyResources = "";
            valueListItem5.DataValue = 2048;
            resources.ApplyResources(valueListItem5, "valueListItem5");
            valueListItem5.ForceApplyResources = "";
            valueListItem6.DataValue = 10240;
            resources.ApplyResources(valueListItem6, "valueListItem6");
            valueListItem6.ForceApplyResources = "";
            valueListItem12.DataValue = 10240000;
            resources.ApplyResources(valueListItem12, "valueListItem12");
            valueListItem12.ForceApplyResources = "";
            this._uiFolderSizeSelect.Items.AddRange(new Infragistics.Win.ValueListItem[] {
            valueListItem1,
            valueListItem2,
            valueListItem3,
            valueListItem4,
            valueListItem5,
            valueListItem6,
            valueListItem12});
            resources.ApplyResources(this._uiFolderSizeSelect, "_uiFolderSizeSelect");
            this._uiFolderSizeSelect.Name = "_uiFolderSizeSelect";
            // 
            // _uiExcelIntervalSelect
            // 
            this._uiExcelIntervalSelect.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            valueListItem11.DataValue = 3;
            resources.ApplyResources(valueListItem11, "valueListItem11");
            valueListItem11.ForceApplyResources = "";
            valueListItem7.DataValue = 5;
            resources.ApplyResources(valueListItem7, "valueListItem7");
            valueListItem7.ForceApplyResources = "";
            valueListItem8.DataValue = 10;
            resources.ApplyResources(valueListItem8, "valueListItem8");
            valueListItem8.ForceApplyResources = "";
            valueListItem9.DataValue = 30;
            resources.ApplyResources(valueListItem9, "valueListItem9");
            valueListItem9.ForceApplyResources = "";
            valueListItem10.DataValue = 60;
            resources.ApplyResources(valueListItem10, "valueListItem10");
            valueListItem10.ForceApplyResources = "";
            this._uiExcelIntervalSelect.Items.AddRange(new Infragistics.Win.ValueListItem[] {
            valueListItem11,
            valueListItem7,
            valueListItem8,
            valueListItem9,
            valueListItem10});
            resources.ApplyResources(this._uiExcelIntervalSelect, "_uiExcelIntervalSelect");
            this._uiExcelIntervalSelect.Name = "_uiExcelIntervalSelect";
            // 
            // _uiExcelInterval
            // 
            appearance8.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(appearance8.FontData, "appearance8.FontData");
            appearance8.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance8, "appearance8");
            appearance8.ForceApplyResources = "FontData|";
            this._uiExcelInterval.Appearance = appearance8;
            resources.ApplyResources(this._uiExcelInterval, "_uiExcelInterval");
            this._uiExcelInterval.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiExcelInterval.Name = "_uiExcelInterval";
            // 
            // _uiFindFolderButton
            // 
            resources.ApplyResources(this._uiFindFolderButton, "_uiFindFolderButton");
            this._uiFindFolderButton.Name = "_uiFindFolderButton";
            this._uiFindFolderButton.UseVisualStyleBackColor = true;
            this._uiFindFolderButton.Click += new System.EventHandler(this._uiFindFolderButton_Click);
            // 
            // _uiRecordFolder
            // 
            appearance3.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(appearance3.FontData, "appearance3.FontData");
            appearance3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance3, "appearance3");
            appearance3.ForceApplyResources = "FontData|";
            this._uiRecordFolder.Appearance = appearance3;
            resources.ApplyResources(this._uiRecordFolder, "_uiRecordFolder");
            this._uiRecordFolder.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiRecordFolder.Name = "_uiRecordFolder";
            // 
            // _uiRecordFolderPath
            // 
            resources.ApplyResources(this._uiRecordFolderPath, "_uiRecordFolderPath");
            this._uiRecordFolderPath.Name = "_uiRecordFolderPath";
            this._uiRecordFolderPath.ReadOnly = true;
            // 
            // _uiAutoRecordCheck
            // 
            appearance5.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(appearance5.FontData, "appearance5.FontData");
            resources.ApplyResources(appearance5, "appearance5");
            appearance5.ForceApplyResources = "FontData|";
            this._uiAutoRecordCheck.Appearance = appearance5;
            this._uiAutoRecordCheck.BackColor = System.Drawing.Color.White;
            this._uiAutoRecordCheck.BackColorInternal = System.Drawing.Color.White;
            resources.ApplyResources(this._uiAutoRecordCheck, "_uiAutoRecordCheck");
            this._uiAutoRecordCheck.Name = "_uiAutoRecordCheck";
            // 
            // _uiMaxFolderSize
            // 
            appearance9.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(appearance9.FontData, "appearance9.FontData");
            appearance9.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance9, "appearance9");
            appearance9.ForceApplyResources = "FontData|";
            this._uiMaxFolderSize.Appearance = appearance9;
            resources.ApplyResources(this._uiMaxFolderSize, "_uiMaxFolderSize");
            this._uiMaxFolderSize.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiMaxFolderSize.Name = "_uiMaxFolderSize";
            // 
            // _uiDataRecording
            // 
            appearance10.BackColor = System.Drawing.SystemColors.ButtonFace;
            appearance10.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance10, "appearance10");
            resources.ApplyResources(appearance10.FontData, "appearance10.FontData");
            appearance10.ForceApplyResources = "FontData|";
            this._uiDataRecording.Appearance = appearance10;
            resources.ApplyResources(this._uiDataRecording, "_uiDataRecording");
            this._uiDataRecording.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiDataRecording.Name = "_uiDataRecording";
            // 
            // _uiReginalSetting
            // 
            appearance6.BackColor = System.Drawing.SystemColors.ButtonFace;
            appearance6.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance6, "appearance6");
            resources.ApplyResources(appearance6.FontData, "appearance6.FontData");
            appearance6.ForceApplyResources = "FontData|";
            this._uiReginalSetting.Appearance = appearance6;
            resources.ApplyResources(this._uiReginalSetting, "_uiReginalSetting");
            this._uiReginalSetting.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this._uiReginalSetting.Name = "_uiReginalSetting";
            // 
            // _uiLanguageCombo
            // 
            this._uiLanguageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiLanguageCombo.FormattingEnabled = true;
            resources.ApplyResources(this._uiLanguageCombo, "_uiLanguageCombo");
            this._uiLanguageCombo.Name = "_uiLanguageCombo";
            // 
            // _uiRegionComboBox
            // 
            this._uiRegionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._uiRegionComboBox.FormattingEnabled = true;
            resources.ApplyResources(this._uiRegionComboBox, "_uiRegionComboBox");
            this._uiRegionComboBox.Name = "_uiRegionComboBox";
            // 
            // ultraLabel2
            // 
            appearance4.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(appearance4.FontData, "appearance4.FontData");
            appearance4.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance4, "appearance4");
            appearance4.ForceApplyResources = "FontData|";
            this.ultraLabel2.Appearance = appearance4;
            resources.ApplyResources(this.ultraLabel2, "ultraLabel2");
            this.ultraLabel2.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this.ultraLabel2.Name = "ultraLabel2";
            // 
            // ultraLabel1
            // 
            appearance7.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(appearance7.FontData, "appearance7.FontData");
            appearance7.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(64)))), ((int)(((byte)(64)))), ((int)(((byte)(64)))));
            resources.ApplyResources(appearance7, "appearance7");
            appearance7.ForceApplyResources = "FontData|";
            this.ultraLabel1.Appearance = appearance7;
            resources.ApplyResources(this.ultraLabel1, "ultraLabel1");
            this.ultraLabel1.InnerBorderPadding = new System.Drawing.Size(8, 0);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.WrapText = false;
            // 
            // _uiOKButton
            // 
            resources.ApplyResources(this._uiOKButton, "_uiOKButton");
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.UseVisualStyleBackColor = true;
            this._uiOKButton.Click += new System.EventHandler(this._uiOKButton_Click);
            // 
            // _uiCancelButton
            // 
            resources.ApplyResources(this._uiCancelButton, "_uiCancelButton");
            this._uiCancelButton.Name = "_uiCancelButton";
            this._uiCancelButton.UseVisualStyleBackColor = true;
            this._uiCancelButton.Click += new System.EventHandler(this._uiCancelButton_Click);
            // 
            // OptionDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._uiCancelButton);
            this.Controls.Add(this._uiOKButton);
            this.Controls.Add(this.ultraPanel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "OptionDialog";
            this.ShowIcon = false;
            this.ultraPanel1.ClientArea.ResumeLayout(false);
            this.ultraPanel1.ClientArea.PerformLayout();
            this.ultraPanel1.ResumeLayout(false);
            this._uiPressureGroup.ResumeLayout(false);
            this._uiPressureGroup.PerformLayout();
            this._uiPowerGroup.ResumeLayout(false);
            this._uiPowerGroup.PerformLayout();
            this._uiTempUnitGroup.ResumeLayout(false);
            this._uiTempUnitGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._uiFolderSizeSelect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiExcelIntervalSelect)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiRecordFolderPath)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiAutoRecordCheck)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.Misc.UltraPanel ultraPanel1;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private System.Windows.Forms.Button _uiOKButton;
        private System.Windows.Forms.Button _uiCancelButton;
        private System.Windows.Forms.ComboBox _uiRegionComboBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private System.Windows.Forms.ComboBox _uiLanguageCombo;
        private Infragistics.Win.Misc.UltraLabel _uiReginalSetting;
        private Infragistics.Win.Misc.UltraLabel _uiExcelInterval;
        private System.Windows.Forms.Button _uiFindFolderButton;
        private Infragistics.Win.Misc.UltraLabel _uiRecordFolder;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor _uiRecordFolderPath;
        private Infragistics.Win.UltraWinEditors.UltraCheckEditor _uiAutoRecordCheck;
        private Infragistics.Win.Misc.UltraLabel _uiMaxFolderSize;
        private Infragistics.Win.Misc.UltraLabel _uiDataRecording;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor _uiExcelIntervalSelect;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor _uiFolderSizeSelect;
        private System.Windows.Forms.GroupBox _uiPressureGroup;
        private System.Windows.Forms.RadioButton _uiRadiokgfcm2;
        private System.Windows.Forms.RadioButton _uiRadiokPa;
        private System.Windows.Forms.RadioButton _uiRadioPsi;
        private System.Windows.Forms.GroupBox _uiPowerGroup;
        private System.Windows.Forms.RadioButton _uiRadioBtu;
        private System.Windows.Forms.RadioButton _uiRadiokW;
        private System.Windows.Forms.GroupBox _uiTempUnitGroup;
        private System.Windows.Forms.RadioButton _uiRadioFahrenheit;
        private System.Windows.Forms.RadioButton _uiRadioCelcius;
        private Infragistics.Win.Misc.UltraLabel _uiUnitOfMeasure;
    }
}
