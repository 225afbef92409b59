/*
 * Lets the user push setting values from a spreadsheet to one or all matching indoor units of the
 * selected control unit. The type-taking constructor filters indoor device units by their numeric
 * model information into a combo box, headed by an "ALL EHS Device" entry when any unit matches.
 * Browsing for a file enables the Upload button. Upload resolves the combo selection back to
 * device units by formatting every address the same way, then pairs each row of column 5 on the
 * first sheet, in order, with the entities of the frame chosen by the event type. Values are
 * scaled, batched into write packets of up to ten message sets and sent, and IsSuccess tells the
 * caller whether any send returned a state other than INVALID_RESULT.
 */
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.Communicator.NASA;
using TalbeNia.Service;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System;
using C1.C1Excel;
using System.IO;
using TalbeNia.Shared.Gadget;
namespace TalbeNia.View
{
    public class EHSUploadDialog : System.Windows.Forms.Form
    {
        /// <summary>
        /// The chosen event type picks both the model range used to fill the list and the frame
        /// whose entities receive the values.
        /// </summary>
        private TalbeNia.Shared.EHSEvents EHSType;
        private System.Windows.Forms.TextBox txt_EHSFilePath;
        private System.Windows.Forms.Label lbl_EHSImportDialogSelectEHSFile;
        private System.Windows.Forms.Button btn_browse;       
        private System.Windows.Forms.Label lbl_EHSExportDialogEHSDeviceUnits;
        private System.Windows.Forms.ComboBox cmbbx_EHSDeviceUnits;
        private System.Windows.Forms.Button btn_Upload; 
        /// <summary>
        /// Set only in btn_browse_Click, which is also where Upload becomes enabled, so Upload
        /// always has a path to read.
        /// </summary>
        private string FileName = string.Empty;
        /// <summary>
        /// Read by the caller after the dialog closes; it is true only when at least one packet
        /// send returned a state other than INVALID_RESULT.
        /// </summary>
        public bool IsSuccess = false;
        /// <summary>
        /// 필요한 디자이너 변수입니다.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds only the designer controls: the labels keep their designer text, the list stays
        /// empty and EHSType keeps its default value.
        /// </summary>
        public EHSUploadDialog()
        {
            //
            // Windows Form 디자이너 지원에 필요합니다.
            //
            InitializeComponent();
        }
        /// <summary>
        /// languageResource must run after InitializeComponent, because it writes to controls
        /// created there.
        /// </summary>
        public EHSUploadDialog(EHSEvents type)
        {
            //
            // Windows Form 디자이너 지원에 필요합니다.
            //
            InitializeComponent();

            languageResource();
            EHSType = type;

            List<DeviceUnit> devices = new List<DeviceUnit>();

            // Each branch keeps indoor units whose VAR_in_model_information lies in a range: 115
            // to 116, exactly 117, 110 to 119, or 120 to 129. Units without that entry are
            // skipped, and any other type leaves the list empty. The ranges overlap, so a unit
            // with value 116 is listed for both the Mono and the Lt type.
            if (type == EHSEvents.ImportAllMonoFsv)
            {
                foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    KeyValuePair<int, DeviceUnit> devicepair = device;
                    if (devicepair.Value.Address.Class == (TalbeNia.Shared.NASA.NAddress.AddressClass.Indoor))
                    {
                        if (devicepair.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                        {
                            double model_inf = devicepair.Value.DataEntities["VAR_in_model_information"].NumericValue;

                            if (model_inf >= 115 && model_inf <= 116)
                                devices.Add(devicepair.Value);
                        }
                    }
                }
            }
            else if (type == EHSEvents.ImportAllTdmFsv)
            {
                foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    KeyValuePair<int, DeviceUnit> devicepair = device;
                    if (devicepair.Value.Address.Class == (TalbeNia.Shared.NASA.NAddress.AddressClass.Indoor))
                    {
                        if (devicepair.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                        {
                            double model_inf = devicepair.Value.DataEntities["VAR_in_model_information"].NumericValue;

                            if (model_inf == 117)
                                devices.Add(devicepair.Value);
                        }
                    }
                }
            }
            else if (type == EHSEvents.ImportAllLtFsv)
            {
                foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    KeyValuePair<int, DeviceUnit> devicepair = device;
                    if (devicepair.Value.Address.Class == (TalbeNia.Shared.NASA.NAddress.AddressClass.Indoor))
                    {
                        if (devicepair.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                        {
                            double model_inf = devicepair.Value.DataEntities["VAR_in_model_information"].NumericValue;
                            if (model_inf >= 110 && model_inf <= 119)
                            {
                                devices.Add(devicepair.Value);
                            }
                        }
                    }
                }
            }
            else if (type == EHSEvents.ImportAllHtFsv)
            {
                foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    KeyValuePair<int, DeviceUnit> devicepair = device;
                    if (devicepair.Value.Address.Class == (TalbeNia.Shared.NASA.NAddress.AddressClass.Indoor))
                    {
                        if (devicepair.Value.DataEntities.ContainsKey("VAR_in_model_information"))
                        {
                            double model_inf = devicepair.Value.DataEntities["VAR_in_model_information"].NumericValue;
                            if (model_inf >= 120 && model_inf <= 129)
                            {
                                devices.Add(devicepair.Value);
                            }
                        }
                    }
                }
            }           
            // The ALL entry is added first so it sits at index 0, which getListofDevices relies
            // on; with no devices the list stays empty and nothing is selected.
            if (devices.Count > 0)
            {
                ComboboxItem item = new ComboboxItem();
                item.Text = "ALL EHS Device";
                item.Value = null;
                cmbbx_EHSDeviceUnits.Items.Add(item);
            }
            foreach (DeviceUnit device in devices)
            {
                ComboboxItem item = new ComboboxItem();
                // Builds the label from the address string: it keeps the first three characters
                // and turns the two hex characters after the first dot and after the last dot into
                // decimal. For a string such as 20.01.0A this gives 20.01.10. getListofDevices
                // repeats this exact conversion to match labels back to units.
                string addr = device.Address.ToString();
                string grp = addr.Substring(addr.LastIndexOf(".") + 1, 2);
                string sub = addr.Substring(addr.IndexOf(".") + 1, 2);
                addr = addr.Substring(0, 3) + this.ConvertToDecimal(sub) + "." + this.ConvertToDecimal(grp);
                item.Text = addr;
                item.Value = device;
                cmbbx_EHSDeviceUnits.Items.Add(item);
            }
            if (cmbbx_EHSDeviceUnits.Items.Count > 0)
                cmbbx_EHSDeviceUnits.SelectedIndex = 0; 
        }
        /// <summary>
        /// Parses the text as hex and prints the number with at least two digits: 0A gives 10, 05
        /// gives 05 and FF gives 255. Non-hex text throws FormatException.
        /// </summary>
        string ConvertToDecimal( string addr)
        {
            return Int32.Parse(addr, System.Globalization.NumberStyles.HexNumber).ToString("D2");
        }

