using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class ReportWizardDialog
    {
        private System.ComponentModel.IContainer components = null;
        internal Label _uiTitleLabel;
        private Panel[] _uiStepPanels;
        private DataGridView _uiSiteGrid;
        private Label _uiInstallCodeLabel;
        private TextBox _uiInstallCodeBox;
        private Button _uiInstallCodeButton;
        private DataGridView _uiOutdoorGrid;
        private DataGridView _uiIndoorGrid;
        private Label _uiBackupLabel;
        private ProgressBar _uiBackupProgress;
        private DataGridView _uiBackupGrid;
        private TestRunResultGrid _uiAutoCheckGrid;
        private Button _uiCreateButton;
        internal Button _uiPrevButton;
        internal Button _uiNextButton;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private static DataGridView NewGrid(Point location, Size size, bool readOnly)
        {
            return new DataGridView { Location = location, Size = size, ReadOnly = readOnly, AllowUserToAddRows = false, AllowUserToDeleteRows = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells };
        }

        private void InitializeComponent()
        {
            this._uiTitleLabel = new Label();
            this._uiStepPanels = new Panel[5];
            this._uiSiteGrid = NewGrid(new Point(0, 0), new Size(760, 330), false);
            this._uiInstallCodeLabel = new Label();
            this._uiInstallCodeBox = new TextBox();
            this._uiInstallCodeButton = new Button();
            this._uiOutdoorGrid = NewGrid(new Point(0, 0), new Size(760, 180), true);
            this._uiIndoorGrid = NewGrid(new Point(0, 190), new Size(760, 180), true);
            this._uiBackupLabel = new Label();
            this._uiBackupProgress = new ProgressBar();
            this._uiBackupGrid = NewGrid(new Point(0, 60), new Size(760, 310), true);
            this._uiAutoCheckGrid = new TestRunResultGrid();
            this._uiCreateButton = new Button();
            this._uiPrevButton = new Button();
            this._uiNextButton = new Button();
            this.SuspendLayout();
            // 
            // _uiTitleLabel
            // 
            this._uiTitleLabel.Font = new Font(this.Font.FontFamily, 12F, FontStyle.Bold);
            this._uiTitleLabel.Location = new Point(12, 9);
            this._uiTitleLabel.Name = "_uiTitleLabel";
            this._uiTitleLabel.Size = new Size(760, 26);
            // 
            // one panel per step
            // 
            for (int i = 0; i < this._uiStepPanels.Length; i++)
            {
                this._uiStepPanels[i] = new Panel { BackColor = SystemColors.Window, Location = new Point(12, 40), Size = new Size(760, 380), Name = "_uiStepPanel" + i };
                this.Controls.Add(this._uiStepPanels[i]);
            }
            // 
            // installation: site info and install code
            // 
            this._uiSiteGrid.Name = "_uiSiteGrid";
            this._uiInstallCodeLabel.AutoSize = true;
            this._uiInstallCodeLabel.Location = new Point(0, 346);
            this._uiInstallCodeLabel.Name = "_uiInstallCodeLabel";
            this._uiInstallCodeBox.Location = new Point(160, 342);
            this._uiInstallCodeBox.Name = "_uiInstallCodeBox";
            this._uiInstallCodeBox.ReadOnly = true;
            this._uiInstallCodeBox.Size = new Size(260, 20);
            this._uiInstallCodeButton.Location = new Point(430, 340);
            this._uiInstallCodeButton.Name = "_uiInstallCodeButton";
            this._uiInstallCodeButton.Size = new Size(40, 24);
            this._uiInstallCodeButton.Text = "...";
            this._uiInstallCodeButton.Click += new System.EventHandler(this._uiInstallCodeButton_Click);
            this._uiStepPanels[0].Controls.AddRange(new Control[] { this._uiSiteGrid, this._uiInstallCodeLabel, this._uiInstallCodeBox, this._uiInstallCodeButton });
            // 
            // devices
            // 
            this._uiOutdoorGrid.Name = "_uiOutdoorGrid";
            this._uiIndoorGrid.Name = "_uiIndoorGrid";
            this._uiStepPanels[1].Controls.AddRange(new Control[] { this._uiOutdoorGrid, this._uiIndoorGrid });
            // 
            // EEPROM backup
            // 
            this._uiBackupLabel.Location = new Point(0, 4);
            this._uiBackupLabel.Name = "_uiBackupLabel";
            this._uiBackupLabel.Size = new Size(760, 20);
            this._uiBackupProgress.Location = new Point(0, 28);
            this._uiBackupProgress.Name = "_uiBackupProgress";
            this._uiBackupProgress.Size = new Size(760, 22);
            this._uiBackupGrid.Name = "_uiBackupGrid";
            this._uiStepPanels[2].Controls.AddRange(new Control[] { this._uiBackupLabel, this._uiBackupProgress, this._uiBackupGrid });
            // 
            // auto-check results
            // 
            this._uiAutoCheckGrid.Dock = DockStyle.Fill;
            this._uiAutoCheckGrid.Name = "_uiAutoCheckGrid";
            this._uiStepPanels[3].Controls.Add(this._uiAutoCheckGrid);
            // 
            // report
            // 
            this._uiCreateButton.Location = new Point(300, 170);
            this._uiCreateButton.Name = "_uiCreateButton";
            this._uiCreateButton.Size = new Size(160, 36);
            this._uiCreateButton.Click += new System.EventHandler(this._uiCreateButton_Click);
            this._uiStepPanels[4].Controls.Add(this._uiCreateButton);
            // 
            // _uiPrevButton, _uiNextButton
            // 
            this._uiPrevButton.Location = new Point(584, 430);
            this._uiPrevButton.Name = "_uiPrevButton";
            this._uiPrevButton.Size = new Size(90, 28);
            this._uiPrevButton.Click += new System.EventHandler(this._uiPrevButton_Click);
            this._uiNextButton.Location = new Point(682, 430);
            this._uiNextButton.Name = "_uiNextButton";
            this._uiNextButton.Size = new Size(90, 28);
            this._uiNextButton.Click += new System.EventHandler(this._uiNextButton_Click);
            // 
            // ReportWizardDialog
            // 
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(784, 470);
            this.Controls.Add(this._uiTitleLabel);
            this.Controls.Add(this._uiPrevButton);
            this.Controls.Add(this._uiNextButton);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ReportWizardDialog";
            this.StartPosition = FormStartPosition.CenterParent;
            this.VisibleChanged += new System.EventHandler(this.ReportWizardDialog_VisibleChanged);
            this.ResumeLayout(false);
        }
    }
}
