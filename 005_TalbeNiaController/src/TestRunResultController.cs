/*
 * Shows test-run results in a TestRunResultDialog. On construction it subscribes to the report
 * data service, creates the dialog and binds its grid to the service's result table, then sets a
 * localized title and column caption, sorts the grid and adjusts the row display. Because the grid
 * stays bound to that one table, each later table update only re-adjusts the rows. ToggleShow
 * shows or hides the same dialog instance.
 */
using System;

using TalbeNia.View;
using TalbeNia.Service;
using TalbeNia.Shared;

using Infragistics.Win.UltraWinToolbars;

namespace TalbeNia.Controller
{
    public class TestRunResultController
    {
        private TestRunResultDialog _dialog;

        public TestRunResultController()
        {
            ServiceManager.ReportDataService.TestRunResultDataTableUpdated += new EventHandler(this.ReportDataService_UpdatedTestRunResultData);
            ServiceManager.ReportDataService.DeviceAdded += new EventHandler<DeviceAddedEventArgs>(ReportDataService_DeviceAdded);
            _dialog = new TestRunResultDialog();
            SetDisplayGrid();
        }

        public void ToggleShow(bool bShow)
        {
            if (bShow)
                _dialog.Show();
            else
                _dialog.Hide();
        }

        private void ReportDataService_DeviceAdded(object sender, DeviceAddedEventArgs e)
        {
        }

        private void ReportDataService_UpdatedTestRunResultData(object sender, EventArgs e)
        {
            _dialog._testRunResultGrid.AdjustRowDisplay();
        }

        private void SetDisplayGrid()
        {
            _dialog._testRunResultGrid._ultraGrid.DataSource = ServiceManager.ReportDataService.TestRunResultDataSet.TestRunResultTable;
            _dialog._testRunResultGrid._ultraGrid.Text = LocalText.GetInstance().GetAppText("Idiom_Result");
            // Relies on band 0 of the bound table having an "InspectFactor" column; a missing key
            // makes this lookup fail.
            _dialog._testRunResultGrid._ultraGrid.DisplayLayout.Bands[0].Columns["InspectFactor"].Header.Caption = LocalText.GetInstance().GetAppText("TestRun_InspectFactor");
            _dialog._testRunResultGrid.SortColumn();

            _dialog._testRunResultGrid.AdjustRowDisplay();
        }
    }
}