        /// <summary>
        /// Replaces the designer captions with localized text looked up by key; the browse button
        /// keeps its designer caption.
        /// </summary>
        void languageResource()
        {      
            this.lbl_EHSExportDialogEHSDeviceUnits.Text = LocalText.GetInstance().GetDomainText("EHSExportDialogEHSDeviceUnits");
            this.lbl_EHSImportDialogSelectEHSFile.Text = LocalText.GetInstance().GetDomainText("EHSImportDialogSelectEHSFile");
            this.Text = LocalText.GetInstance().GetDomainText("EHSImportDialogText");
            this.btn_Upload.Text = LocalText.GetInstance().GetDomainText("EHSImportDialogUpload");              
        }

        /// <summary>
        /// The dialog starts in an EHSBackUp folder under the user's Documents folder. Cancelling
        /// leaves the previous path and button state unchanged.
        /// </summary>
        private void btn_browse_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            openFileDialog.Filter = "All Files (*.*)|*.*";
            openFileDialog.Multiselect = false;
            openFileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\S-NET pro2\EHSBackUp";

            DialogResult result = openFileDialog.ShowDialog();
            if (result == DialogResult.OK)
            {
                this.FileName = openFileDialog.FileName;
                this.txt_EHSFilePath.Text = this.FileName;             
                this.btn_Upload.Enabled = true;
            }
        }

        private void btn_Upload_Click(object sender, System.EventArgs e)
        {
            bool result = false;
            List<DeviceUnit> lstSelectedDevices = getListofDevices();
            // When the selection resolves to no device, the dialog just closes and IsSuccess stays
            // false.
            if (lstSelectedDevices.Count == 0)
            {
                this.Close();
                return;
            }
            // Maps the event type to the frame whose entities receive the spreadsheet values; any
            // other type leaves frameid empty.
            string frameid = string.Empty;
            if (this.EHSType == EHSEvents.ImportAllHtFsv)
                frameid = "ID_HYDRO_HT_FSV";
            else if (this.EHSType == EHSEvents.ImportAllLtFsv)
                frameid = "ID_HYDRO_LT_FSV";
            else if (this.EHSType == EHSEvents.ImportAllMonoFsv)
                frameid = "ID_EHS_Mono_Split_FSV";
            else if (this.EHSType == EHSEvents.ImportAllTdmFsv)
                frameid = "ID_EHS_TDM_PLUS_FSV";
            XmlDocument xmlDoc = new XmlDocument();
            C1XLBook workingBookNew = new C1XLBook();
            FileStream fs = new FileStream(FileName, FileMode.Open, FileAccess.Read);

            // Reads the file as an OpenXml workbook; only the first sheet is used after this.
            workingBookNew.Load(FileName, FileFormat.OpenXml);

            List<object> lstValues = new List<object>();
            int lstcount=0;
            // Row 0 is skipped, so the value in row 1 goes to the first entity, row 2 to the
            // second, and so on.
            for (int row = 1; row < workingBookNew.Sheets[0].Rows.Count; row++)
            {
               lstValues.Add(workingBookNew.Sheets[0].GetCell(row, 5).Value);
            }         
            foreach (DeviceUnit myDevice in lstSelectedDevices)
            {
                // Resetting the counter gives every selected device the same sequence of values,
                // starting from row 1.
                lstcount = 0;
                NPacket Pkt = NPacket.Create(myDevice.Address, NPacketType.Normal, NDataType.Write);
                foreach (GadgetFrame myFrame in ServiceManager.DisplayService.Frames)
                {
                    // Entities are counted across all child gadgets of the matching frame, so the
                    // spreadsheet order must follow gadget order and then entity order within each
                    // gadget.
                    if (myFrame.ID == frameid)
                    { 
                        foreach (GadgetBase item in myFrame.ChildGadgets)
                        {
                            foreach (GadgetEntity myEntity in item.GadgetEntities)
                            {
                                // An empty cell still uses up its row, which keeps later rows
                                // aligned with later entities. Entities past the sheet's last row
                                // are skipped like empty cells.
                                if (lstcount >= lstValues.Count || lstValues[lstcount]==null)
                                {
                                    lstcount++;
                                    continue;
                                }


                                    // The message info for the entity's target ID supplies the
                                    // scale applied to the sheet value.
                                    System.Xml.XPath.XPathNavigator info = ServiceManager.CommunicationService.GetMsgInfo(Convert.ToUInt16(myEntity.UserCommandInfo.TargetID));

                                    double newvalue = Convert.ToDouble(lstValues[lstcount++]);
                              
                                // The sheet holds display values, and multiplying by the scale
                                // gives the integer that is sent: 25.5 with a scale of 10 becomes
                                // 255. Convert.ToInt32 rounds to the nearest integer with ties to
                                // even, so 2.5 becomes 2.
                                double valuex10 = newvalue * NPacketParser.GetScale(info);
                                NMessageSet msgset = new NMessageSet(Convert.ToUInt16(myEntity.UserCommandInfo.TargetID), Convert.ToInt32(valuex10));

                                Pkt.MessageSetList.Add(msgset);

                                // A packet carries at most ten message sets. It is sent and
                                // cleared when the tenth set is added, so the next sets start a
                                // new batch.
                                if (Pkt.MessageSetList.Count == 10)
                                {
                                    CrpResult crpResult = ServiceManager.CommunicationService.NSend(Pkt);
                                    // A single send that returns anything but INVALID_RESULT is
                                    // enough to mark the whole upload successful.
                                    if (crpResult.State != CrpState.INVALID_RESULT)
                                    {
                                        result = true;
                                    }
                                    Pkt.MessageSetList.Clear();
                                }
                            }
                            // Sends whatever remains after each gadget, so one gadget's values
                            // never share a packet with the next gadget's. The call is made even
                            // when no set remains.
                            CrpResult crpResult1 = ServiceManager.CommunicationService.NSend(Pkt);
                            if (crpResult1.State != CrpState.INVALID_RESULT)
                            {
                                result = true;
                            }
                            Pkt.MessageSetList.Clear();
                        }
                    }
                }
            }
            fs.Close();
            fs.Dispose();

            // The dialog closes whether or not a send succeeded; the caller can tell the outcomes
            // apart only through IsSuccess.
            if (result)
            {
                IsSuccess = true;
            }
            this.Close();
        }

        /// <summary>
        /// Turns the combo selection back into device units by formatting each unit's address as
        /// the constructor does and comparing the result with the labels.
        /// </summary>
        private List<DeviceUnit> getListofDevices()
        {
            List<DeviceUnit> devices = new List<DeviceUnit>();
            // Index 0 is the ALL entry, so every label from index 1 on is matched. Two units that
            // format to the same label are both returned.
            if (cmbbx_EHSDeviceUnits.SelectedIndex == 0)
            {
               for (int i =1; i < cmbbx_EHSDeviceUnits.Items.Count; i++)
                {
                    foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                    {
                        KeyValuePair<int, DeviceUnit> devicepair = device;
                        string addr = devicepair.Value.Address.ToString();
                        string grp = addr.Substring(addr.LastIndexOf(".") + 1, 2);
                        string sub = addr.Substring(addr.IndexOf(".") + 1, 2);
                        addr = addr.Substring(0, 3) + this.ConvertToDecimal(sub) + "." + this.ConvertToDecimal(grp);
      
                        if ((cmbbx_EHSDeviceUnits.Items[i] as ComboboxItem).Text == addr)
                        {
                            devices.Add(devicepair.Value);
                        }
                    }

                }
            }
            else
            {
                // A single selection is matched on the combo's Text. With an empty list,
                // SelectedIndex is -1 and Text is empty, so no address label matches.
                foreach (KeyValuePair<int, DeviceUnit> device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits)
                {
                    KeyValuePair<int, DeviceUnit> devicepair = device;
                    string addr = devicepair.Value.Address.ToString();
                    string grp = addr.Substring(addr.LastIndexOf(".") + 1, 2);
                    string sub = addr.Substring(addr.IndexOf(".") + 1, 2);
                    addr = addr.Substring(0, 3) + this.ConvertToDecimal(sub) + "." + this.ConvertToDecimal(grp);                   
                    if (cmbbx_EHSDeviceUnits.Text == addr)
                    {
                        devices.Add(devicepair.Value);
                    }
                }
            }
            return devices;
        }

        /// <summary>
        /// 사용중인 모든 리소스를 정리합니다.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Releases the designer component container, if one was created, before the base form
            // disposes its controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form 디자이너에서 생성한 코드

        /// <summary>
        /// 디자이너 지원에 필요한 메서드입니다.
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
        /// </summary>
        private void InitializeComponent()
        {
            this.txt_EHSFilePath = new System.Windows.Forms.TextBox();
            this.lbl_EHSImportDialogSelectEHSFile = new System.Windows.Forms.Label();
            this.btn_browse = new System.Windows.Forms.Button();
            this.lbl_EHSExportDialogEHSDeviceUnits = new System.Windows.Forms.Label();
            this.cmbbx_EHSDeviceUnits = new System.Windows.Forms.ComboBox();
            this.btn_Upload = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // txt_EHSFilePath
            // 
            this.txt_EHSFilePath.Enabled = false;
            this.txt_EHSFilePath.Location = new System.Drawing.Point(178, 44);
            this.txt_EHSFilePath.Name = "txt_EHSFilePath";
            this.txt_EHSFilePath.Size = new System.Drawing.Size(152, 21);
            this.txt_EHSFilePath.TabIndex = 0;
            // 
            // lbl_EHSImportDialogSelectEHSFile
            // 
            this.lbl_EHSImportDialogSelectEHSFile.AutoSize = true;
            this.lbl_EHSImportDialogSelectEHSFile.Location = new System.Drawing.Point(14, 47);
            this.lbl_EHSImportDialogSelectEHSFile.Name = "lbl_EHSImportDialogSelectEHSFile";
            this.lbl_EHSImportDialogSelectEHSFile.Size = new System.Drawing.Size(92, 12);
            this.lbl_EHSImportDialogSelectEHSFile.TabIndex = 1;
            this.lbl_EHSImportDialogSelectEHSFile.Text = "Select EHS File";
            // 
            // btn_browse
            // 
            this.btn_browse.Location = new System.Drawing.Point(335, 42);
            this.btn_browse.Name = "btn_browse";
            this.btn_browse.Size = new System.Drawing.Size(29, 20);
            this.btn_browse.TabIndex = 2;
            this.btn_browse.Text = "...";
            this.btn_browse.UseVisualStyleBackColor = true;
            this.btn_browse.Click += new System.EventHandler(this.btn_browse_Click);
            // 
            // lbl_EHSExportDialogEHSDeviceUnits
            // 
            this.lbl_EHSExportDialogEHSDeviceUnits.AutoSize = true;
            this.lbl_EHSExportDialogEHSDeviceUnits.Location = new System.Drawing.Point(14, 17);
            this.lbl_EHSExportDialogEHSDeviceUnits.Name = "lbl_EHSExportDialogEHSDeviceUnits";
            this.lbl_EHSExportDialogEHSDeviceUnits.Size = new System.Drawing.Size(103, 12);
            this.lbl_EHSExportDialogEHSDeviceUnits.TabIndex = 4;
            this.lbl_EHSExportDialogEHSDeviceUnits.Text = "EHS Device Units";
            // 
            // cmbbx_EHSDeviceUnits
            // 
            this.cmbbx_EHSDeviceUnits.FormattingEnabled = true;
            this.cmbbx_EHSDeviceUnits.Location = new System.Drawing.Point(178, 14);
            this.cmbbx_EHSDeviceUnits.Name = "cmbbx_EHSDeviceUnits";
            this.cmbbx_EHSDeviceUnits.Size = new System.Drawing.Size(185, 20);
            this.cmbbx_EHSDeviceUnits.TabIndex = 3;
            // 
            // btn_Upload
            // 
            this.btn_Upload.Enabled = false;
            this.btn_Upload.Location = new System.Drawing.Point(275, 76);
            this.btn_Upload.Name = "btn_Upload";
            this.btn_Upload.Size = new System.Drawing.Size(87, 21);
            this.btn_Upload.TabIndex = 5;
            this.btn_Upload.Text = "Upload";
            this.btn_Upload.UseVisualStyleBackColor = true;
            this.btn_Upload.Click += new System.EventHandler(this.btn_Upload_Click);
            // 
            // EHSUploadDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(391, 106);
            this.Controls.Add(this.btn_Upload);
            this.Controls.Add(this.lbl_EHSExportDialogEHSDeviceUnits);
            this.Controls.Add(this.cmbbx_EHSDeviceUnits);
            this.Controls.Add(this.btn_browse);
            this.Controls.Add(this.lbl_EHSImportDialogSelectEHSFile);
            this.Controls.Add(this.txt_EHSFilePath);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EHSUploadDialog";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "EHSUploadDialog";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
