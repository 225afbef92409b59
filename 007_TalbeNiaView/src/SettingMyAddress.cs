/*
 * Asks the user which communication layer this program is on, using a fixed-size dialog with no
 * control box, so one of its two buttons is the way to close it. Each button writes its own
 * channel and set-address values into the static NAddress, passes the matching NetworkLayer to the
 * owning MainFrame, and closes the dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;

namespace TalbeNia.View
{
    public class SettingMyAddress : Form
    {
        #region MemberVariables
        private Button _uiBtnSLAddress;
        private Button _uiBtnCLAddress;
        private Label lbl_Message;

        MainFrame _mainFrame = null;
        #endregion

        #region Framework Code
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components = null;
        private void InitializeComponent()
        {
            this._uiBtnSLAddress = new System.Windows.Forms.Button();
            this._uiBtnCLAddress = new System.Windows.Forms.Button();
            this.lbl_Message = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // _uiBtnSLAddress
            // 
            this._uiBtnSLAddress.Location = new System.Drawing.Point(41, 98);
            this._uiBtnSLAddress.Name = "_uiBtnSLAddress";
            this._uiBtnSLAddress.Size = new System.Drawing.Size(140, 40);
            this._uiBtnSLAddress.TabIndex = 1;
            this._uiBtnSLAddress.Text = "Set Layer (F1/F2)";
            this._uiBtnSLAddress.UseVisualStyleBackColor = true;
            this._uiBtnSLAddress.Click += new System.EventHandler(this._uiBtnSLAddress_Click);
            // 
            // _uiBtnCLAddress
            // 
            this._uiBtnCLAddress.Location = new System.Drawing.Point(213, 98);
            this._uiBtnCLAddress.Name = "_uiBtnCLAddress";
            this._uiBtnCLAddress.Size = new System.Drawing.Size(140, 40);
            this._uiBtnCLAddress.TabIndex = 2;
            this._uiBtnCLAddress.Text = "Control Layer (R1/R2)";
            this._uiBtnCLAddress.UseVisualStyleBackColor = true;
            this._uiBtnCLAddress.Click += new System.EventHandler(this._uiBtnCLAddress_Click);
            // 
            // lbl_Message
            // 
            this.lbl_Message.AutoSize = true;
            this.lbl_Message.Font = new System.Drawing.Font("Gulim", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this.lbl_Message.Location = new System.Drawing.Point(54, 34);
            this.lbl_Message.MaximumSize = new System.Drawing.Size(289, 50);
            this.lbl_Message.Name = "lbl_Message";
            this.lbl_Message.Size = new System.Drawing.Size(289, 15);
            this.lbl_Message.TabIndex = 3;
            this.lbl_Message.Text = "Please select current communication layer.";
            // 
            // SettingMyAddress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(397, 167);
            this.ControlBox = false;
            this.Controls.Add(this.lbl_Message);
            this.Controls.Add(this._uiBtnCLAddress);
            this.Controls.Add(this._uiBtnSLAddress);
            this.MaximumSize = new System.Drawing.Size(413, 205);
            this.MinimumSize = new System.Drawing.Size(413, 205);
            this.Name = "SettingMyAddress";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = " ";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #region Constructor

        /// <summary>
        /// mainFrame must not be null, because both button handlers call it without a check.
        /// </summary>
        public SettingMyAddress(MainFrame mainFrame)
        {
            InitializeComponent();
 
            _mainFrame = mainFrame;

            // These run after InitializeComponent, so the localized strings replace the designer's
            // placeholder title and message.
            this.Text = LocalText.GetInstance().GetAppText("DlgSettingMyAddress_Title");

            this.lbl_Message.Text = LocalText.GetInstance().GetAppText("DlgSettingMyAddress_SelectLayer");
        }
        #endregion

        #region EventProcessing

        private void _uiBtnSLAddress_Click(object sender, EventArgs e)
        {
            // NAddress is set through its type name, so these values outlive this dialog.
            NAddress.MyChannel = 255;
            NAddress.MySetAddress = 0;
            _mainFrame.SetNetworkPositionLayer(NetworkLayer.SetLayer);

            Close();
        }

        private void _uiBtnCLAddress_Click(object sender, EventArgs e)
        {
            // Same order as the Set Layer handler, but with the Control Layer values.
            NAddress.MyChannel = 254;
            NAddress.MySetAddress = 255;
            _mainFrame.SetNetworkPositionLayer(NetworkLayer.ControlLayer);

            Close();
        }
        #endregion
    }
}
