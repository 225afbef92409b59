using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class EmptyRoomControlDialog
    {
        private System.ComponentModel.IContainer components = null;
        private ListView _uiDeviceListView;
        private CheckBox _uiSelectAllCheckBox;
        private GroupBox _uiKeyTagGroup;
        private RadioButton _uiUnoccupiedRadio;
        internal RadioButton _uiOccupiedRadio;
        private Panel _uiUsePanel;
        private RadioButton _uiUsedRadio;
        private RadioButton _uiUnusedRadio;
        private Panel _uiSettingPanel;
        private Label _uiOperationLabel;
        internal ComboBox _uiOperationCombo;
        private Label _uiFanLabel;
        internal ComboBox _uiFanCombo;
        private Label _uiTempLabel;
        internal TextBox _uiTempTextBox;
        private Button _uiApplyButton;
        private Button _uiCloseButton;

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
            this._uiDeviceListView = new ListView();
            this._uiSelectAllCheckBox = new CheckBox();
            this._uiKeyTagGroup = new GroupBox();
            this._uiUnoccupiedRadio = new RadioButton();
            this._uiOccupiedRadio = new RadioButton();
            this._uiUsePanel = new Panel();
            this._uiUsedRadio = new RadioButton();
            this._uiUnusedRadio = new RadioButton();
            this._uiSettingPanel = new Panel();
            this._uiOperationLabel = new Label();
            this._uiOperationCombo = new ComboBox();
            this._uiFanLabel = new Label();
            this._uiFanCombo = new ComboBox();
            this._uiTempLabel = new Label();
            this._uiTempTextBox = new TextBox();
            this._uiApplyButton = new Button();
            this._uiCloseButton = new Button();
            this._uiKeyTagGroup.SuspendLayout();
            this._uiUsePanel.SuspendLayout();
            this._uiSettingPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.CheckBoxes = true;
            this._uiDeviceListView.FullRowSelect = true;
            this._uiDeviceListView.Location = new Point(12, 12);
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new Size(756, 220);
            this._uiDeviceListView.TabIndex = 0;
            this._uiDeviceListView.View = System.Windows.Forms.View.Details;
            // 
            // _uiSelectAllCheckBox
            // 
            this._uiSelectAllCheckBox.AutoSize = true;
            this._uiSelectAllCheckBox.Location = new Point(12, 238);
            this._uiSelectAllCheckBox.Name = "_uiSelectAllCheckBox";
            this._uiSelectAllCheckBox.TabIndex = 1;
            this._uiSelectAllCheckBox.CheckedChanged += new System.EventHandler(this._uiSelectAllCheckBox_CheckedChanged);
            // 
            // _uiKeyTagGroup
            // 
            this._uiUnoccupiedRadio.AutoSize = true;
            this._uiUnoccupiedRadio.Checked = true;
            this._uiUnoccupiedRadio.Location = new Point(10, 20);
            this._uiUnoccupiedRadio.Name = "_uiUnoccupiedRadio";
            this._uiOccupiedRadio.AutoSize = true;
            this._uiOccupiedRadio.Location = new Point(190, 20);
            this._uiOccupiedRadio.Name = "_uiOccupiedRadio";
            this._uiKeyTagGroup.Controls.Add(this._uiUnoccupiedRadio);
            this._uiKeyTagGroup.Controls.Add(this._uiOccupiedRadio);
            this._uiKeyTagGroup.Location = new Point(12, 264);
            this._uiKeyTagGroup.Name = "_uiKeyTagGroup";
            this._uiKeyTagGroup.Size = new Size(370, 50);
            this._uiKeyTagGroup.TabIndex = 2;
            this._uiKeyTagGroup.TabStop = false;
            // 
            // _uiUsePanel
            // 
            this._uiUsedRadio.AutoSize = true;
            this._uiUsedRadio.Checked = true;
            this._uiUsedRadio.Location = new Point(10, 8);
            this._uiUsedRadio.Name = "_uiUsedRadio";
            this._uiUsedRadio.CheckedChanged += new System.EventHandler(this._uiUsedRadio_CheckedChanged);
            this._uiUnusedRadio.AutoSize = true;
            this._uiUnusedRadio.Location = new Point(180, 8);
            this._uiUnusedRadio.Name = "_uiUnusedRadio";
            this._uiUsePanel.Controls.Add(this._uiUsedRadio);
            this._uiUsePanel.Controls.Add(this._uiUnusedRadio);
            this._uiUsePanel.Location = new Point(390, 272);
            this._uiUsePanel.Name = "_uiUsePanel";
            this._uiUsePanel.Size = new Size(378, 40);
            this._uiUsePanel.TabIndex = 3;
            // 
            // _uiSettingPanel
            // 
            this._uiOperationLabel.AutoSize = true;
            this._uiOperationLabel.Location = new Point(0, 8);
            this._uiOperationLabel.Name = "_uiOperationLabel";
            this._uiOperationCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this._uiOperationCombo.Location = new Point(100, 4);
            this._uiOperationCombo.Name = "_uiOperationCombo";
            this._uiOperationCombo.Size = new Size(140, 21);
            this._uiFanLabel.AutoSize = true;
            this._uiFanLabel.Location = new Point(260, 8);
            this._uiFanLabel.Name = "_uiFanLabel";
            this._uiFanCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this._uiFanCombo.Location = new Point(360, 4);
            this._uiFanCombo.Name = "_uiFanCombo";
            this._uiFanCombo.Size = new Size(140, 21);
            this._uiTempLabel.AutoSize = true;
            this._uiTempLabel.Location = new Point(520, 8);
            this._uiTempLabel.Name = "_uiTempLabel";
            this._uiTempTextBox.Location = new Point(680, 4);
            this._uiTempTextBox.MaxLength = 4;
            this._uiTempTextBox.Name = "_uiTempTextBox";
            this._uiTempTextBox.Size = new Size(76, 20);
            this._uiSettingPanel.Controls.Add(this._uiOperationLabel);
            this._uiSettingPanel.Controls.Add(this._uiOperationCombo);
            this._uiSettingPanel.Controls.Add(this._uiFanLabel);
            this._uiSettingPanel.Controls.Add(this._uiFanCombo);
            this._uiSettingPanel.Controls.Add(this._uiTempLabel);
            this._uiSettingPanel.Controls.Add(this._uiTempTextBox);
            this._uiSettingPanel.Location = new Point(12, 326);
            this._uiSettingPanel.Name = "_uiSettingPanel";
            this._uiSettingPanel.Size = new Size(756, 32);
            this._uiSettingPanel.TabIndex = 4;
            // 
            // _uiApplyButton, _uiCloseButton
            // 
            this._uiApplyButton.Location = new Point(580, 376);
            this._uiApplyButton.Name = "_uiApplyButton";
            this._uiApplyButton.Size = new Size(90, 28);
            this._uiApplyButton.TabIndex = 5;
            this._uiApplyButton.Click += new System.EventHandler(this._uiApplyButton_Click);
            this._uiCloseButton.Location = new Point(678, 376);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new Size(90, 28);
            this._uiCloseButton.TabIndex = 6;
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // EmptyRoomControlDialog
            // 
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(780, 416);
            this.Controls.Add(this._uiDeviceListView);
            this.Controls.Add(this._uiSelectAllCheckBox);
            this.Controls.Add(this._uiKeyTagGroup);
            this.Controls.Add(this._uiUsePanel);
            this.Controls.Add(this._uiSettingPanel);
            this.Controls.Add(this._uiApplyButton);
            this.Controls.Add(this._uiCloseButton);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EmptyRoomControlDialog";
            this.StartPosition = FormStartPosition.CenterParent;
            this.FormClosed += new FormClosedEventHandler(this.EmptyRoomControlDialog_FormClosed);
            this._uiKeyTagGroup.ResumeLayout(false);
            this._uiKeyTagGroup.PerformLayout();
            this._uiUsePanel.ResumeLayout(false);
            this._uiUsePanel.PerformLayout();
            this._uiSettingPanel.ResumeLayout(false);
            this._uiSettingPanel.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
