using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class AboutBox
    {
        private System.ComponentModel.IContainer components = null;
        private PictureBox _uiLogo;
        private Label _uiProductLabel;
        private Label _uiVersionLabel;
        private Label _uiUserLevelLabel;
        private Label _uiCopyrightLabel;
        private Button _uiUserKeyButton;
        private Button _uiLanguageButton;
        private Button _uiOKButton;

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
            this._uiLogo = new PictureBox();
            this._uiProductLabel = new Label();
            this._uiVersionLabel = new Label();
            this._uiUserLevelLabel = new Label();
            this._uiCopyrightLabel = new Label();
            this._uiUserKeyButton = new Button();
            this._uiLanguageButton = new Button();
            this._uiOKButton = new Button();
            ((System.ComponentModel.ISupportInitialize)(this._uiLogo)).BeginInit();
            this.SuspendLayout();
            // 
            // _uiLogo
            // 
            this._uiLogo.Location = new Point(12, 12);
            this._uiLogo.Name = "_uiLogo";
            this._uiLogo.Size = new Size(120, 120);
            this._uiLogo.SizeMode = PictureBoxSizeMode.Zoom;
            this._uiLogo.TabStop = false;
            // 
            // labels
            // 
            this._uiProductLabel.Location = new Point(144, 12);
            this._uiProductLabel.Name = "_uiProductLabel";
            this._uiProductLabel.Size = new Size(260, 40);
            this._uiVersionLabel.Location = new Point(144, 56);
            this._uiVersionLabel.Name = "_uiVersionLabel";
            this._uiVersionLabel.Size = new Size(260, 20);
            this._uiUserLevelLabel.Location = new Point(144, 80);
            this._uiUserLevelLabel.Name = "_uiUserLevelLabel";
            this._uiUserLevelLabel.Size = new Size(260, 20);
            this._uiCopyrightLabel.Location = new Point(144, 104);
            this._uiCopyrightLabel.Name = "_uiCopyrightLabel";
            this._uiCopyrightLabel.Size = new Size(260, 40);
            // 
            // buttons
            // 
            this._uiUserKeyButton.Location = new Point(12, 152);
            this._uiUserKeyButton.Name = "_uiUserKeyButton";
            this._uiUserKeyButton.Size = new Size(120, 28);
            this._uiUserKeyButton.TabIndex = 1;
            this._uiUserKeyButton.Text = "User key...";
            this._uiUserKeyButton.Click += new System.EventHandler(this._uiUserKeyButton_Click);
            this._uiLanguageButton.Location = new Point(140, 152);
            this._uiLanguageButton.Name = "_uiLanguageButton";
            this._uiLanguageButton.Size = new Size(140, 28);
            this._uiLanguageButton.TabIndex = 2;
            this._uiLanguageButton.Text = "Language update...";
            this._uiLanguageButton.Click += new System.EventHandler(this._uiLanguageButton_Click);
            this._uiOKButton.DialogResult = DialogResult.OK;
            this._uiOKButton.Location = new Point(314, 152);
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.Size = new Size(90, 28);
            this._uiOKButton.TabIndex = 0;
            // 
            // AboutBox
            // 
            this.AcceptButton = this._uiOKButton;
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(416, 192);
            this.Controls.Add(this._uiLogo);
            this.Controls.Add(this._uiProductLabel);
            this.Controls.Add(this._uiVersionLabel);
            this.Controls.Add(this._uiUserLevelLabel);
            this.Controls.Add(this._uiCopyrightLabel);
            this.Controls.Add(this._uiUserKeyButton);
            this.Controls.Add(this._uiLanguageButton);
            this.Controls.Add(this._uiOKButton);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AboutBox";
            this.StartPosition = FormStartPosition.CenterParent;
            ((System.ComponentModel.ISupportInitialize)(this._uiLogo)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
