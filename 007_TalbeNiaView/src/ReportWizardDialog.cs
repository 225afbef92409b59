using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using TalbeNia.Communication;
using TalbeNia.Service;
using TalbeNia.Shared;

namespace TalbeNia.View
{
    /// <summary>
    /// The installation report wizard: installation site and install code, devices, the outdoor
    /// unit's EEPROM test-run backup, the auto-check results, then the report as a PDF. It keeps
    /// its state between showings, so an interrupted report can be taken up again.
    /// </summary>
    public partial class ReportWizardDialog : Form
    {
        private static readonly string[] StepKeys = { "DlgInstallReport_Installation", "DlgInstallReport_Device", "DlgInstallReport_EEPROMBackup", "DlgInstallReport_AutoCheckResult", "DlgInstallReport_CreateReport" };
        private const int BackupStep = 2;

        private int _step;
        private OutdoorEepromHistoryService _eepromService;
        private int _backupProgress;
        private bool _isBackupFinished;

        public ReportWizardDialog()
        {
            InitializeComponent();
            Text = T("MenuHome_Management_Report");
            _uiPrevButton.Text = T("DlgInstallReport_PrevButton");
            _uiNextButton.Text = T("DlgInstallReport_NextButton");
            _uiCreateButton.Text = T("DlgInstallReport_CreateReport");
            _uiInstallCodeLabel.Text = T("DlgIndoorOption_Installation");
            _uiBackupLabel.Text = T("DlgInstallReport_EEPROMBackupSubject");
            ReportDataSet report = ServiceManager.ReportDataService.ReportDataSet;
            _uiSiteGrid.DataSource = report.SiteInfoTable;
            _uiOutdoorGrid.DataSource = report.OutdoorInfoTable;
            _uiIndoorGrid.DataSource = report.IndoorInfoTable;
            _uiAutoCheckGrid._ultraGrid.DataSource = ServiceManager.ReportDataService.TestRunResultDataSet.TestRunResultTable;
            ShowStep(0);
        }

        public bool IsReportCreationFinished { get; private set; }

        /// <summary>
        /// Set when the link dropped while the report was under way; the backup is asked for again
        /// when the wizard shows next.
        /// </summary>
        public bool IsReconnectedDuringReport { get; set; }

        /// <summary>
        /// How much of the EEPROM backup is still to come, in percent.
        /// </summary>
        public int PercentageProgressLeft
        {
            get { return 100 - _backupProgress; }
        }

        /// <summary>
        /// Stops listening to the EEPROM backup.
        /// </summary>
        public void stopEEPROMService()
        {
            if (_eepromService != null)
            {
                _eepromService.ProgressChanged -= EepromService_ProgressChanged;
                _eepromService = null;
            }
        }

        private static string T(string key)
        {
            return LocalText.GetInstance().GetAppText(key);
        }

        /// <summary>
        /// Shows a step; the report can go past the backup step only once the backup is in.
        /// </summary>
        private void ShowStep(int step)
        {
            _step = step;
            for (int i = 0; i < _uiStepPanels.Length; i++)
            {
                _uiStepPanels[i].Visible = i == step;
            }
            _uiTitleLabel.Text = T(StepKeys[step]);
            _uiPrevButton.Enabled = step > 0;
            _uiNextButton.Enabled = step < StepKeys.Length - 1 && (step != BackupStep || _isBackupFinished);
        }

        private void StartBackup()
        {
            if (ServiceManager.DeviceUnitService.GetOutdoorMain() == null)
            {
                return;
            }
            stopEEPROMService();
            _eepromService = new OutdoorEepromHistoryService();
            _eepromService.ProgressChanged += EepromService_ProgressChanged;
            _backupProgress = 0;
            _eepromService.RequestOutdoorBackupData(EepromHistoryOperation.TestRunCycle);
        }

        /// <summary>
        /// Progress -1 brings the outdoor units' test-run tables; the reads the service chains after
        /// them are not part of the report.
        /// </summary>
        private void EepromService_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (_isBackupFinished)
            {
                return;
            }
            if (e.ProgressPercentage < 0)
            {
                _isBackupFinished = true;
                _backupProgress = 100;
                _uiBackupGrid.DataSource = (e.UserState as List<EepromHistoryDataSet.EepromOutdoorDataTable>)?.FirstOrDefault();
                _uiBackupLabel.Text = T("DlgEEPROMWriter_BackupCompleted");
            }
            else
            {
                _backupProgress = Math.Min(99, e.ProgressPercentage);
                _uiBackupLabel.Text = T("DlgInstallReport_EEPROMBackupMessage");
            }
            _uiBackupProgress.Value = _backupProgress;
            ShowStep(_step);
        }

