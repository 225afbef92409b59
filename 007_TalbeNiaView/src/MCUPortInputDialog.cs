/*
 * Asks for an MCU address from 0 to 15 and a port from A to F, and returns them as one text such
 * as 3/B in SetAddress with DialogResult OK. The constructor preselects both lists from numeric
 * values. Cancel closes through the form's CancelButton without setting SetAddress.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinEditors;

namespace TalbeNia.View
{
    public class MCUPortInputDialog : System.Windows.Forms.Form
    {
        /// <summary>
        /// Set only by the OK button, as the MCU text, a slash and the port text; it stays null
        /// after Cancel.
        /// </summary>
        public string SetAddress;
        private System.Windows.Forms.ComboBox cb_McuID;
        private System.Windows.Forms.ComboBox cb_McuPort;
        private System.Windows.Forms.Button _uiCancelButton;
        private System.Windows.Forms.Button _uiOKButton;
        private System.Windows.Forms.Label lbl_McuPort;
        private System.Windows.Forms.Label lbl_McuID;
        // 必要な設計変数です。
        private System.ComponentModel.IContainer components = null;

        public MCUPortInputDialog(int mcuID, int mcuPort)
        {
            //
            // Windows フォーム デザイナのサポートに必要です。
            //
            InitializeComponent();
            Initialize();

            // mcuID is used directly as a list index, so 0 to 15 select an entry and -1 clears the
            // selection. Other values make SelectedIndex throw ArgumentOutOfRangeException.
            cb_McuID.SelectedIndex = mcuID;
            // Ports are numbered from 10, so 10 selects A and 15 selects F. Smaller values are
            // raised to 10, and larger ones throw when the index is set.
            if (mcuPort < 10)
                mcuPort = 10;
            cb_McuPort.SelectedIndex = mcuPort - 10;
        }

        #region 初期化

        private void Initialize()
        {
        }

        #endregion

        #region イベント処理
        private void _uiOKButton_Click(object sender, System.EventArgs e)
        {
            // Both lists accept typed text. OK stays open only when both fields are empty, so one
            // empty field still gives a result such as 3/.
            if (cb_McuID.Text.Equals(string.Empty) && cb_McuPort.Text.Equals(string.Empty))
            {
                // アドレスが入力されていない
            }
            else
            {
                this.SetAddress = cb_McuID.Text + "/" + cb_McuPort.Text;
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }
        #endregion
        #region Windows フォーム デザイナで生成されたコード
        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.cb_McuID = new System.Windows.Forms.ComboBox();
            this.cb_McuPort = new System.Windows.Forms.ComboBox();
            this._uiCancelButton = new System.Windows.Forms.Button();
            this._uiOKButton = new System.Windows.Forms.Button();
            this.lbl_McuPort = new System.Windows.Forms.Label();
            this.lbl_McuID = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // cb_McuID
            // 
            this.cb_McuID.FormattingEnabled = true;
            this.cb_McuID.Items.AddRange(new object[] {
            "0",
            "1",
            "2",
            "3",
            "4",
            "5",
            "6",
            "7",
            "8",
            "9",
            "10",
            "11",
            "12",
            "13",
            "14",
            "15"});
            this.cb_McuID.Location = new System.Drawing.Point(40, 34);
            this.cb_McuID.Name = "cb_McuID";
            this.cb_McuID.Size = new System.Drawing.Size(150, 20);
            this.cb_McuID.TabIndex = 0;
            // 
            // cb_McuPort
            // 
            this.cb_McuPort.FormattingEnabled = true;
            this.cb_McuPort.Items.AddRange(new object[] {
            "A",
            "B",
            "C",
            "D",
            "E",
            "F"});
            this.cb_McuPort.Location = new System.Drawing.Point(40, 103);
            this.cb_McuPort.Name = "cb_McuPort";
            this.cb_McuPort.Size = new System.Drawing.Size(150, 20);
            this.cb_McuPort.TabIndex = 0;
            // 
            // _uiCancelButton
            // 
            this._uiCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._uiCancelButton.Location = new System.Drawing.Point(14, 164);
            this._uiCancelButton.Name = "_uiCancelButton";
            this._uiCancelButton.Size = new System.Drawing.Size(87, 21);
            this._uiCancelButton.TabIndex = 3;
            this._uiCancelButton.Text = "Cancel";
            this._uiCancelButton.UseVisualStyleBackColor = true;
            // 
            // _uiOKButton
            // 
            this._uiOKButton.Location = new System.Drawing.Point(135, 164);
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.Size = new System.Drawing.Size(87, 21);
            this._uiOKButton.TabIndex = 2;
            this._uiOKButton.Text = "OK";
            this._uiOKButton.UseVisualStyleBackColor = true;
            this._uiOKButton.Click += new System.EventHandler(this._uiOKButton_Click);
            // 
            // lbl_McuPort
            // 
            this.lbl_McuPort.AutoSize = true;
            this.lbl_McuPort.Location = new System.Drawing.Point(40, 88);
            this.lbl_McuPort.Name = "lbl_McuPort";
            this.lbl_McuPort.Size = new System.Drawing.Size(59, 12);
            this.lbl_McuPort.TabIndex = 4;
            this.lbl_McuPort.Text = "MCU Port";
            // 
            // lbl_McuID
            // 
            this.lbl_McuID.AutoSize = true;
            this.lbl_McuID.Location = new System.Drawing.Point(40, 19);
            this.lbl_McuID.Name = "lbl_McuID";
            this.lbl_McuID.Size = new System.Drawing.Size(84, 12);
            this.lbl_McuID.TabIndex = 5;
            this.lbl_McuID.Text = "MCU Address";
            // 
            // MCUPortInputDialog
            // 
            this.AcceptButton = this._uiOKButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._uiCancelButton;
            this.ClientSize = new System.Drawing.Size(247, 209);
            this.Controls.Add(this.lbl_McuID);
            this.Controls.Add(this.lbl_McuPort);
            this.Controls.Add(this._uiCancelButton);
            this.Controls.Add(this._uiOKButton);
            this.Controls.Add(this.cb_McuPort);
            this.Controls.Add(this.cb_McuID);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "MCUPortInputDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
