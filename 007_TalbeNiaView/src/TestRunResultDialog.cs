/*
 * Shows a fixed-border dialog with no minimize or maximize box that hosts a TestRunResultGrid. On
 * Load it binds the grid to the report service's test run result table, sets the localized grid
 * caption and InspectFactor header, then calls SortColumn and AdjustRowDisplay on the grid.
 */
namespace TalbeNia.View 
{
    #region including

    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using TalbeNia.Service;
    #endregion

    public class TestRunResultDialog : System.Windows.Forms.Form
    {
        #region Private Field

        private System.ComponentModel.IContainer components = null; // container for designer variables
        public TestRunResultGrid _testRunResultGrid;

        #endregion

        #region Dispose

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TestRunResultDialog));
            this._testRunResultGrid = new TestRunResultGrid();
            this.SuspendLayout();
            // 
            // _testRunResultGrid
            // 
            resources.ApplyResources(this._testRunResultGrid, "_testRunResultGrid");
            this._testRunResultGrid.Name = "_testRunResultGrid";
            // 
            // TestRunResultDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._testRunResultGrid);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TestRunResultDialog";
            this.Load += new System.EventHandler(this.TestRunResultDialog_Load);
            this.ResumeLayout(false);
        }
        #endregion

        #region Constructor

        public TestRunResultDialog()
        {
            InitializeComponent();
            // Set after InitializeComponent so the localized string replaces any title that
            // ApplyResources put on the form.
            this.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("MenuAddOn_Tools_AutoStartUp");
        }

        #endregion

        private void TestRunResultDialog_Load(object sender, System.EventArgs e)
        {
            // The data source must be bound first, because AdjustRowDisplay walks the grid's rows
            // and reads their InspectFactor cells.
            this._testRunResultGrid._ultraGrid.DataSource = ServiceManager.ReportDataService.TestRunResultDataSet.TestRunResultTable;
            this._testRunResultGrid._ultraGrid.Text = TalbeNia.Shared.LocalText.GetInstance().GetAppText("Idiom_Result");
            this._testRunResultGrid._ultraGrid.DisplayLayout.Bands[0].Columns["InspectFactor"].Header.Caption = TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_InspectFactor");
            this._testRunResultGrid.SortColumn();
            this._testRunResultGrid.AdjustRowDisplay();
        }
    }
}