        private void _uiPrevButton_Click(object sender, EventArgs e)
        {
            ShowStep(_step - 1);
        }

        private void _uiNextButton_Click(object sender, EventArgs e)
        {
            ShowStep(_step + 1);
            if (_step == BackupStep && !_isBackupFinished && _eepromService == null)
            {
                StartBackup();
            }
        }

        private void _uiInstallCodeButton_Click(object sender, EventArgs e)
        {
            using (InstallationCodeSelector selector = new InstallationCodeSelector())
            {
                if (selector.ShowDialog(this) == DialogResult.OK)
                {
                    _uiInstallCodeBox.Text = string.Join("-", selector.installCode0, selector.installCode1, selector.installCode2, selector.installCode3);
                }
            }
        }

        /// <summary>
        /// Puts the tables of the steps in the report; the report asks where to save the PDF.
        /// </summary>
        private void _uiCreateButton_Click(object sender, EventArgs e)
        {
            InstallReport report = new InstallReport();
            report.SaveReportEnded += (s, args) =>
            {
                IsReportCreationFinished = true;
                Close();
            };
            ReportDataSet data = ServiceManager.ReportDataService.ReportDataSet;
            DataTable installCode = new DataTable();
            installCode.Columns.Add(T("DlgIndoorOption_Installation"));
            installCode.Rows.Add(_uiInstallCodeBox.Text);
            AddTable(report, StepKeys[0], data.SiteInfoTable, "ItemStringKey", "Value");
            AddTable(report, StepKeys[0], installCode);
            AddTable(report, StepKeys[1], data.OutdoorInfoTable);
            AddTable(report, StepKeys[1], data.IndoorInfoTable);
            if (_uiBackupGrid.DataSource is DataTable)
            {
                AddTable(report, StepKeys[2], (DataTable)_uiBackupGrid.DataSource);
            }
            AddTable(report, StepKeys[3], ServiceManager.ReportDataService.TestRunResultDataSet.TestRunResultTable, "InspectFactor", "200", "201", "202", "203");
            report.Run();
        }

        /// <summary>
        /// Draws the table (all its columns when none are named) as grids of at most eight columns,
        /// each drawn eight columns wide, so that the report's page-wide panels share one scale.
        /// </summary>
        private static void AddTable(InstallReport report, string titleKey, DataTable table, params string[] columns)
        {
            const int width = 120, height = 20;
            if (columns.Length == 0)
            {
                columns = table.Columns.Cast<DataColumn>().Select(column => column.ColumnName).ToArray();
            }
            for (int first = 0; first < columns.Length; first += 8)
            {
                string[] part = columns.Skip(first).Take(8).ToArray();
                string[][] cells = Enumerable.Range(-1, table.Rows.Count + 1)
                    .Select(row => part.Select(name => row < 0 ? name : Convert.ToString(table.Rows[row][name])).ToArray()).ToArray();
                Bitmap grid;
                using (Font font = new Font(FontFamily.GenericSansSerif, 8F))
                {
                    // Each row is as tall as the wrapped text of its tallest cell, so no cell is cut off.
                    int[] heights;
                    using (Bitmap probe = new Bitmap(1, 1))
                    using (Graphics measure = Graphics.FromImage(probe))
                    {
                        heights = cells.Select(texts => Math.Max(height, texts.Max(text => (int)Math.Ceiling(measure.MeasureString(text, font, width).Height) + 2))).ToArray();
                    }
                    grid = new Bitmap(8 * width + 1, heights.Sum() + 1);
                    using (Graphics graphics = Graphics.FromImage(grid))
                    {
                        graphics.Clear(Color.White);
                        for (int row = 0, top = 0; row < cells.Length; top += heights[row++])
                        {
                            for (int column = 0; column < part.Length; column++)
                            {
                                Rectangle cell = new Rectangle(column * width, top, width, heights[row]);
                                graphics.DrawRectangle(Pens.Gray, cell);
                                graphics.DrawString(cells[row][column], font, Brushes.Black, cell);
                            }
                        }
                    }
                }
                report.AddBitmapPanel(grid, false, T(titleKey));
            }
        }

        private void ReportWizardDialog_VisibleChanged(object sender, EventArgs e)
        {
            if (Visible && IsReconnectedDuringReport && _step >= BackupStep && !_isBackupFinished)
            {
                IsReconnectedDuringReport = false;
                StartBackup();
            }
        }
    }
}
