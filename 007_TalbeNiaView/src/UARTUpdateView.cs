/*
 * Runs a dialog that sends a chosen firmware file to a device through UARTUpdateService and shows
 * the service's feedback. The path comes from a file dialog or is typed in; at start the file is
 * scanned for a bootloader size of 16 or 32, and the download type sets the rate. Starting
 * disables the controls, which also blocks closing, until a run-ending feedback context restores
 * them.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using TalbeNia.Service;
using TalbeNia.Shared;

namespace TalbeNia.View
{
    public partial class UARTUpdateView : Form
    {
        /// <summary>
        /// One service instance serves every run of this form; its feedback handler is attached
        /// once, in the constructor.
        /// </summary>
        private UARTUpdateService _service;
        /// <summary>
        /// Written only by _setBootloaderSize, so it holds 16 or 32.
        /// </summary>
        private int _fileBootloaderSize;

        public UARTUpdateView()
        {
            InitializeComponent();

            // Localized texts replace the designer captions at runtime.
            this.label2.Text = LocalText.GetInstance().GetDomainText("UARTMSGFilePath");
            this._uiStartButton.Text = LocalText.GetInstance().GetDomainText("UARTMSGFileStart");
            this._uiCloseButton.Text = LocalText.GetInstance().GetDomainText("UARTMSGClose");
            // Index 0, "UART type", is the default, which selects 115200 at start.
            this.cb_baudrate.SelectedIndex = 0;

            _service = new UARTUpdateService();
            _service.SystemFeedbackReceived += new EventHandler<SystemFeedbackArgs>(_service_SystemFeedbackReceived);
        }

        /// <summary>
        /// The service's progress and messages land here. A Failed or Finished context ends the
        /// run: it re-enables the buttons and resets the service.
        /// </summary>
        void _service_SystemFeedbackReceived(object sender, SystemFeedbackArgs e)
        {
            _uiMessageLabel.Text = e.SystemMessage;
            // The value goes straight to a bar whose designer settings leave the default range of
            // 0 to 100.
            _uiProgressBar.Value = e.Progress;

            if (e.Context == SystemFeedbackContext.Failed || e.Context == SystemFeedbackContext.Finished)
            {
                _uiCloseButton.Enabled = true;
                _uiStartButton.Enabled = true;
                _uiFileSelectButton.Enabled = true;
                _uiProgressBar.Value = 0;

                _service.Reset();
            }
            
        }

        private void _uiFileSelectButton_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.FileName = LocalText.GetInstance().GetDomainText("MSGFirmwareFile");
            dlg.Filter = LocalText.GetInstance().GetDomainText("MSGFirmwareFileType");

            if (dlg.ShowDialog() == DialogResult.OK)
            {
                _uiFilePath.Text = dlg.FileName;
                _setBootloaderSize(dlg.FileName);
            }
            dlg.Dispose();
        }

        private void _setBootloaderSize(string filename)
        { 
            // Stays 16 when no line matches, including for an empty file.
            int fileBootloaderSize=16;
            using (StreamReader sr = new StreamReader(filename))
            {
                String currentLine;

                // The first line that has both a matching prefix and the marker decides, and break
                // ends the scan; e.g. a line starting ":107FF" that contains the marker gives 32.
                while ((currentLine = sr.ReadLine()) != null)
                {
                    if (currentLine.StartsWith(":103FF"))
                    {
                        if (currentLine.Contains("78563412"))
                        {
                            fileBootloaderSize = 16;
                            break;
                        }
                    }
                    else if (currentLine.StartsWith(":107FF"))
                    {
                        if (currentLine.Contains("78563412"))
                        {
                            fileBootloaderSize = 32;
                            break;
                        }
                    }
                }
            }
            _fileBootloaderSize = fileBootloaderSize;

        }

        private void _uiStartButton_Click(object sender, EventArgs e)
        {
            // On a missing file every control is left as it was.
            if (!File.Exists(_uiFilePath.Text))
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGDevicePathNotFound"), "Error", MessageBoxButtons.OK);
                return;
            }
            _setBootloaderSize(_uiFilePath.Text);

            // A disabled close button is what FormClosing reads as an update in progress.
            _uiCloseButton.Enabled = false;
            _uiStartButton.Enabled = false;
            _uiFileSelectButton.Enabled = false;
            _uiFilePath.Enabled = false;

            _uiMessageLabel.Text = "";
            _deviceModelName.Text = "";
            _uiProgressBar.Value = 0;

            // Index 1, "485 type", gives 9600; index 0 or any other selection keeps 115200.
            int boundrate = 115200;
            if (this.cb_baudrate.SelectedIndex == 1)
                boundrate = 9600;

            // Passes the bootloader size read from the file at the current path, whether it was
            // picked or typed in by hand.
            _service.Update(_uiFilePath.Text, boundrate, _fileBootloaderSize);
        }

        private void UARTUpdateView_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The close button is disabled from Start until feedback ends the run, so closing is
            // refused during that time.
            if (!_uiCloseButton.Enabled)
            {
                MessageBox.Show(LocalText.GetInstance().GetDomainText("MSGDeviceUpdating"), "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning); 
                e.Cancel = true;
                return;
            }

            // Runs only when the close goes ahead.
            _service.Reset();
        }

        private void _uiCloseButton_Click(object sender, EventArgs e)
        {
            // Close raises FormClosing, which may cancel it.
            Close();
        }
    }
}
