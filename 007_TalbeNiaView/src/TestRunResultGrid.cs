/*
 * A user control that wraps an Infragistics UltraGrid with one designer-defined band. The band
 * holds an InspectFactor column, four unit columns keyed "200" to "203", and the hidden columns
 * Visible, CanEdit and ProtocolID. The grid is read-only: no cell, row or column selection, no
 * column moving, and InspectFactor cells can't be edited. After the owner binds data,
 * AdjustRowDisplay hides rows by comparing each row's InspectFactor text with localized strings,
 * then AdjustRowModule shows or hides the pressure rows by the number of indoor units. Matching
 * depends on the bound InspectFactor values being in the same language that LocalText returns.
 */
namespace TalbeNia.View 
{
    #region including

    #endregion

    public class TestRunResultGrid : System.Windows.Forms.UserControl 
    {
        #region Private Field

        private System.ComponentModel.IContainer components = null; // container for designer variables        
        public Infragistics.Win.UltraWinGrid.UltraGrid _ultraGrid;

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

        /// <summary>
        /// The visible positions interleave the hidden columns (Visible 0, ProtocolID 4, CanEdit
        /// 6), so the columns on screen run InspectFactor, Unit 1, Unit 2, Unit 3, Unit 4.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance72 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand3 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn29 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("InspectFactor");
            Infragistics.Win.Appearance appearance73 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn30 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("200");
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn31 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("201");
            Infragistics.Win.Appearance appearance33 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn32 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("202");
            Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn33 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("203");
            Infragistics.Win.Appearance appearance74 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn34 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Visible");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn35 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("CanEdit");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn36 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ProtocolID");
            this._ultraGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
            ((System.ComponentModel.ISupportInitialize)(this._ultraGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // _ultraGrid
            // 
            appearance72.BackColor = System.Drawing.Color.White;
            this._ultraGrid.DisplayLayout.Appearance = appearance72;
            this._ultraGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
            ultraGridColumn29.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit;
            appearance73.BackColor = System.Drawing.Color.WhiteSmoke;
            appearance73.TextHAlignAsString = "Center";
            appearance73.TextVAlignAsString = "Middle";
            ultraGridColumn29.CellAppearance = appearance73;
            ultraGridColumn29.Header.VisiblePosition = 1;
            ultraGridColumn29.MaxWidth = 140;
            ultraGridColumn29.RowLayoutColumnInfo.OriginX = 0;
            ultraGridColumn29.RowLayoutColumnInfo.OriginY = 0;
            ultraGridColumn29.RowLayoutColumnInfo.PreferredCellSize = new System.Drawing.Size(252, 0);
            ultraGridColumn29.RowLayoutColumnInfo.SpanX = 3;
            ultraGridColumn29.RowLayoutColumnInfo.SpanY = 2;
            ultraGridColumn29.Width = 138;
            appearance32.TextHAlignAsString = "Center";
            ultraGridColumn30.CellAppearance = appearance32;
            ultraGridColumn30.Header.Caption = "Unit 1";
            ultraGridColumn30.Header.VisiblePosition = 2;
            ultraGridColumn30.Width = 128;
            appearance33.TextHAlignAsString = "Center";
            ultraGridColumn31.CellAppearance = appearance33;
            ultraGridColumn31.Header.Caption = "Unit 2";
            ultraGridColumn31.Header.VisiblePosition = 3;
            ultraGridColumn31.Width = 123;
            appearance34.TextHAlignAsString = "Center";
            ultraGridColumn32.CellAppearance = appearance34;
            ultraGridColumn32.Header.Caption = "Unit 3";
            ultraGridColumn32.Header.VisiblePosition = 5;
            ultraGridColumn32.Width = 126;
            appearance74.TextHAlignAsString = "Center";
            ultraGridColumn33.CellAppearance = appearance74;
            ultraGridColumn33.Header.Caption = "Unit 4";
            ultraGridColumn33.Header.VisiblePosition = 7;
            ultraGridColumn33.Width = 123;
            ultraGridColumn34.Header.VisiblePosition = 0;
            ultraGridColumn34.Hidden = true;
            ultraGridColumn35.Header.VisiblePosition = 6;
            ultraGridColumn35.Hidden = true;
            ultraGridColumn36.Header.VisiblePosition = 4;
            ultraGridColumn36.Hidden = true;
            ultraGridBand3.Columns.AddRange(new object[] {
            ultraGridColumn29,
            ultraGridColumn30,
            ultraGridColumn31,
            ultraGridColumn32,
            ultraGridColumn33,
            ultraGridColumn34,
            ultraGridColumn35,
            ultraGridColumn36});
            ultraGridBand3.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this._ultraGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand3);
            this._ultraGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this._ultraGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True;
            this._ultraGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this._ultraGrid.DisplayLayout.Override.CellPadding = 0;
            this._ultraGrid.DisplayLayout.Override.CellSpacing = 0;
            this._ultraGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this._ultraGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._ultraGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._ultraGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._ultraGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this._ultraGrid.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._ultraGrid.Location = new System.Drawing.Point(0, 0);
            this._ultraGrid.Name = "_ultraGrid";
            this._ultraGrid.Size = new System.Drawing.Size(640, 410);
            this._ultraGrid.TabIndex = 0;
            this._ultraGrid.Text = "ultraGrid";
            //
            // TestRunResultGrid
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._ultraGrid);
            this.Name = "TestRunResultGrid";
            this.Size = new System.Drawing.Size(640, 410);
            ((System.ComponentModel.ISupportInitialize)(this._ultraGrid)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        #region Constructor

        public TestRunResultGrid()
        {
            InitializeComponent();
        }

        #endregion

        public void SortColumn()
        {
        }

        public void AdjustRowDisplay()
        {
            // The first bound row is hidden whatever its content.
            this._ultraGrid.DisplayLayout.Rows[0].Hidden = true;

            foreach (Infragistics.Win.UltraWinGrid.UltraGridRow row in this._ultraGrid.DisplayLayout.Rows)
            {
                // Hiding here only goes one way: a row that matches no factor keeps whatever
                // Hidden state it already had.
                if ( ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_RunComp1"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_RunComp2"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_RunComp3"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_CurrentComp3"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_HotGasValve"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_OilGasValve"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_PwmValve"))
                    || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_LiquidValve"))
                    ) row.Hidden = true;

                // The TwSensor row stays visible only when the current project's key equals this
                // exact literal, and it is hidden for every other project.
                if (TalbeNia.Service.ServiceManager.CurrentProject.Key != "EHS HT 35kW" && ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_TwSensor")))
                    row.Hidden = true;
            }

            // This call runs last, so in the multi-unit case setting the pressure rows to visible
            // overrides any earlier hiding, including the hiding of the first row.
            AdjustRowModule();
        }

        private void AdjustRowModule()
        {
            // With fewer than two indoor units (0 or 1), the High and Low pressure rows are
            // hidden. With two or more, the MonoUnitPressure row is hidden and the High and Low
            // pressure rows are shown.
            if (TalbeNia.Service.ServiceManager.DeviceUnitService.FindDeviceUnits(Shared.NASA.NAddress.AddressClass.Indoor).Count < 2)
            {
                foreach (Infragistics.Win.UltraWinGrid.UltraGridRow row in this._ultraGrid.DisplayLayout.Rows)
                {
                    if (((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_HighPressure"))
                        || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_LowPressure"))
                        ) row.Hidden = true;
                }
            }
            else
            {
                foreach (Infragistics.Win.UltraWinGrid.UltraGridRow row in this._ultraGrid.DisplayLayout.Rows)
                {
                    if (((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_MonoUnitPressure"))
                        ) row.Hidden = true;

                    if (((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_HighPressure"))
                        || ((row.Cells["InspectFactor"].Value).ToString() == TalbeNia.Shared.LocalText.GetInstance().GetAppText("TestRun_Factor_LowPressure"))
                        ) row.Hidden = false;
                }
            }
        }
    }
}
