using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class HWTestView
    {
        private System.ComponentModel.IContainer components = null;
        private RadioButton _uiIndoorRadio;
        private RadioButton _uiOutdoorRadio;
        private ComboBox _uiAddressCombo;
        private Label[] _uiTestLabels;
        private ComboBox[] _uiTestCombos;
        private Button[] _uiApplyButtons;
        private Label _uiResultLabel;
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
            this._uiIndoorRadio = new RadioButton();
            this._uiOutdoorRadio = new RadioButton();
            this._uiAddressCombo = new ComboBox();
            this._uiTestLabels = new Label[Tests.Length];
            this._uiTestCombos = new ComboBox[Tests.Length];
            this._uiApplyButtons = new Button[Tests.Length];
            this._uiResultLabel = new Label();
            this._uiCloseButton = new Button();
            this.SuspendLayout();
            // 
            // unit choice
            // 
            this._uiIndoorRadio.AutoSize = true;
            this._uiIndoorRadio.Checked = true;
            this._uiIndoorRadio.Location = new Point(12, 8);
            this._uiIndoorRadio.Name = "_uiIndoorRadio";
            this._uiIndoorRadio.CheckedChanged += new System.EventHandler(this._uiIndoorRadio_CheckedChanged);
            this._uiOutdoorRadio.AutoSize = true;
            this._uiOutdoorRadio.Location = new Point(12, 30);
            this._uiOutdoorRadio.Name = "_uiOutdoorRadio";
            this._uiAddressCombo.Location = new Point(290, 18);
            this._uiAddressCombo.Name = "_uiAddressCombo";
            this._uiAddressCombo.Size = new Size(110, 21);
            this.Controls.Add(this._uiIndoorRadio);
            this.Controls.Add(this._uiOutdoorRadio);
            this.Controls.Add(this._uiAddressCombo);
            // 
            // one row per test: caption, step, apply
            // 
            for (int i = 0; i < Tests.Length; i++)
            {
                this._uiTestLabels[i] = new Label { AutoSize = true, Location = new Point(12, 66 + 34 * i), Name = "_uiTestLabel" + i };
                this._uiTestCombos[i] = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(150, 62 + 34 * i), Size = new Size(130, 21), Name = "_uiTestCombo" + i };
                this._uiApplyButtons[i] = new Button { Location = new Point(290, 60 + 34 * i), Size = new Size(110, 26), Name = "_uiApplyButton" + i };
                this._uiApplyButtons[i].Click += new System.EventHandler(this._uiApplyButton_Click);
                this.Controls.Add(this._uiTestLabels[i]);
                this.Controls.Add(this._uiTestCombos[i]);
                this.Controls.Add(this._uiApplyButtons[i]);
            }
            // 
            // _uiResultLabel, _uiCloseButton
            // 
            this._uiResultLabel.AutoSize = true;
            this._uiResultLabel.Location = new Point(12, 276);
            this._uiResultLabel.Name = "_uiResultLabel";
            this._uiCloseButton.Location = new Point(290, 302);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new Size(110, 28);
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            this.Controls.Add(this._uiResultLabel);
            this.Controls.Add(this._uiCloseButton);
            // 
            // HWTestView
            // 
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(414, 342);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "HWTestView";
            this.StartPosition = FormStartPosition.CenterParent;
            this.FormClosed += new FormClosedEventHandler(this.HWTestView_FormClosed);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
