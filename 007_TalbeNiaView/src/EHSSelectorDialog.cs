/*
 * Lets the user pick one indoor device unit of the selected control unit and exports that unit's
 * values from one display frame into a timestamped copy of an Excel template. The constructor
 * fixes the export kind, filters units by their model-information number and fills the combo box
 * with converted address texts. The OK handler maps the kind to a frame ID, copies the template
 * and writes the values. The combo box text links the two stages: the export finds its device
 * again by rebuilding the same text for every unit and comparing. IsSuccess is set only after the
 * workbook is saved.
 */
#region

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using System.Xml.XPath;
using C1.C1Excel;
using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.NASA;
using Infragistics.Win.UltraWinGrid;
using Application = System.Windows.Forms.Application;

#endregion

namespace TalbeNia.View
{
    public class EHSSelectorDialog : Form
    {
        private readonly string targetReportFileName = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\EHSBackUp\\";
        private ComboBox cmbbx_EHSDeviceUnits;
        private EHSEvents EHSType;
        private Label lbl_EHSImportDialogEHSDeviceUnits;
        /// <summary>
        /// Read by the caller after the dialog closes; stays false when no export ran or an
        /// exception stopped it before the save.
        /// </summary>
        public bool IsSuccess = false;
        /// <summary>
        /// Set by CreateFSVExcel and read by UpdateFSVExcelFile, so the copy must happen before the
        /// update.
        /// </summary>
        private string targetFileName;
        private Button btn_EHSSelectionOk;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds only the controls: no localized text, no export kind and an empty list.
        /// </summary>
        public EHSSelectorDialog()
        {
            InitializeComponent();
        }

