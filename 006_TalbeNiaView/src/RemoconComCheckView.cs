/*
 * A Windows Forms dialog that queries indoor units over a packet-based communication service and
 * shows each reply in a single multiline text box. The power and temperature buttons each build a
 * broadcast read packet for one message number, send it synchronously through the shared
 * communication service, and write either a connection-failure notice or the first returned
 * message value. Closing is turned into hiding, so one instance keeps its state between showings.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TalbeNia.Controller;
using TalbeNia.Service;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;

namespace TalbeNia.View
{
    public class RemoconComCheckView : System.Windows.Forms.Form
    {
        private TalbeNia.Controller.RemoconController _remoconController;
        private Button _btnCheckPower;
        private Button _btnCheckVersion;
        private Button _btnCheckTemp;
        private TextBox _response;
        private System.Collections.Generic.List<string> _seletectDevice;
        private System.Collections.Generic.Dictionary<int, TalbeNia.Shared.DeviceUnit> _foundIndoorUnits = new System.Collections.Generic.Dictionary<int, TalbeNia.Shared.DeviceUnit>();
        private System.ComponentModel.IContainer components = null;

        public RemoconComCheckView()
        {
            InitializeComponent();
            // Runs after InitializeComponent so the localized title replaces the designer's
            // placeholder text; reversing the order would bring the placeholder back.
            this.Text = TalbeNia.Shared.LocalText.GetInstance().GetDomainText("MenuGrid_Settings_Title");
        }

        private void RemoteControllerUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Any close reason other than the owner closing is cancelled and the form is only
            // hidden, so the caller can show the same instance again.
            if (e.CloseReason != System.Windows.Forms.CloseReason.FormOwnerClosing)
            {
                e.Cancel = true;
                this.Hide();
            }
        }

        private void _btnSetWiredRemoconSensor_Click(object sender, EventArgs e)
        {
            // An empty device selection shows a warning instead of calling the controller.
            if ((_seletectDevice.Count == 0))
            {
                MessageBox.Show(TalbeNia.Shared.LocalText.GetInstance().GetAppText("DlgRemoteController_SelectIndoor"), TalbeNia.Shared.LocalText.GetInstance().GetAppText("MenuAddOn_Tools_Controller"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
            }
            else
            {
                this._remoconController.ExecuteRemocon(this._seletectDevice, Action.TemperatureSensor, "1", true);
            }
        }

        private void __btnCheckPower_Click(object sender, EventArgs e)
        {
            // Read request broadcast to all addresses for message 0x4000 with a zero value; the
            // call below blocks the UI thread until a reply or timeout.
            NPacket packet = NPacket.Create(Shared.NASA.NAddress.AllBroadCast, NPacketType.Normal, NDataType.Read, (ushort)0x4000, 0);
            CrpResult result = ServiceManager.CommunicationService.NSend(packet);


            // Only Timeout counts as failure; every other state is treated as having a response
            // packet with at least one message.
            if (result.State == CrpState.Timeout) _response.Text = "Fail To read status. Please verify Connection !!";
            else
            {
                // A value of 0 shows "OFF" and 1 shows "ON"; any other value leaves the previous
                // text in place.
                if (result.ResponsePacket.MessageSetList[0].MsgValue == 0) _response.Text = "OFF";
                else if (result.ResponsePacket.MessageSetList[0].MsgValue == 1) _response.Text = "ON";
            }
        
        }

        private void _btnCheckTemp_Click(object sender, EventArgs e)
        {
            NPacket packet = NPacket.Create(Shared.NASA.NAddress.AllBroadCast, NPacketType.Normal, NDataType.Read, (ushort)0x4201, 0);
            CrpResult result = ServiceManager.CommunicationService.NSend(packet);

            if (result.State == CrpState.Timeout)
                _response.Text = "Fail To read status. Please verify Connection !!";
            else
            {
                // The raw numeric value is shown as-is, with no unit conversion or scaling.
                _response.Text = result.ResponsePacket.MessageSetList[0].MsgValue.ToString();
            }
           
        }


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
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
            this._btnCheckPower = new System.Windows.Forms.Button();
            this._btnCheckVersion = new System.Windows.Forms.Button();
            this._btnCheckTemp = new System.Windows.Forms.Button();
            this._response = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
         
            // 
            // _btnCheckPower
            //
            this._btnCheckPower.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._btnCheckPower.Location = new System.Drawing.Point(36, 170);
            this._btnCheckPower.Name = "_btnCheckPower";
            this._btnCheckPower.Size = new System.Drawing.Size(115, 49);
            this._btnCheckPower.TabIndex = 16;
            this._btnCheckPower.Text = "실내기 전원";
            this._btnCheckPower.UseVisualStyleBackColor = true;
            this._btnCheckPower.Click += new System.EventHandler(this.__btnCheckPower_Click);
            // 
            // _btnCheckVersion
            // 
            this._btnCheckVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._btnCheckVersion.Location = new System.Drawing.Point(278, 170);
            this._btnCheckVersion.Name = "_btnCheckVersion";
            this._btnCheckVersion.Size = new System.Drawing.Size(115, 49);
            this._btnCheckVersion.TabIndex = 18;
            this._btnCheckVersion.Text = "버전 확인";
            this._btnCheckVersion.UseVisualStyleBackColor = true;
            // 
            // _btnCheckTemp
            //
            this._btnCheckTemp.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._btnCheckTemp.Location = new System.Drawing.Point(157, 170);
            this._btnCheckTemp.Name = "_btnCheckTemp";
            this._btnCheckTemp.Size = new System.Drawing.Size(115, 49);
            this._btnCheckTemp.TabIndex = 17;
            this._btnCheckTemp.Text = "실내기 온도";
            this._btnCheckTemp.UseVisualStyleBackColor = true;
            this._btnCheckTemp.Click += new System.EventHandler(this._btnCheckTemp_Click);
            // 
            // _response
            // 
            this._response.Location = new System.Drawing.Point(36, 82);
            this._response.Multiline = true;
            this._response.Name = "_response";
            this._response.Size = new System.Drawing.Size(357, 38);
            this._response.TabIndex = 19;
            // 
            // RemoconComCheckView
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(418, 285);
            this.Controls.Add(this._response);
            this.Controls.Add(this._btnCheckVersion);
            this.Controls.Add(this._btnCheckTemp);
            this.Controls.Add(this._btnCheckPower);
            this.Name = "RemoconComCheckView";
            this.Text = "RemoconComCheck";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }


}
