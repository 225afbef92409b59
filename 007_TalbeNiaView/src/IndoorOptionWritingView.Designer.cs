using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class IndoorOptionWritingView
    {
        private System.ComponentModel.IContainer components = null;
        private ListView _uiDeviceListView;
        private Label[] _uiCodeLabels;
        private TextBox[] _uiCodeBoxes;
        private Button _uiReadButton;
        private Button _uiOpenFileButton;
        private Button _uiInstallCodeButton;
        private Button _uiWriteButton;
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
            this._uiCodeLabels = new Label[4];
            this._uiCodeBoxes = new TextBox[4];
            this._uiReadButton = new Button();
            this._uiOpenFileButton = new Button();
            this._uiInstallCodeButton = new Button();
            this._uiWriteButton = new Button();
            this._uiCloseButton = new Button();
            this.SuspendLayout();
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.CheckBoxes = true;
            this._uiDeviceListView.FullRowSelect = true;
            this._uiDeviceListView.HideSelection = false;
            this._uiDeviceListView.Location = new Point(12, 12);
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new Size(1000, 240);
            this._uiDeviceListView.TabIndex = 0;
            this._uiDeviceListView.View = System.Windows.Forms.View.Details;
            this.Controls.Add(this._uiDeviceListView);
            // 
            // one row per code: caption and code
            // 
            for (int i = 0; i < 4; i++)
            {
                this._uiCodeLabels[i] = new Label { AutoSize = true, Location = new Point(12, 268 + 30 * i), Name = "_uiCodeLabel" + i };
                this._uiCodeBoxes[i] = new TextBox { CharacterCasing = CharacterCasing.Upper, Location = new Point(160, 264 + 30 * i), Size = new Size(260, 20), Name = "_uiCodeBox" + i };
                this.Controls.Add(this._uiCodeLabels[i]);
                this.Controls.Add(this._uiCodeBoxes[i]);
            }
            // 
            // buttons
            // 
            this._uiInstallCodeButton.Location = new Point(430, 321);
            this._uiInstallCodeButton.Name = "_uiInstallCodeButton";
            this._uiInstallCodeButton.Size = new Size(100, 26);
            this._uiInstallCodeButton.Click += new System.EventHandler(this._uiInstallCodeButton_Click);
            this._uiReadButton.Location = new Point(600, 262);
            this._uiReadButton.Name = "_uiReadButton";
            this._uiReadButton.Size = new Size(130, 28);
            this._uiReadButton.Click += new System.EventHandler(this._uiReadButton_Click);
            this._uiOpenFileButton.Location = new Point(600, 296);
            this._uiOpenFileButton.Name = "_uiOpenFileButton";
            this._uiOpenFileButton.Size = new Size(130, 28);
            this._uiOpenFileButton.Click += new System.EventHandler(this._uiOpenFileButton_Click);
            this._uiWriteButton.Location = new Point(784, 348);
            this._uiWriteButton.Name = "_uiWriteButton";
            this._uiWriteButton.Size = new Size(110, 30);
            this._uiWriteButton.Click += new System.EventHandler(this._uiWriteButton_Click);
            this._uiCloseButton.Location = new Point(902, 348);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new Size(110, 30);
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            this.Controls.Add(this._uiInstallCodeButton);
            this.Controls.Add(this._uiReadButton);
            this.Controls.Add(this._uiOpenFileButton);
            this.Controls.Add(this._uiWriteButton);
            this.Controls.Add(this._uiCloseButton);
            // 
            // IndoorOptionWritingView
            // 
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(1024, 390);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "IndoorOptionWritingView";
            this.StartPosition = FormStartPosition.CenterParent;
            this.FormClosed += new FormClosedEventHandler(this.IndoorOptionWritingView_FormClosed);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
