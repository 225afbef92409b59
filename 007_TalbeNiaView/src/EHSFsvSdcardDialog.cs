/*
 * Presents a two-button form that asks an EHS indoor unit to load or save its FSV settings from or
 * to its SD card. Each constructor and each button handler looks up indoor units of the chosen EHS
 * type through the device service and keeps the last one found in indoorUnit. A button press first
 * checks that unit's ENUM_IN_FSV_LOAD_SAVE status. When it is 0, a Write packet to 0x4125 is sent
 * with 1 for load or 2 for save. Any other value only shows a wait warning, and when the status is
 * absent a Read of 0x4125 is sent instead.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.IO;

using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;

namespace TalbeNia.View
{
    /// <summary>
    /// FSV dialog for EHS mono/Tower.
    /// </summary>
    public class EHSFsvSdcardDialog : System.Windows.Forms.Form
    {
        /// <summary>
        /// Target of every packet; it is set from the latest device lookup and keeps its previous
        /// value when a later lookup returns no units.
        /// </summary>
        private DeviceUnit indoorUnit;
        /// <summary>
        /// Filter passed to FindDeviceUnits on every lookup; the parameterless constructor sets it
        /// to "EhsMono".
        /// </summary>
        private string ehsType = "";
        private Button btn_Read;
        private Button btn_Write;
        public bool IsSuccess = false;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Same steps as the string constructor, with the type fixed to "EhsMono".
        /// </summary>
        public EHSFsvSdcardDialog()
        {
            InitializeComponent();
            languageResource();
            ehsType = "EhsMono";

            List<DeviceUnit> indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, ehsType);

            // With no units, the warning is shown and Close is called, but the constructor goes
            // on; the loop below then does nothing and indoorUnit stays null, which the button
            // handlers check.
            if (indoorUnits.Count == 0)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"), LocalText.GetInstance().GetAppText("Please wait till find the indoor unit"));
                this.Close();
            }

            // Each pass overwrites indoorUnit, so with several matches the last one in the list is
            // used.
            foreach (DeviceUnit unit in indoorUnits)
            {
                indoorUnit = unit;
            }
        }

        /// <summary>
        /// FSV dialog for EHS mono/Tower.
        /// </summary>
        public EHSFsvSdcardDialog(string ehsType)
        {
            InitializeComponent();
            languageResource();
            this.ehsType = ehsType;

            List<DeviceUnit> indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, ehsType);

            if (indoorUnits.Count == 0)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"), LocalText.GetInstance().GetAppText("Please wait till find the indoor unit"));
                this.Close();
            }

            foreach (DeviceUnit unit in indoorUnits)
            {
                indoorUnit = unit;
            }
        }

        private void languageResource()
        {
        }

        private void ShowWarningMessageBox(string title, string contents)
        {
            MessageBox.Show(contents, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Load handler; the lookup is repeated on each click so a unit found after the dialog
        /// opened is picked up.
        /// </summary>
        private void btn_Read_Click(object sender, EventArgs e)
        {
            List<DeviceUnit> indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, ehsType);
            foreach (DeviceUnit unit in indoorUnits)
            {
                indoorUnit = unit;
            }

            if (indoorUnit == null)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"), LocalText.GetInstance().GetAppText("Please wait till find the indoor unit"));
                return;
            }

            // A command is sent only when the status is already known and equals 0; any other
            // value counts as busy.
            if (indoorUnit.DataEntities.ContainsKey("ENUM_IN_FSV_LOAD_SAVE"))
            {
                double value = indoorUnit.DataEntities["ENUM_IN_FSV_LOAD_SAVE"].NumericValue;

                // Load
                if (value == 0)
                {
                    // Writes value 1 to 0x4125, which this dialog uses for load, while the save
                    // handler writes 2.
                    NPacket packet = NPacket.Create(indoorUnit.Address,
                        NPacketType.Normal, NDataType.Write, (ushort)0x4125, 1);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else
                {
                    // 처리 중
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"),
                        LocalText.GetInstance().GetAppText("Please wait till load/save FSV from SD card is completed"));
                }
            }
            else
            {
                // With the status absent, only a Read of 0x4125 with value 0 is sent and no load
                // is requested, so the button has to be pressed again once the status is present.
                NPacket packet = NPacket.Create(indoorUnit.Address,
                    NPacketType.Normal, NDataType.Read, (ushort)0x4125, 0);

                ServiceManager.CommunicationService.NSend(packet);

                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"),
                    LocalText.GetInstance().GetAppText("Please wait until SD card status is loading"));
            }
        }

        /// <summary>
        /// Save handler; it mirrors btn_Read_Click step for step except that the idle case writes 2
        /// instead of 1.
        /// </summary>
        private void btn_Write_Click(object sender, EventArgs e)
        {
            List<DeviceUnit> indoorUnits = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, ehsType);
            foreach (DeviceUnit unit in indoorUnits)
            {
                indoorUnit = unit;
            }

            if (indoorUnit == null)
            {
                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"), LocalText.GetInstance().GetAppText("Please wait till find the indoor unit"));
                return;
            }

            if (indoorUnit.DataEntities.ContainsKey("ENUM_IN_FSV_LOAD_SAVE"))
            {
                double value = indoorUnit.DataEntities["ENUM_IN_FSV_LOAD_SAVE"].NumericValue;

                // Save
                if (value == 0)
                {
                    NPacket packet = NPacket.Create(indoorUnit.Address,
                        NPacketType.Normal, NDataType.Write, (ushort)0x4125, 2);
                    ServiceManager.CommunicationService.NSend(packet);
                }
                else
                {
                    // 처리 중
                    ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"),
                        LocalText.GetInstance().GetAppText("Please wait till load/save FSV from SD card is completed"));
                }
            }
            else
            {
                NPacket packet = NPacket.Create(indoorUnit.Address,
                    NPacketType.Normal, NDataType.Read, (ushort)0x4125, 0);

                ServiceManager.CommunicationService.NSend(packet);

                ShowWarningMessageBox(LocalText.GetInstance().GetAppText("WARNING"),
                    LocalText.GetInstance().GetAppText("Please wait until SD card status is loading"));
            }
        }

        /// <summary>
        /// Disposes the designer components only when called with disposing true, then passes on to
        /// the base Form.
        /// </summary>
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_Read = new System.Windows.Forms.Button();
            this.btn_Write = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btn_Read
            // 
            this.btn_Read.Location = new System.Drawing.Point(12, 23);
            this.btn_Read.Name = "btn_Read";
            this.btn_Read.Size = new System.Drawing.Size(150, 40);
            this.btn_Read.TabIndex = 0;
            this.btn_Read.Text = "Load FSV from SD card";
            this.btn_Read.UseVisualStyleBackColor = true;
            this.btn_Read.Click += new System.EventHandler(this.btn_Read_Click);
            // 
            // btn_Write
            // 
            this.btn_Write.Location = new System.Drawing.Point(203, 23);
            this.btn_Write.Name = "btn_Write";
            this.btn_Write.Size = new System.Drawing.Size(150, 40);
            this.btn_Write.TabIndex = 1;
            this.btn_Write.Text = "Save FSV to SD card";
            this.btn_Write.UseVisualStyleBackColor = true;
            this.btn_Write.Click += new System.EventHandler(this.btn_Write_Click);
            // 
            // EHSFsvSdcardDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(365, 83);
            this.Controls.Add(this.btn_Write);
            this.Controls.Add(this.btn_Read);
            this.Name = "EHSFsvSdcardDialog";
            this.Text = "FSV Load and Save";
            this.ResumeLayout(false);

        }

        #endregion
    }
}
