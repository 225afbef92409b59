/*
 * Dialog for choosing a group address (0–4) and a module address (0–8) for one unit. The
 * constructor splits the entity's numeric value into the two addresses, preselects them and
 * localizes the labels, and GroupAddress and ModuleAddress read back the current selections. OK
 * only raises OKClicked, leaving the caller to read the properties and close the dialog, while
 * Cancel closes it directly.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Timers;

namespace TalbeNia.Shared
{
    public class UserMCCAddress : Form
    {
        #region Component Designer variable
        private System.Windows.Forms.ComboBox cb_GroupAddress;
        private System.Windows.Forms.ComboBox cb_ModuleAddress;
        private System.Windows.Forms.Button btn_OK;
        private System.Windows.Forms.Button btn_Cancel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        #endregion


        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.cb_GroupAddress = new System.Windows.Forms.ComboBox();
            this.cb_ModuleAddress = new System.Windows.Forms.ComboBox();
            this.btn_OK = new System.Windows.Forms.Button();
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // cb_GroupAddress
            // 
            this.cb_GroupAddress.FormattingEnabled = true;
            this.cb_GroupAddress.Items.AddRange(new object[] {
            "0",
            "1",
            "2",
            "3",
            "4"});
            this.cb_GroupAddress.Location = new System.Drawing.Point(23, 39);
            this.cb_GroupAddress.Name = "cb_GroupAddress";
            this.cb_GroupAddress.Size = new System.Drawing.Size(182, 20);
            this.cb_GroupAddress.TabIndex = 0;
            // 
            // cb_ModuleAddress
            // 
            this.cb_ModuleAddress.FormattingEnabled = true;
            this.cb_ModuleAddress.Items.AddRange(new object[] {
            "0",
            "1",
            "2",
            "3",
            "4",
            "5",
            "6",
            "7",
            "8"});
            this.cb_ModuleAddress.Location = new System.Drawing.Point(23, 103);
            this.cb_ModuleAddress.Name = "cb_ModuleAddress";
            this.cb_ModuleAddress.Size = new System.Drawing.Size(182, 20);
            this.cb_ModuleAddress.TabIndex = 1;
            // 
            // btn_OK
            // 
            this.btn_OK.Location = new System.Drawing.Point(26, 149);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 2;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Location = new System.Drawing.Point(122, 149);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(75, 23);
            this.btn_Cancel.TabIndex = 3;
            this.btn_Cancel.Text = "Cancel";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            this.btn_Cancel.Click += new System.EventHandler(this.btn_Cancel_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(23, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(99, 16);
            this.label1.TabIndex = 5;
            this.label1.Text = "Group Address";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(23, 85);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(107, 16);
            this.label2.TabIndex = 6;
            this.label2.Text = "Module Address";
            // 
            // UserMCCAddress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(238, 188);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.cb_ModuleAddress);
            this.Controls.Add(this.cb_GroupAddress);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UserMCCAddress";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Setting Group & Module";
            this.ResumeLayout(false);
            this.PerformLayout();

        }


        #endregion

        #region Event Declaration

        #region OKClicked : System.EventHandler

        /// <summary>
        /// on "OK" Clicked
        /// </summary>
        public event System.EventHandler OKClicked;

        #endregion

        #endregion

        #region Properties

        #region GroupAddress : int

        /// <summary>
        /// for Setting the Group Address
        /// </summary>
        public int GroupAddress
        {
            get
            {
                // Items are "0" to "4" in order, so the index equals the address; -1 means nothing
                // is selected.
                return cb_GroupAddress.SelectedIndex;
            }
        }
        #endregion

        #region ModuleAddress : int

        /// <summary>
        /// for Setting the Module Address
        /// </summary>
        public int ModuleAddress
        {
            get
            {
                // Same mapping over the items "0" to "8".
                return cb_ModuleAddress.SelectedIndex;
            }
        }
        #endregion


        #endregion

        #region Method Declaration

        #region UserMCCAddress : Constructor

        private System.ComponentModel.IContainer components = null;

        public UserMCCAddress(DataEntity dataEntity)
        {
            InitializeComponent();

            int groupAddress = 0;
            int moduleAddress = 0;
            // Bits 15–8 hold the group and bits 7–0 the module, so 515 (0x0203) gives group 2 and
            // module 3; the cast to int drops any fraction first.
            groupAddress = (((int)dataEntity.NumericValue) & 0xFF00) >> 8;
            moduleAddress = (((int)dataEntity.NumericValue) & 0x00FF);

            // 그룹 & 모듈 바인딩
            this.Text = "Setting Group & Module - Unit : " + dataEntity.NSenderAddress.Channel.ToString();
            // GetDomainText returns the key itself when no resource matches, so the label would
            // read "Group Idiom_Address".
            label1.Text = "Group " + LocalText.GetInstance().GetDomainText("Idiom_Address");
            label2.Text = "Module " + LocalText.GetInstance().GetDomainText("Idiom_Address");
            // Runs after InitializeComponent has filled the lists; a group above 4 or a module
            // above 8 makes the SelectedIndex setter throw.
            cb_GroupAddress.SelectedIndex = groupAddress;
            cb_ModuleAddress.SelectedIndex = moduleAddress;
        }

        #endregion

        #region Control ClickHandler : EventHandler

        private void btn_OK_Click(object sender, EventArgs e)
        {
            if (OKClicked != null)
            {
                // The dialog stays open; subscribers read the two address properties and close it.
                OKClicked(this, new EventArgs());
            }
        }

        private void btn_Cancel_Click(object sender, EventArgs e)
        {
            // Closes without raising OKClicked.
            this.Close();
        }


        #endregion

        #endregion

       
    }
}
