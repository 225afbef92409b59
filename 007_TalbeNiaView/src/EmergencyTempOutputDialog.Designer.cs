namespace TalbeNia.View
{
    partial class EmergencyTempOutputDialog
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
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this._uiTimeTextBox = new System.Windows.Forms.TextBox();
            this._uiSetTimeLabel = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this._uiTempTextBox = new System.Windows.Forms.TextBox();
            this._uiSetTempLabel = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._uiETOUsedSettingLabel = new System.Windows.Forms.Label();
            this._uiRadioUnused = new System.Windows.Forms.RadioButton();
            this._uiRadioUsed = new System.Windows.Forms.RadioButton();
            this._uiApplyButton = new System.Windows.Forms.Button();
            this._uiDeviceListView = new System.Windows.Forms.ListView();
            this._uiCloseButton = new System.Windows.Forms.Button();
            this._checkBox_SelectAll = new System.Windows.Forms.CheckBox();
            this.TabControl = new System.Windows.Forms.TabControl();
            this._uiETOCoolTabPage = new System.Windows.Forms.TabPage();
            this._uiETOHeatTabPage = new System.Windows.Forms.TabPage();
            this._uiDeviceListView_Heat = new System.Windows.Forms.ListView();
            this._uiCloseButton_Heat = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this._uiETOUsedSettingLabel_Heat = new System.Windows.Forms.Label();
            this._uiRadioUnused_Heat = new System.Windows.Forms.RadioButton();
            this._uiRadioUsed_Heat = new System.Windows.Forms.RadioButton();
            this._checkBox_SelectAll_Heat = new System.Windows.Forms.CheckBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this._uiTempTextBox_Heat = new System.Windows.Forms.TextBox();
            this._uiSetTempLabel_Heat = new System.Windows.Forms.Label();
            this._uiApplyButton_Heat = new System.Windows.Forms.Button();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this._uiTimeTextBox_Heat = new System.Windows.Forms.TextBox();
            this._uiSetTimeLabel_Heat = new System.Windows.Forms.Label();
            this.groupBox2.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.TabControl.SuspendLayout();
            this._uiETOCoolTabPage.SuspendLayout();
            this._uiETOHeatTabPage.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this._uiTimeTextBox);
            this.groupBox2.Controls.Add(this._uiSetTimeLabel);
            this.groupBox2.Location = new System.Drawing.Point(20, 339);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(552, 54);
            this.groupBox2.TabIndex = 53;
            this.groupBox2.TabStop = false;
            // 
            // _uiTimeTextBox
            // 
            this._uiTimeTextBox.Font = new System.Drawing.Font("Gulim", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiTimeTextBox.Location = new System.Drawing.Point(282, 15);
            this._uiTimeTextBox.Name = "_uiTimeTextBox";
            this._uiTimeTextBox.Size = new System.Drawing.Size(219, 29);
            this._uiTimeTextBox.TabIndex = 4;
            this._uiTimeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this._uiTimeTextBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this._uiTimeTextBox_KeyPress);
            // 
            // _uiSetTimeLabel
            // 
            this._uiSetTimeLabel.AutoSize = true;
            this._uiSetTimeLabel.Location = new System.Drawing.Point(28, 27);
            this._uiSetTimeLabel.Name = "_uiSetTimeLabel";
            this._uiSetTimeLabel.Size = new System.Drawing.Size(118, 12);
            this._uiSetTimeLabel.TabIndex = 0;
            this._uiSetTimeLabel.Text = "판별 시간(10~300분)";
            this._uiSetTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this._uiTempTextBox);
            this.groupBox4.Controls.Add(this._uiSetTempLabel);
            this.groupBox4.Location = new System.Drawing.Point(20, 421);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(552, 54);
            this.groupBox4.TabIndex = 53;
            this.groupBox4.TabStop = false;
            // 
            // _uiTempTextBox
            // 
            this._uiTempTextBox.Font = new System.Drawing.Font("Gulim", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiTempTextBox.Location = new System.Drawing.Point(282, 15);
            this._uiTempTextBox.Name = "_uiTempTextBox";
            this._uiTempTextBox.Size = new System.Drawing.Size(219, 29);
            this._uiTempTextBox.TabIndex = 4;
            this._uiTempTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this._uiTempTextBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this._uiTempTextBox_KeyPress);
            // 
            // _uiSetTempLabel
            // 
            this._uiSetTempLabel.AutoSize = true;
            this._uiSetTempLabel.Location = new System.Drawing.Point(28, 27);
            this._uiSetTempLabel.Name = "_uiSetTempLabel";
            this._uiSetTempLabel.Size = new System.Drawing.Size(82, 12);
            this._uiSetTempLabel.TabIndex = 0;
            this._uiSetTempLabel.Text = "ETO 설정온도";
            this._uiSetTempLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this._uiETOUsedSettingLabel);
            this.groupBox1.Controls.Add(this._uiRadioUnused);
            this.groupBox1.Controls.Add(this._uiRadioUsed);
            this.groupBox1.Location = new System.Drawing.Point(20, 256);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(554, 54);
            this.groupBox1.TabIndex = 51;
            this.groupBox1.TabStop = false;
            // 
            // _uiETOUsedSettingLabel
            // 
            this._uiETOUsedSettingLabel.AutoSize = true;
            this._uiETOUsedSettingLabel.Location = new System.Drawing.Point(19, 25);
            this._uiETOUsedSettingLabel.Name = "_uiETOUsedSettingLabel";
            this._uiETOUsedSettingLabel.Size = new System.Drawing.Size(86, 12);
            this._uiETOUsedSettingLabel.TabIndex = 43;
            this._uiETOUsedSettingLabel.Text = "ETO 사용 설정";
            this._uiETOUsedSettingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiRadioUnused
            // 
            this._uiRadioUnused.AutoSize = true;
            this._uiRadioUnused.Location = new System.Drawing.Point(430, 25);
            this._uiRadioUnused.Name = "_uiRadioUnused";
            this._uiRadioUnused.Size = new System.Drawing.Size(65, 16);
            this._uiRadioUnused.TabIndex = 42;
            this._uiRadioUnused.Tag = "0";
            this._uiRadioUnused.Text = "Disable";
            this._uiRadioUnused.UseVisualStyleBackColor = true;
            this._uiRadioUnused.CheckedChanged += new System.EventHandler(this._uiRadioUnused_CheckedChanged);
            // 
            // _uiRadioUsed
            // 
            this._uiRadioUsed.AutoSize = true;
            this._uiRadioUsed.Checked = true;
            this._uiRadioUsed.Location = new System.Drawing.Point(284, 25);
            this._uiRadioUsed.Name = "_uiRadioUsed";
            this._uiRadioUsed.Size = new System.Drawing.Size(62, 16);
            this._uiRadioUsed.TabIndex = 1;
            this._uiRadioUsed.TabStop = true;
            this._uiRadioUsed.Tag = "1";
            this._uiRadioUsed.Text = "Enable";
            this._uiRadioUsed.UseVisualStyleBackColor = true;
            this._uiRadioUsed.CheckedChanged += new System.EventHandler(this._uiRadioUsed_CheckedChanged);
            // 
            // _uiApplyButton
            // 
            this._uiApplyButton.Location = new System.Drawing.Point(336, 494);
            this._uiApplyButton.Name = "_uiApplyButton";
            this._uiApplyButton.Size = new System.Drawing.Size(115, 40);
            this._uiApplyButton.TabIndex = 54;
            this._uiApplyButton.Text = "Apply";
            this._uiApplyButton.UseVisualStyleBackColor = true;
            this._uiApplyButton.Click += new System.EventHandler(this._uiApplyButton_Click);
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.AutoArrange = false;
            this._uiDeviceListView.CheckBoxes = true;
            this._uiDeviceListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiDeviceListView.Location = new System.Drawing.Point(20, 32);
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new System.Drawing.Size(557, 208);
            this._uiDeviceListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiDeviceListView.TabIndex = 50;
            this._uiDeviceListView.UseCompatibleStateImageBehavior = false;
            this._uiDeviceListView.View = System.Windows.Forms.View.Details;
            // 
            // _uiCloseButton
            // 
            this._uiCloseButton.Location = new System.Drawing.Point(457, 494);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new System.Drawing.Size(115, 40);
            this._uiCloseButton.TabIndex = 55;
            this._uiCloseButton.Text = "Close";
            this._uiCloseButton.UseVisualStyleBackColor = true;
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // _checkBox_SelectAll
            // 
            this._checkBox_SelectAll.AutoSize = true;
            this._checkBox_SelectAll.Location = new System.Drawing.Point(15, 8);
            this._checkBox_SelectAll.Name = "_checkBox_SelectAll";
            this._checkBox_SelectAll.Size = new System.Drawing.Size(77, 16);
            this._checkBox_SelectAll.TabIndex = 49;
            this._checkBox_SelectAll.Text = "Select All";
            this._checkBox_SelectAll.UseVisualStyleBackColor = true;
            this._checkBox_SelectAll.CheckedChanged += new System.EventHandler(this._checkBox_SelectAll_CheckedChanged);
            // 
            // TabControl
            // 
            this.TabControl.Controls.Add(this._uiETOCoolTabPage);
            this.TabControl.Controls.Add(this._uiETOHeatTabPage);
            this.TabControl.Location = new System.Drawing.Point(12, 12);
            this.TabControl.Name = "TabControl";
            this.TabControl.SelectedIndex = 0;
            this.TabControl.Size = new System.Drawing.Size(604, 574);
            this.TabControl.TabIndex = 56;
            // 
            // _uiETOCoolTabPage
            // 
            this._uiETOCoolTabPage.Controls.Add(this._uiDeviceListView);
            this._uiETOCoolTabPage.Controls.Add(this._uiCloseButton);
            this._uiETOCoolTabPage.Controls.Add(this.groupBox1);
            this._uiETOCoolTabPage.Controls.Add(this._checkBox_SelectAll);
            this._uiETOCoolTabPage.Controls.Add(this.groupBox4);
            this._uiETOCoolTabPage.Controls.Add(this._uiApplyButton);
            this._uiETOCoolTabPage.Controls.Add(this.groupBox2);
            this._uiETOCoolTabPage.Location = new System.Drawing.Point(4, 22);
            this._uiETOCoolTabPage.Name = "_uiETOCoolTabPage";
            this._uiETOCoolTabPage.Padding = new System.Windows.Forms.Padding(3);
            this._uiETOCoolTabPage.Size = new System.Drawing.Size(596, 548);
            this._uiETOCoolTabPage.TabIndex = 0;
            this._uiETOCoolTabPage.Text = "ETO(Cool)";
            this._uiETOCoolTabPage.UseVisualStyleBackColor = true;
            // 
            // _uiETOHeatTabPage
            // 
            this._uiETOHeatTabPage.Controls.Add(this._uiDeviceListView_Heat);
            this._uiETOHeatTabPage.Controls.Add(this._uiCloseButton_Heat);
            this._uiETOHeatTabPage.Controls.Add(this.groupBox3);
            this._uiETOHeatTabPage.Controls.Add(this._checkBox_SelectAll_Heat);
            this._uiETOHeatTabPage.Controls.Add(this.groupBox5);
            this._uiETOHeatTabPage.Controls.Add(this._uiApplyButton_Heat);
            this._uiETOHeatTabPage.Controls.Add(this.groupBox6);
            this._uiETOHeatTabPage.Location = new System.Drawing.Point(4, 22);
            this._uiETOHeatTabPage.Name = "_uiETOHeatTabPage";
            this._uiETOHeatTabPage.Padding = new System.Windows.Forms.Padding(3);
            this._uiETOHeatTabPage.Size = new System.Drawing.Size(596, 548);
            this._uiETOHeatTabPage.TabIndex = 1;
            this._uiETOHeatTabPage.Text = "ETO(Heat)";
            this._uiETOHeatTabPage.UseVisualStyleBackColor = true;
            // 
            // _uiDeviceListView_Heat
            // 
            this._uiDeviceListView_Heat.AutoArrange = false;
            this._uiDeviceListView_Heat.CheckBoxes = true;
            this._uiDeviceListView_Heat.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiDeviceListView_Heat.Location = new System.Drawing.Point(20, 32);
            this._uiDeviceListView_Heat.Name = "_uiDeviceListView_Heat";
            this._uiDeviceListView_Heat.Size = new System.Drawing.Size(557, 208);
            this._uiDeviceListView_Heat.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiDeviceListView_Heat.TabIndex = 57;
            this._uiDeviceListView_Heat.UseCompatibleStateImageBehavior = false;
            this._uiDeviceListView_Heat.View = System.Windows.Forms.View.Details;
            // 
            // _uiCloseButton_Heat
            // 
            this._uiCloseButton_Heat.Location = new System.Drawing.Point(457, 494);
            this._uiCloseButton_Heat.Name = "_uiCloseButton_Heat";
            this._uiCloseButton_Heat.Size = new System.Drawing.Size(115, 40);
            this._uiCloseButton_Heat.TabIndex = 62;
            this._uiCloseButton_Heat.Text = "Close";
            this._uiCloseButton_Heat.UseVisualStyleBackColor = true;
            this._uiCloseButton_Heat.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this._uiETOUsedSettingLabel_Heat);
            this.groupBox3.Controls.Add(this._uiRadioUnused_Heat);
            this.groupBox3.Controls.Add(this._uiRadioUsed_Heat);
            this.groupBox3.Location = new System.Drawing.Point(20, 256);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(554, 54);
            this.groupBox3.TabIndex = 58;
            this.groupBox3.TabStop = false;
            // 
            // _uiETOUsedSettingLabel_Heat
            // 
            this._uiETOUsedSettingLabel_Heat.AutoSize = true;
            this._uiETOUsedSettingLabel_Heat.Location = new System.Drawing.Point(19, 25);
            this._uiETOUsedSettingLabel_Heat.Name = "_uiETOUsedSettingLabel_Heat";
            this._uiETOUsedSettingLabel_Heat.Size = new System.Drawing.Size(86, 12);
            this._uiETOUsedSettingLabel_Heat.TabIndex = 43;
            this._uiETOUsedSettingLabel_Heat.Text = "ETO 사용 설정";
            this._uiETOUsedSettingLabel_Heat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiRadioUnused_Heat
            // 
            this._uiRadioUnused_Heat.AutoSize = true;
            this._uiRadioUnused_Heat.Location = new System.Drawing.Point(430, 25);
            this._uiRadioUnused_Heat.Name = "_uiRadioUnused_Heat";
            this._uiRadioUnused_Heat.Size = new System.Drawing.Size(65, 16);
            this._uiRadioUnused_Heat.TabIndex = 42;
            this._uiRadioUnused_Heat.Tag = "0";
            this._uiRadioUnused_Heat.Text = "Disable";
            this._uiRadioUnused_Heat.UseVisualStyleBackColor = true;
            this._uiRadioUnused_Heat.CheckedChanged += new System.EventHandler(this._uiRadioUnused_Heat_CheckedChanged);
            // 
            // _uiRadioUsed_Heat
            // 
            this._uiRadioUsed_Heat.AutoSize = true;
            this._uiRadioUsed_Heat.Checked = true;
            this._uiRadioUsed_Heat.Location = new System.Drawing.Point(284, 25);
            this._uiRadioUsed_Heat.Name = "_uiRadioUsed_Heat";
            this._uiRadioUsed_Heat.Size = new System.Drawing.Size(62, 16);
            this._uiRadioUsed_Heat.TabIndex = 1;
            this._uiRadioUsed_Heat.TabStop = true;
            this._uiRadioUsed_Heat.Tag = "1";
            this._uiRadioUsed_Heat.Text = "Enable";
            this._uiRadioUsed_Heat.UseVisualStyleBackColor = true;
            this._uiRadioUsed_Heat.CheckedChanged += new System.EventHandler(this._uiRadioUsed_Heat_CheckedChanged);
            // 
            // _checkBox_SelectAll_Heat
            // 
            this._checkBox_SelectAll_Heat.AutoSize = true;
            this._checkBox_SelectAll_Heat.Location = new System.Drawing.Point(15, 8);
            this._checkBox_SelectAll_Heat.Name = "_checkBox_SelectAll_Heat";
            this._checkBox_SelectAll_Heat.Size = new System.Drawing.Size(77, 16);
            this._checkBox_SelectAll_Heat.TabIndex = 56;
            this._checkBox_SelectAll_Heat.Text = "Select All";
            this._checkBox_SelectAll_Heat.UseVisualStyleBackColor = true;
            this._checkBox_SelectAll_Heat.CheckedChanged += new System.EventHandler(this._checkBox_SelectAll_Heat_CheckedChanged);
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this._uiTempTextBox_Heat);
            this.groupBox5.Controls.Add(this._uiSetTempLabel_Heat);
            this.groupBox5.Location = new System.Drawing.Point(20, 421);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(552, 54);
            this.groupBox5.TabIndex = 60;
            this.groupBox5.TabStop = false;
            // 
            // _uiTempTextBox_Heat
            // 
            this._uiTempTextBox_Heat.Font = new System.Drawing.Font("Gulim", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiTempTextBox_Heat.Location = new System.Drawing.Point(282, 15);
            this._uiTempTextBox_Heat.Name = "_uiTempTextBox_Heat";
            this._uiTempTextBox_Heat.Size = new System.Drawing.Size(219, 29);
            this._uiTempTextBox_Heat.TabIndex = 4;
            this._uiTempTextBox_Heat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this._uiTempTextBox_Heat.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this._uiTempTextBox_KeyPress);
            // 
            // _uiSetTempLabel_Heat
            // 
            this._uiSetTempLabel_Heat.AutoSize = true;
            this._uiSetTempLabel_Heat.Location = new System.Drawing.Point(28, 27);
            this._uiSetTempLabel_Heat.Name = "_uiSetTempLabel_Heat";
            this._uiSetTempLabel_Heat.Size = new System.Drawing.Size(82, 12);
            this._uiSetTempLabel_Heat.TabIndex = 0;
            this._uiSetTempLabel_Heat.Text = "ETO 설정온도";
            this._uiSetTempLabel_Heat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiApplyButton_Heat
            // 
            this._uiApplyButton_Heat.Location = new System.Drawing.Point(336, 494);
            this._uiApplyButton_Heat.Name = "_uiApplyButton_Heat";
            this._uiApplyButton_Heat.Size = new System.Drawing.Size(115, 40);
            this._uiApplyButton_Heat.TabIndex = 61;
            this._uiApplyButton_Heat.Text = "Apply";
            this._uiApplyButton_Heat.UseVisualStyleBackColor = true;
            this._uiApplyButton_Heat.Click += new System.EventHandler(this._uiApplyButton_Heat_Click);
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this._uiTimeTextBox_Heat);
            this.groupBox6.Controls.Add(this._uiSetTimeLabel_Heat);
            this.groupBox6.Location = new System.Drawing.Point(20, 339);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(552, 54);
            this.groupBox6.TabIndex = 59;
            this.groupBox6.TabStop = false;
            // 
            // _uiTimeTextBox_Heat
            // 
            this._uiTimeTextBox_Heat.Font = new System.Drawing.Font("Gulim", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiTimeTextBox_Heat.Location = new System.Drawing.Point(282, 15);
            this._uiTimeTextBox_Heat.Name = "_uiTimeTextBox_Heat";
            this._uiTimeTextBox_Heat.Size = new System.Drawing.Size(219, 29);
            this._uiTimeTextBox_Heat.TabIndex = 4;
            this._uiTimeTextBox_Heat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this._uiTimeTextBox_Heat.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this._uiTimeTextBox_KeyPress);
            // 
            // _uiSetTimeLabel_Heat
            // 
            this._uiSetTimeLabel_Heat.AutoSize = true;
            this._uiSetTimeLabel_Heat.Location = new System.Drawing.Point(28, 27);
            this._uiSetTimeLabel_Heat.Name = "_uiSetTimeLabel_Heat";
            this._uiSetTimeLabel_Heat.Size = new System.Drawing.Size(118, 12);
            this._uiSetTimeLabel_Heat.TabIndex = 0;
            this._uiSetTimeLabel_Heat.Text = "판별 시간(10~300분)";
            this._uiSetTimeLabel_Heat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // EmergencyTempOutputDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Window;
            this.ClientSize = new System.Drawing.Size(629, 591);
            this.Controls.Add(this.TabControl);
            this.Name = "EmergencyTempOutputDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Emergency Temperature Output (ETO)";
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.TabControl.ResumeLayout(false);
            this._uiETOCoolTabPage.ResumeLayout(false);
            this._uiETOCoolTabPage.PerformLayout();
            this._uiETOHeatTabPage.ResumeLayout(false);
            this._uiETOHeatTabPage.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.TextBox _uiTimeTextBox;
        private System.Windows.Forms.Label _uiSetTimeLabel;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.TextBox _uiTempTextBox;
        private System.Windows.Forms.Label _uiSetTempLabel;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label _uiETOUsedSettingLabel;
        private System.Windows.Forms.RadioButton _uiRadioUnused;
        private System.Windows.Forms.RadioButton _uiRadioUsed;
        public System.Windows.Forms.Button _uiApplyButton;
        private System.Windows.Forms.ListView _uiDeviceListView;
        private System.Windows.Forms.Button _uiCloseButton;
        private System.Windows.Forms.CheckBox _checkBox_SelectAll;
        private System.Windows.Forms.TabControl TabControl;
        private System.Windows.Forms.TabPage _uiETOCoolTabPage;
        private System.Windows.Forms.TabPage _uiETOHeatTabPage;
        private System.Windows.Forms.ListView _uiDeviceListView_Heat;
        private System.Windows.Forms.Button _uiCloseButton_Heat;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label _uiETOUsedSettingLabel_Heat;
        private System.Windows.Forms.RadioButton _uiRadioUnused_Heat;
        private System.Windows.Forms.RadioButton _uiRadioUsed_Heat;
        private System.Windows.Forms.CheckBox _checkBox_SelectAll_Heat;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.TextBox _uiTempTextBox_Heat;
        private System.Windows.Forms.Label _uiSetTempLabel_Heat;
        public System.Windows.Forms.Button _uiApplyButton_Heat;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.TextBox _uiTimeTextBox_Heat;
        private System.Windows.Forms.Label _uiSetTimeLabel_Heat;
    }
}