        public EHSSelectorDialog(EHSEvents type)
        {
            InitializeComponent();
            LanguageResource();

            EHSType = type;

            // Each kind keeps indoor units whose model-information value falls in its range: Mono
            // 115–116, TDM exactly 117, LT 110–119, HT 120–129, so Mono and TDM units also appear
            // under LT. Units without the entry are skipped before the indexer could throw; any
            // other kind leaves the list empty.
            var deviceUnits = new List<DeviceUnit>();
            if (type == EHSEvents.ExportAllMonoFsv)
            {
                foreach (var du in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    if (du.Value.Address.Class == NAddress.AddressClass.Indoor)
                    {
                        if (!du.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                            continue;

                        double value = du.Value.DataEntities["VAR_in_model_information"].NumericValue;

                        if (value >= 115 && value <= 116)
                        {
                            deviceUnits.Add(du.Value);
                        }
                    }
                }
            }
            else if(type == EHSEvents.ExportAllTdmFsv)
            {
                foreach (var du in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    if (du.Value.Address.Class == NAddress.AddressClass.Indoor)
                    {
                        if (!du.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                            continue;

                        double value = du.Value.DataEntities["VAR_in_model_information"].NumericValue;

                        if (value == 117)
                        {
                            deviceUnits.Add(du.Value);
                        }
                    }
                }
            }
            else if (type == EHSEvents.ExportAllLtFsv)
            {
                foreach (var du in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    if (du.Value.Address.Class == NAddress.AddressClass.Indoor)
                    {
                        if (!du.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                            continue;

                        double value = du.Value.DataEntities["VAR_in_model_information"].NumericValue;

                        if (value >= 110 && value <= 119)
                        {
                            deviceUnits.Add(du.Value);
                        }
                    }
                }
            }
            else if (type == EHSEvents.ExportAllHtFsv)
            {
                foreach (var du in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    if (du.Value.Address.Class == NAddress.AddressClass.Indoor)
                    {
                        if (!du.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                            continue;

                        double value = du.Value.DataEntities["VAR_in_model_information"].NumericValue;

                        if (value >= 120 && value <= 129)
                        {
                            deviceUnits.Add(du.Value);
                        }
                    }
                }
            }

            // Each unit is shown by its converted address text and keeps the DeviceUnit as the
            // item value.
            foreach(var device in deviceUnits)
            {
                ComboboxItem item = new ComboboxItem();

                string addr = device.Address.ToString();
                // The two characters after the last dot and after the first dot are read as hex;
                // for a string such as "20.0A.1F" this gives "20." + "10" + "." + "31" =
                // "20.10.31".
                string trainAddress = addr.Substring(addr.LastIndexOf(".") + 1, 2);
                string unitAddress = addr.Substring(addr.IndexOf(".") + 1, 2);
                addr = addr.Substring(0, 3)
                    + ConvertToDecimal(unitAddress) + "." + ConvertToDecimal(trainAddress);
                item.Text = addr;
                item.Value = device;

                cmbbx_EHSDeviceUnits.Items.Add(item);   
            }
            // The combo box is sorted, so index 0 is the first item in text order, not insertion
            // order.
            if (cmbbx_EHSDeviceUnits.Items.Count > 0)
                cmbbx_EHSDeviceUnits.SelectedIndex = 0;
            // With no matching unit the OK button stays disabled, so the export cannot run without
            // a selection.
            btn_EHSSelectionOk.Enabled = cmbbx_EHSDeviceUnits.Items.Count > 0;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Two hex digits become a zero-padded decimal, e.g. "0A" to "10" and "1F" to "31"; non-hex
        /// input throws FormatException.
        /// </summary>
        private string ConvertToDecimal(string addr)
        {
            return int.Parse(addr, NumberStyles.HexNumber).ToString("D2");
        }

        /// <summary>
        /// Runs after InitializeComponent so the localized texts replace the designer defaults.
        /// </summary>
        private void LanguageResource()
        {
            lbl_EHSImportDialogEHSDeviceUnits.Text = LocalText.GetInstance().GetDomainText("EHSExportDialogEHSDeviceUnits");
            btn_EHSSelectionOk.Text = LocalText.GetInstance().GetDomainText("Idiom_OK");
            Text = LocalText.GetInstance().GetDomainText("EHSExportDialogText");
        }

        private void btn_EHSSelectionOk_Click(object sender, EventArgs e)
        {
            // A kind with no mapping keeps the empty ID; the export then only writes into a frame
            // whose ID is empty, otherwise it saves the unchanged template copy.
            string frameId = string.Empty;
            if (EHSType == EHSEvents.ExportAllHtFsv)
                frameId = "ID_HYDRO_HT_FSV";
            else if (EHSType == EHSEvents.ExportAllLtFsv)
                frameId = "ID_HYDRO_LT_FSV";
            else if (EHSType == EHSEvents.ExportAllMonoFsv)
                frameId = "ID_EHS_Mono_Split_FSV";
            else if (EHSType == EHSEvents.ExportAllTdmFsv)
                frameId = "ID_EHS_TDM_PLUS_FSV";


            // An exception in the export propagates before Close, leaving the dialog open.
            CreateFSVExcel(frameId);

            Close();
        }

        private void CreateFSVExcel(string frameId)
        {
            // Builds a name in the form Export_FSV-yyyy.MM.dd-HH.mm.ss.xlsx from the current
            // clock.
            string year = DateTime.Now.Year.ToString();
            string month = string.Format("{0,2:D2}", DateTime.Now.Month);
            string day = string.Format("{0,2:D2}", DateTime.Now.Day);

            string date = year + "." + month + "." + day;
            string time = string.Format("{0,2:D2}.{1,2:D2}.{2,2:D2}", DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second);

            string filename = string.Format("Export_FSV-" + date + "-" + time + ".xlsx");
            targetFileName = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\EHSBackUp\\" + filename;

            string templateFileName = Application.StartupPath + "\\ReportTemplate\\FSVExport.xlsx";

            // Only cultures whose name contains "ko" use the base template; every other culture
            // uses the English one.
            if (!LocalText._currentCultureInfo.ToString().Contains("ko"))
            {
                templateFileName = Application.StartupPath + "\\ReportTemplate\\FSVExport_EN.xlsx";
            }


            // Creates the backup folder on first use so the copy has a destination.
            if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\EHSBackUp"))
            {
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro2\\EHSBackUp");
            }

            // File.Copy without overwrite throws if a file of the same second-resolution name
            // already exists.
            File.Copy(templateFileName, targetFileName);

            UpdateFSVExcelFile(frameId);
        }

        private void UpdateFSVExcelFile(string frameId)
        {
            var xlBook = new C1XLBook();
            xlBook.Load(targetFileName, FileFormat.OpenXml);

            // Starting value for the device; the loop below replaces it whenever a unit's rebuilt
            // address text equals the selected item's text.
            DeviceUnit selectedDevice = cmbbx_EHSDeviceUnits.SelectedItem as DeviceUnit;

            // Rebuilds the display text exactly as the constructor did; if several units produce
            // the same text, the last one wins.
            foreach (var du in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
            {
                string addr = du.Value.Address.ToString();
                string trainAddress = addr.Substring(addr.LastIndexOf(".") + 1, 2);
                string unitAddress = addr.Substring(addr.IndexOf(".") + 1, 2);
                addr = addr.Substring(0, 3)
                    + ConvertToDecimal(unitAddress) + "." + ConvertToDecimal(trainAddress);
                if ((cmbbx_EHSDeviceUnits.SelectedItem as ComboboxItem).Text == addr)
                {
                    selectedDevice = du.Value;
                }
            }


            XLCell xlCell;
            // Row index for the next value, starting at 1 and shared across all gadgets of the
            // frame, so values land in consecutive rows in entity order.
            int printCount = 1;
            foreach (GadgetFrame f in ServiceManager.DisplayService.Frames)
            {
                if (f.ID == frameId)
                {
                    foreach (var gadget in f.ChildGadgets)
                    {
                        Dictionary<DisplayKEY, GadgetEntity> selectedEntity = new Dictionary<DisplayKEY, GadgetEntity>();
                        foreach (var gd in gadget.GadgetEntityDictionary)
                        {
                            // This is a substring test on key strings, so entities of other units
                            // can pass; the sender check below narrows them to the selected unit.
                            if (gd.Key.ToString().Contains(selectedDevice.Address.Key.ToString()))
                            {
                                selectedEntity.Add(gd.Key, gd.Value);
                            }
                        }

                        foreach (var gv in selectedEntity.Values)
                        {
                            // The cell is taken before the null check, so a skipped entity still
                            // uses up its row and later values stay aligned with the template
                            // rows.
                            xlCell = xlBook.Sheets[0].GetCell(printCount++, 5);
                            if(gv.HoldingDataEntity == null || gv.UserCommandInfo == null)
                            {
                                continue;
                            }


                                // Only values whose holding entity was sent by the selected unit
                                // are written; others leave their row blank.
                                if (gv.HoldingDataEntity.NSenderAddress.Key == selectedDevice.Address.Key)
                            {
                                string fsvData = string.Empty;
                                // The message info for the command's target ID decides how the
                                // value is rendered.
                                var xpn = ServiceManager.CommunicationService.GetMsgInfo(Convert.ToUInt16(gv.UserCommandInfo.TargetID));

                                string type = NPacketParser.GetType(xpn);

                                // Enum values are written as their raw number rather than display
                                // text.
                                if (type == "Enum")
                                {
                                    fsvData = gv.HoldingDataEntity.NumericValue.ToString();
                                }
                                else
                                {
                                    // A missing value prints "-", an image value falls back to the
                                    // entity's text, anything else uses ToString.
                                    fsvData = gv.Value == null ? "-" :
                                      (gv.Value is Bitmap ? gv.HoldingDataEntity.TextValue : gv.Value.ToString());
                                }

                                xlCell.Value = fsvData;
                            }
                        }
                     }                    
                }
            }

            // Overwrites the template copy in place; IsSuccess is only set if this save returns.
            xlBook.Save(targetFileName, FileFormat.OpenXml);
            IsSuccess = true;           
        }

        /// <summary>
        /// Lays out the fixed-size dialog, turns on sorting for the combo box and wires the OK
        /// button to the export handler.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmbbx_EHSDeviceUnits = new System.Windows.Forms.ComboBox();
            this.lbl_EHSImportDialogEHSDeviceUnits = new System.Windows.Forms.Label();
            this.btn_EHSSelectionOk = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // cmbbx_EHSDeviceUnits
            // 
            this.cmbbx_EHSDeviceUnits.FormattingEnabled = true;
            this.cmbbx_EHSDeviceUnits.Location = new System.Drawing.Point(212, 25);
            this.cmbbx_EHSDeviceUnits.Name = "cmbbx_EHSDeviceUnits";
            this.cmbbx_EHSDeviceUnits.Size = new System.Drawing.Size(140, 20);
            this.cmbbx_EHSDeviceUnits.Sorted = true;
            this.cmbbx_EHSDeviceUnits.TabIndex = 0;
            // 
            // lbl_EHSImportDialogEHSDeviceUnits
            // 
            this.lbl_EHSImportDialogEHSDeviceUnits.AutoSize = true;
            this.lbl_EHSImportDialogEHSDeviceUnits.Location = new System.Drawing.Point(17, 30);
            this.lbl_EHSImportDialogEHSDeviceUnits.Name = "lbl_EHSImportDialogEHSDeviceUnits";
            this.lbl_EHSImportDialogEHSDeviceUnits.Size = new System.Drawing.Size(103, 12);
            this.lbl_EHSImportDialogEHSDeviceUnits.TabIndex = 1;
            this.lbl_EHSImportDialogEHSDeviceUnits.Text = "EHS Device Units";
            // 
            // btn_EHSSelectionOk
            // 
            this.btn_EHSSelectionOk.Location = new System.Drawing.Point(265, 63);
            this.btn_EHSSelectionOk.Name = "btn_EHSSelectionOk";
            this.btn_EHSSelectionOk.Size = new System.Drawing.Size(87, 21);
            this.btn_EHSSelectionOk.TabIndex = 2;
            this.btn_EHSSelectionOk.Text = "Ok";
            this.btn_EHSSelectionOk.UseVisualStyleBackColor = true;
            this.btn_EHSSelectionOk.Click += new System.EventHandler(this.btn_EHSSelectionOk_Click);
            // 
            // EHSSelectorDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(370, 106);
            this.Controls.Add(this.btn_EHSSelectionOk);
            this.Controls.Add(this.lbl_EHSImportDialogEHSDeviceUnits);
            this.Controls.Add(this.cmbbx_EHSDeviceUnits);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EHSSelectorDialog";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "EHSSelectorDialog";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

    }
}
