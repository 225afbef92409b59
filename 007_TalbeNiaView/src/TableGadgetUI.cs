/*
 * Shows a table gadget's data as an Infragistics UltraGrid inside a user control. Assigning Gadget
 * binds the grid to the gadget's DataSource, takes position and size from the gadget, and
 * subscribes to its events. It then lays out band 0 either as a pair table (merged-label cards
 * placed by column info) or as a column table (a plain grid or a card view). Cells whose value is
 * a GadgetEntity, or a Bitmap whose Tag is one, are recolored on gadget events. A CellSelect value
 * in each cell's Tag drives selection, flicker blinking and the double-click action. FitSize and
 * ReportLayout read or switch the layout those methods build.
 */
#region Using Directives

using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using System.Diagnostics;

using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Service;

#endregion //Using Directives

namespace TalbeNia.View
{
    /// <summary>
    /// Table 위젯 화면 출력용(HMI Screen)
    /// </summary>
    public class TableGadgetUI : UserControl
    {
        #region Static Variables

        /// <summary>
        /// Values stored in each cell's Tag by the MakeCell* methods and by the selectable handler.
        /// ChangeValueCellsColor and the double-click handler read them back. All is never stored
        /// on a cell; it is only used as a filter meaning every tagged cell.
        /// </summary>
        private enum CellSelect
        {
            Selectable,
            NotSelectable,
            Selected,
            All
        }

        #endregion //Static Variables

        #region Instance Variables

        /// <summary>
        /// Set only through the Gadget property. It stays null until then, and the layout methods
        /// and FitSize dereference it, so they need a gadget to be assigned first.
        /// </summary>
        private TableGadgetBase _gadget;
        //Card View에서 필요한 변수 공통으로 쓰기위해서 Position좌표로 타입 변경
        public int _pairTableWidth = 0;
        /// <summary>
        /// These two values and _pairTableWidth are written by ChangePairTableGadget and returned
        /// as-is by FitSize for pair tables. They stay 0 until that method has run.
        /// </summary>
        public int _pairTableHeight = 0;
        private DockStyle _storedDockStyle;
        /// <summary>
        /// Saved by ReportLayout(true) and written back by ReportLayout(false). Calling false
        /// without an earlier true restores the field defaults.
        /// </summary>
        private AutoFitStyle _storedAutoFitStyle;
        /// <summary>
        /// Minimum row height saved before ReportLayout forces it to 40.
        /// </summary>
        private int _storedMinRowHeight;
        private Point _clickPosition;
        #endregion //Instance Variables

        #region Control Properties

        #region GadgetName

        /// <summary>
        /// Gets or sets the value of GadgetName.
        /// </summary>
        public string GadgetName
        {
            get
            {
                // The name is kept in the grid's Text rather than in a field, so reading it
                // returns whatever the grid currently holds.
                return _uiDataGrid.Text;
            }
            set
            {
                _uiDataGrid.Text = value;
            }
        }

        #endregion //GadgetName

        #region Gadget

        /// <summary>
        /// Gets or sets the value of Gadget.
        /// </summary>
        public TableGadgetBase Gadget
        {
            get
            {
                return this._gadget;
            }
            set
            {
                // Clearing drops the reference and unbinds the grid. Layout settings and event
                // subscriptions made for a previous gadget are left as they were.
                if (value == null)
                {
                    this._gadget = null;
                    this._uiDataGrid.DataSource = null;
                }
                else
                {
                    this._gadget = value;
                    // Back-reference so the gadget can reach this control.
                    this._gadget.GadgetUI = this;

                    //Selectable CellColor Change Event Process 
                    this._gadget.CellSelectableChanged += new EventHandler<CellSelectableEventArgs>(_gadget_CellSelectableChanged);
                    // ControlUIChanged recolors value cells and marks command cells. It also wires
                    // each entity's ColorUIChange to _gadget_GadgetUIColorChange.
                    this._gadget.ControlUIChanged += new EventHandler(_gadget_ControlUIChanged);

                    // Binding and DataBind must come before the settings below, because those
                    // index Bands[0] and iterate rows, which exist only once the data source is
                    // bound.
                    this._uiDataGrid.DataSource = this._gadget.DataSource;
                    this._uiDataGrid.DataBind();

                    //Gadget이 변경되면 PairTable을 다시 호출하기 위한 Event설정
                    _gadget.GadgetChanged += new EventHandler<EventArgs>(_gadget_GadgetChanged);

                    // Screen position and size come from the gadget's stored geometry, not from
                    // the designer size of 257x325.
                    this.Location = new Point(this._gadget.LocationX, this._gadget.LocationY);

                    //set to size when this.gadget created size
                    this.Size = new Size(this._gadget.Width, this._gadget.Height);

                    // Only an exact empty string hides the band header. A null name does not equal
                    // string.Empty, so it shows the header.
                    if (this._gadget.Name == string.Empty)
                    {
                        this._uiDataGrid.DisplayLayout.Bands[0].HeaderVisible = false;
                    }
                    else
                    {
                        this._uiDataGrid.DisplayLayout.Bands[0].HeaderVisible = true;
                    }


                    // Rotates header text by -90 degrees. This setter only turns the rotation on;
                    // FitSize then measures the header with TotalHeaderHeight instead of
                    // Header.Height + 40.
                    if (this._gadget.MyTableAppearance.VerticalHeader)
                    {
                        this._uiDataGrid.DisplayLayout.Override.ColumnHeaderTextOrientation = TextOrientationInfo.HorizontalNegative90Degrees;
                    }


                    //.. 동작 선택에 의해 명령보기, 명령제거
                    //^ Header를 선택할 수 있도록 한다
                    this._uiDataGrid.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.Select;

                    //^ Column을 선택할 수 없도록 한다
                    this._uiDataGrid.DisplayLayout.Override.SelectTypeCol = SelectType.None;


                    // Only a positive RowHeight overrides the minimum. A value of 0 or less keeps
                    // the grid's current MinRowHeight.
                    if (_gadget.MyTableAppearance.RowHeight > 0)
                    {
                        _uiDataGrid.DisplayLayout.Override.MinRowHeight = _gadget.MyTableAppearance.RowHeight;
                    }
                    // The layout is chosen by concrete type. A gadget of neither type keeps only
                    // the generic settings above. GadgetChanged later repeats the same dispatch.
                    if (this._gadget is PairTableGadget)
                    {
                        this.ChangePairTableGadget();
                    }
                    else if (this._gadget is ColumnTableGadget)
                    {
                        this.ChangeColumnTableGadget();
                    }
                }
            }
        }

        /// <summary>
        /// Attached to an entity's ColorUIChange inside _gadget_ControlUIChanged, so the sender is
        /// the entity whose state changed. Every cell holding a GadgetEntity with the same
        /// ProtocolID as the sender turns red when the sender is out of range and black otherwise.
        /// Bitmap cells are not checked here.
        /// </summary>
        void _gadget_GadgetUIColorChange(object sender, EventArgs e)
        {
            // Returns early when the grid has no display layout.
            if (_uiDataGrid.DisplayLayout == null)
                return;

            GadgetEntity gEntity = sender as GadgetEntity;

            //^ Write Gadget Items

            //^ Value Column Update
            foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
            {
                foreach (UltraGridCell ugCell in ugRow.Cells)
                {
                    //^ meaning data item column
                    GadgetEntity ugEntity = null;

                    if (ugCell.Value is GadgetEntity)
                    {
                        ugEntity = ugCell.Value as GadgetEntity;

                        // Cells are matched by ProtocolID rather than by reference, so several
                        // cells sharing one protocol id change color together from a single event.
                        if (ugEntity != null && ugEntity.ProtocolID.Equals(gEntity.ProtocolID))
                        {
                            if (gEntity.HoldingDataEntity.outOFRange)
                            {
                                ugCell.Appearance.ForeColor = Color.Red;
                            }
                            else
                            {
                                ugCell.Appearance.ForeColor = Color.Black;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// For each GadgetEntity cell with holding data, sets red or black text by outOFRange. A
        /// Bitmap cell's entity is taken from its Tag without any color change. Any other cell is
        /// skipped. Each entity found is then wired to color updates and, if it carries a command,
        /// is either stripped of it or painted as controllable.
        /// </summary>
        void _gadget_ControlUIChanged(object sender, EventArgs e)
        {
            if (_uiDataGrid.DisplayLayout == null)
                return;

            //^ Value Column Update
            foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
            {
                foreach (UltraGridCell ugCell in ugRow.Cells)
                {
                    //^ meaning data item column
                    GadgetEntity ugEntity = null;

                    if (ugCell.Value is GadgetEntity)
                    {
                        ugEntity = ugCell.Value as GadgetEntity;

                        // When there is no holding data the text color is left unchanged.
                        if (ugEntity.HoldingDataEntity != null)
                        {
                            if (ugEntity.HoldingDataEntity.outOFRange)
                            {
                                ugCell.Appearance.ForeColor = Color.Red;
                            }
                            else
                            {
                                ugCell.Appearance.ForeColor = Color.Black;
                            }
                        }
                    }
                    else if (ugCell.Value is Bitmap)
                    {
                        // Image cells carry their entity in the Bitmap's Tag rather than in the
                        // cell value.
                        ugEntity = (ugCell.Value as Bitmap).Tag as GadgetEntity;
                    }
                    else
                        continue;

                    //^ Cell Color Change
                    //^ 여기에 모드 상태를 알려줄 수 있도록...
                    ugEntity.ColorUIChange += new EventHandler(_gadget_GadgetUIColorChange);

                    // While communication status is Disablize, the command info is cleared on the
                    // entity itself. From then on, double-click and later passes treat the cell as
                    // a plain data cell; otherwise the cell gets the yellow controllable look.
                    if (ugEntity.UserCommandInfo != null)
                    {
                        if (ServiceManager.CommunicationService.Status == CommunicationStatus.Disablize)
                            ugEntity.UserCommandInfo = null;
                        else
                            MakeCellControllable(ugCell);
                    }
                }
            }
        }


        #endregion //Gadget

        #region Used Part Variable

        /// <summary>
        /// Gets or sets the value of UltraGrid.
        /// </summary>
        public UltraGrid UltraGrid
        {
            // The setter only replaces the field. The grid added to Controls in
            // InitializeComponent, and its event wiring, are not changed.
            get
            {
                return this._uiDataGrid;
            }
            set
            {
                this._uiDataGrid = value;
            }
        }

        #endregion //Used Part Variable

        #endregion //Control Properties

        #region Component Designer Variables

        private System.ComponentModel.IContainer components = null;
        private Infragistics.Win.UltraWinGrid.UltraGrid _uiDataGrid;
        /// <summary>
        /// This is the grid's DataSource only until the Gadget setter rebinds the grid to the
        /// gadget's own source.
        /// </summary>
        private Infragistics.Win.UltraWinDataSource.UltraDataSource _ultraDataSource1;

        #endregion

        #region Constructors

        /// <summary>
        /// Create a new instance of TableGadgetUI
        /// </summary>
        public TableGadgetUI()
        {
            // Builds the grid only. No gadget exists yet, so Gadget must be assigned before any
            // layout method or FitSize is used.
            InitializeComponent();
        }

        #endregion //Constructors

        #region Private Methods

        /// <summary>
        /// Cards appear without captions, with fixed label and card widths and no user resizing.
        /// They fill a single row, with a vertical scrollbar. FitSize later reads LabelWidth and
        /// Width back to compute the card view width.
        /// </summary>
        private void SetCardViewAppearance(UltraGridCardSettings cardSettings, int labelWidth, int width)
        {
            cardSettings.ShowCaption = false;
            cardSettings.LabelWidth = labelWidth;
            cardSettings.Width = width;

            cardSettings.AllowLabelSizing = false;
            cardSettings.AllowSizing = false;

            // One row of up to 100 cards. For example, three data rows show as three cards side by
            // side.
            cardSettings.MaxCardAreaCols = 100;
            cardSettings.MaxCardAreaRows = 1;

            cardSettings.Style = CardStyle.StandardLabels;
            cardSettings.CardScrollbars = CardScrollbars.Vertical;       
        }

        /// <summary>
        /// Sets the header caption and styles the first column. It then picks card or grid layout,
        /// recolors out-of-range cells and applies the column widths from the gadget's column info.
        /// </summary>
        public void ChangeColumnTableGadget()
        {

            // This is null unless the gadget is a ColumnTableGadget. The setter and GadgetChanged
            // call this method only in that case, and the card branch below dereferences it.
            ColumnTableGadget ctGadget = _gadget as ColumnTableGadget;


            // Discards saved layouts before restyling the live display layout.
            this._uiDataGrid.Layouts.Clear();
            if (_uiDataGrid.DisplayLayout == null)
                return;
            //^ set my information to grid
            _uiDataGrid.DisplayLayout.Bands[0].Header.Caption = _gadget.Name;
            // The first column is styled as a label column: a light vertical gradient with
            // centered text.
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].CellAppearance.BackColor = Color.FromArgb(254, 254, 253);
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].CellAppearance.BackColor2 = Color.FromArgb(238, 235, 220);
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].CellAppearance.BackGradientStyle = GradientStyle.Vertical;
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].CellAppearance.TextHAlign = HAlign.Center;
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].SortIndicator = SortIndicator.None; //Default가 옵션인데 없애서 테스트

            // Card view turns each data row into a card, with spacing removed and raised borders
            // on headers and cells.
            if (ctGadget.MyCardViewAppearance.ApplyCardView)
            {
                //^ card view
                UltraGridBand ugBand = _uiDataGrid.DisplayLayout.Bands[0];
                ugBand.RowLayoutStyle = RowLayoutStyle.None;
                ugBand.CardView = true;
                ugBand.Override.CellSpacing = 0;
                ugBand.Override.CardSpacing = 0;
                ugBand.Override.BorderStyleCardArea = UIElementBorderStyle.None;
                ugBand.Override.BorderStyleHeader = UIElementBorderStyle.Raised;
                ugBand.Override.BorderStyleCell = UIElementBorderStyle.Raised;

                // Users may resize cells and labels only vertically in card view.
                _uiDataGrid.DisplayLayout.Bands[0].Override.AllowRowLayoutCellSizing = RowLayoutSizing.Vertical;
                _uiDataGrid.DisplayLayout.Bands[0].Override.AllowRowLayoutLabelSizing = RowLayoutSizing.Vertical;
                SetCardViewAppearance(ugBand.CardSettings, ctGadget.MyCardViewAppearance.LabelWidth, ctGadget.MyCardViewAppearance.CellWidth);
                // Card AutoFit follows the gadget's ColumnAutoFit flag.
                if (_gadget.MyTableAppearance.ColumnAutoFit == true)
                    _uiDataGrid.DisplayLayout.Bands[0].CardSettings.AutoFit = true;
                else
                    _uiDataGrid.DisplayLayout.Bands[0].CardSettings.AutoFit = false;
            }
            else
            {
                // With auto-fit on, row layout is dropped and every column is resized to fill the
                // grid width. Otherwise column layout is used with no auto-fit, so the per-column
                // widths set below take effect as given.
                if (_gadget.MyTableAppearance.ColumnAutoFit == true)
                {
                    _uiDataGrid.DisplayLayout.Bands[0].RowLayoutStyle = RowLayoutStyle.None;
                    _uiDataGrid.DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns;
                }
                else
                {
                    _uiDataGrid.DisplayLayout.Bands[0].RowLayoutStyle = RowLayoutStyle.ColumnLayout;
                    _uiDataGrid.DisplayLayout.AutoFitStyle = AutoFitStyle.None;
                }

            }

            //^ 해당 Column List를 추출하여 Column Header에 대한 설정
            foreach (UltraGridColumn column in _uiDataGrid.DisplayLayout.Bands[0].Columns)
            {
                //^ For Data Rows
                foreach (UltraGridRow row in _uiDataGrid.Rows)
                {
                    //^ Cell 추출
                    foreach (UltraGridCell cell in row.Cells)
                    {
                        // Only cells whose value is a GadgetEntity with holding data get red (out
                        // of range) or black text. Bitmap cells and plain values are left alone.
                        GadgetEntity ge = cell.Value as GadgetEntity;

                        if (ge != null && ge.HoldingDataEntity != null)
                        {
                            if (ge.HoldingDataEntity.outOFRange)
                            {
                                cell.Appearance.ForeColor = Color.Red;
                            }
                            else
                            {
                                cell.Appearance.ForeColor = Color.Black;
                            }
                        }
                    }
                }

                // Column info is looked up by the grid column index, so the gadget needs an entry
                // for each index of band 0.
                int wid = _gadget.GetColumnInfo(column.Index).Width;
                if ((wid > 0) == false)
                {
                    column.RowLayoutColumnInfo.PreferredCellSize = new Size(wid, 25);
                }
                else
                {
                    column.Width = wid;
                }
            }
        }

        /// <summary>
        /// Pair Table 을 보여주기 위한 설정
        /// </summary>
        public void ChangePairTableGadget()
        {
            // Pair tables always use merged-label card view. Column 0 is hidden, and every other
            // field is placed at its ColumnInfo grid position. The size needed for FitSize is
            // accumulated along the way.
            this._uiDataGrid.Layouts.Clear();
            //^ set my information to grid
            _uiDataGrid.DisplayLayout.Bands[0].Header.Caption = _gadget.Name;
            // Unlike the Gadget setter, this shows the header even when the gadget name is empty.
            _uiDataGrid.DisplayLayout.Bands[0].HeaderVisible = true;
            //해당 Column List를 추출하여 Column Header에 대한 설정
            UltraGridBand newBand = _uiDataGrid.DisplayLayout.Bands[0];
            newBand.RowLayoutStyle = RowLayoutStyle.None;
            // MergedLabels card style is set before CardView is turned on.
            newBand.CardSettings.Style = CardStyle.MergedLabels;
            newBand.CardView = true;
            //card caption 설정
            foreach (var item in _uiDataGrid.DisplayLayout.Rows)
            {
                // The caption comes from the column keyed by the localized "Idiom_Address" text,
                // so the band must contain a column with that key in the current language.
                // Captions are hidden further down.
                item.CardCaption = item.Cells[LocalText.GetInstance().GetAppText("Idiom_Address")].Text;
            }

            int width = 0;
            int height = 0;
            int cardWidth = 0;

            foreach (UltraGridColumn column in newBand.Columns)
            {
                // Column 0 is hidden and left out of the size calculation.
                if (0 == column.Index)
                {
                    column.Hidden = true;
                    continue;
                }

                ColumnInfo ci = _gadget.GetColumnInfo(column.Index);
                // Doubling OriginalX and spanning 2 gives each field a two-unit slot. For example,
                // fields at OriginalX 0 and 1 land at OriginX 0 and 2 without overlapping.
                column.RowLayoutColumnInfo.OriginX = ci.OriginalX * 2;
                column.RowLayoutColumnInfo.OriginY = ci.OriginalY;

                column.RowLayoutColumnInfo.SpanX = 2;
                column.RowLayoutColumnInfo.SpanY = 1;

                // A width of 10 or less keeps the default cell size. Rows are fixed at 22 pixels
                // high, which matches the 22 used in the height formula below.
                if (ci.Width > 10)
                    column.RowLayoutColumnInfo.PreferredCellSize = new Size(ci.Width, 22);

                if (ci.NameWidth > 10)
                    column.RowLayoutColumnInfo.PreferredLabelSize = new Size(ci.NameWidth, 22);

                // Tracks the largest OriginalX, the largest OriginalY and the widest
                // label-plus-cell pair among the visible fields.
                if (width < ci.OriginalX)
                {
                    width = ci.OriginalX;
                }
                if (height < ci.OriginalY)
                {
                    height = ci.OriginalY;
                }
                if (cardWidth < ci.Width + ci.NameWidth)
                {
                    cardWidth = ci.Width + ci.NameWidth;
                }
            }

            // When every visible field sits at OriginalX 0 (or there is none), the width is fixed
            // at 760. Otherwise it is columns times the widest pair: for example, max OriginalX 2
            // and widest pair 80+120 give (2+1)*200 = 600.
            if (width == 0)
                _pairTableWidth = 760;
            else
                _pairTableWidth = (width + 1) * cardWidth;

            // Rows times 22 plus header height plus 45. For example, max OriginalY 3 and a header
            // of 20 give 4*22 + 20 + 45 = 153.
            _pairTableHeight = (height + 1) *22 + newBand.Header.Height + 45;

            // While origins and spans are assigned, RowLayoutStyle is None. It becomes
            // ColumnLayout here, which arranges columns by those OriginX/OriginY/Span values.
            newBand.RowLayoutStyle = RowLayoutStyle.ColumnLayout;
            newBand.Override.CardCaptionAppearance.TextHAlign = HAlign.Left;
            newBand.Override.CardCaptionAppearance.TextVAlign = VAlign.Middle;
            // Card captions are hidden, so the caption text assigned earlier shows only if
            // captions are turned back on.
            newBand.CardSettings.ShowCaption = false;
            newBand.Override.CellSpacing = 0;
            newBand.Override.CardSpacing = 0;
            newBand.Override.BorderStyleCardArea = UIElementBorderStyle.None;
            newBand.Override.BorderStyleHeader = UIElementBorderStyle.Raised;
            newBand.Override.BorderStyleCell = UIElementBorderStyle.Raised;

            if (_gadget.MyTableAppearance.ColumnAutoFit == true)
                _uiDataGrid.DisplayLayout.Bands[0].CardSettings.AutoFit = true;
            else
                _uiDataGrid.DisplayLayout.Bands[0].CardSettings.AutoFit = false;

            //스크롤바가 필요없을 경우는 none을 사용하지만 card가 들어가지 않을 경우 자동으로 스크롤바 생성되는 것으로 보임.
            //vertical 또는 horizontal로 강제 설정하면 문제없음.
            newBand.CardSettings.CardScrollbars = CardScrollbars.Vertical;
            // Removes the sort indicator from the first column.
            _uiDataGrid.DisplayLayout.Bands[0].Columns[0].SortIndicator = SortIndicator.None; //Default가 옵션인데 없애서 테스트
        }

        /// <summary>
        /// Plain white cell with a gray border and black text, tagged Selectable so flicker and
        /// double-click treat it as selectable. When the grid selects it, it shows a light blue
        /// glass highlight.
        /// </summary>
        private static void MakeCellSelectable(UltraGridCell thisCell)
        {
            thisCell.Appearance.BackColor = Color.White;
            thisCell.Appearance.BackColor2 = Color.White;
            thisCell.Appearance.BackGradientStyle = GradientStyle.None;
            thisCell.Appearance.BorderColor = Color.FromArgb(168, 167, 191);
            thisCell.Appearance.ForeColor = Color.Black;
            thisCell.Tag = CellSelect.Selectable;

            //Selected 속성을 설정 또는 Row Selectors를 통해 Selected
            thisCell.SelectedAppearance.BackColor = Color.FromArgb(226, 236, 225);
            thisCell.SelectedAppearance.BackColor2 = Color.FromArgb(167, 198, 225);
            thisCell.SelectedAppearance.BackGradientStyle = GradientStyle.GlassTop50;
            thisCell.SelectedAppearance.BorderColor = Color.DarkBlue;
            thisCell.SelectedAppearance.ForeColor = Color.Black;
        }

        /// <summary>
        /// Tags the cell NotSelectable and gives its normal and selected appearances the same white
        /// look, so a grid selection shows no highlight. Double-click ignores it unless the entity
        /// carries a command.
        /// </summary>
        private static void MakeCellUnSelectable(UltraGridCell thisCell)
        {
            thisCell.Tag = CellSelect.NotSelectable;

            //Selectable Default Color
            thisCell.Appearance.BackColor = Color.White;
            thisCell.Appearance.BackColor2 = Color.White;
            thisCell.Appearance.BackGradientStyle = GradientStyle.None;
            thisCell.Appearance.BorderColor = Color.FromArgb(168, 167, 191);
            thisCell.Appearance.ForeColor = Color.Black;

            //Selectable Color and NotSelectable Color
            thisCell.SelectedAppearance.BackColor = Color.White;
            thisCell.SelectedAppearance.BackColor2 = Color.White;
            thisCell.SelectedAppearance.BackGradientStyle = GradientStyle.None;
            thisCell.SelectedAppearance.BorderColor = Color.FromArgb(168, 167, 191);
            thisCell.SelectedAppearance.ForeColor = Color.Black;
        }

        /// <summary>
        /// Same as MakeCellUnSelectable, but the text is red in both normal and selected
        /// appearances.
        /// </summary>
        private static void MakeCellOutofRange(UltraGridCell thisCell)
        {
            thisCell.Tag = CellSelect.NotSelectable;

            //Selectable Default Color
            thisCell.Appearance.BackColor = Color.White;
            thisCell.Appearance.BackColor2 = Color.White;
            thisCell.Appearance.BackGradientStyle = GradientStyle.None;
            thisCell.Appearance.BorderColor = Color.FromArgb(168, 167, 191);
            thisCell.Appearance.ForeColor = Color.Red;

            //Selectable Color and NotSelectable Color
            thisCell.SelectedAppearance.BackColor = Color.White;
            thisCell.SelectedAppearance.BackColor2 = Color.White;
            thisCell.SelectedAppearance.BackGradientStyle = GradientStyle.None;
            thisCell.SelectedAppearance.BorderColor = Color.FromArgb(168, 167, 191);
            thisCell.SelectedAppearance.ForeColor = Color.Red;
        }

        /// <summary>
        /// 선택된 셀인지 선택되지 않은 셀인지의 여부를 확인하고 만약 선택된 Cell인 경우 지정된 Color로 바꾼다.
        /// </summary>
        /// <param name="thisCell">요소의 UltraGridCell</param>
        private static void MakeCellSelected(UltraGridCell thisCell)
        {
            // Dark blue glass with white text, in both normal and selected appearances. The
            // Selected tag makes the next double-click return the cell to Selectable.
            thisCell.Appearance.BackColor = Color.FromArgb(74, 126, 187);
            thisCell.Appearance.BackColor2 = Color.FromArgb(45, 94, 155);
            thisCell.Appearance.BackGradientStyle = GradientStyle.GlassTop50;
            thisCell.Appearance.ForeColor = Color.White;

            thisCell.SelectedAppearance.BackColor = Color.FromArgb(74, 126, 187);
            thisCell.SelectedAppearance.BackColor2 = Color.FromArgb(45, 94, 155);
            thisCell.SelectedAppearance.ForeColor = Color.White;
            thisCell.Tag = CellSelect.Selected;
        }

        /// <summary>
        /// Yellow fill, dark red border and hand cursor. The Tag is left untouched, because
        /// double-click checks UserCommandInfo before it reads the tag and routes such cells to
        /// UserRequest.
        /// </summary>
        private void MakeCellControllable(UltraGridCell thisCell)
        {
            thisCell.Appearance.BackColor = Color.FromArgb(255, 255, 128);
            thisCell.Appearance.BackColor2 = Color.FromArgb(255, 255, 128);
            thisCell.Appearance.BorderColor = Color.FromArgb(192, 0, 0);

            thisCell.SelectedAppearance.BackColor = Color.FromArgb(255, 255, 128);
            thisCell.SelectedAppearance.BackColor2 = Color.FromArgb(255, 255, 128);
            thisCell.SelectedAppearance.ForeColor = Color.Black;

            
            thisCell.Appearance.Cursor = Cursors.Hand;
        }

        #endregion //Private Methods

        #region Public Methods

        /// <summary>
        /// 위젯의 size조정
        /// </summary>
        public Size FitSize
        {
            get
            {
                // Pair tables return the precomputed size. Other gadgets are measured from the
                // current layout: card view or grid.
                int height = 0;
                int width = 0;

                if (_gadget is PairTableGadget)
                {
                    width = _pairTableWidth;
                    height = _pairTableHeight;
                }
                else
                {
                    // Card view height is Columns.Count, hidden columns included, times the header
                    // height. Width is LabelWidth plus rows times card width: for example, 80 +
                    // 3*100 = 380. A total of 0 falls back to the grid's current width.
                    if (_uiDataGrid.DisplayLayout.Bands[0].CardView)
                    {
                        height = _uiDataGrid.DisplayLayout.Bands[0].Columns.Count * _uiDataGrid.DisplayLayout.Bands[0].Header.Height;
                        width = _uiDataGrid.DisplayLayout.Bands[0].CardSettings.LabelWidth + _uiDataGrid.DisplayLayout.Rows.Count * _uiDataGrid.DisplayLayout.Bands[0].CardSettings.Width;
                        if (width == 0)
                        {
                            width = _uiDataGrid.Width;
                        }                        
                    }
                    else
                    {
                        int headerHeight = 0;
                        // Rotated headers use TotalHeaderHeight. Horizontal headers use the header
                        // height plus a fixed 40 for caption and header offset.
                        if (_uiDataGrid.DisplayLayout.Override.ColumnHeaderTextOrientation == TextOrientationInfo.HorizontalNegative90Degrees)
                        {
                            headerHeight = _uiDataGrid.DisplayLayout.Bands[0].TotalHeaderHeight;
                        }
                        else
                        {
                            //* the height of 40 considers the offset of Caption and header. It is not enough for Any Card View and Horizontal VIew With Vertical Header.
                            headerHeight = _uiDataGrid.DisplayLayout.Bands[0].Header.Height + 40;
                        }

                        // Every row is assumed to be as tall as the first. For example, 5 rows of
                        // height 20 with RowSpacingBefore 2 and a header height of 60 give 5*22 +
                        // 60 = 170. With no rows, the height is just the header height.
                        if (_uiDataGrid.Rows.Count > 0)
                        {
                            //* the height of 40 considers the offset of Caption and header.  It is not enough for Card View and Horizontal View. 실제 row의 높이는 AutoFitHeight가 제대로 계산되지 않아서 임의로 넣은 계산 방법
                            height = _uiDataGrid.Rows.Count * (_uiDataGrid.Rows[0].Height + _uiDataGrid.DisplayLayout.Override.RowSpacingBefore) + headerHeight;
                        }
                        else
                        {
                            height = headerHeight;
                        }

                        // Width is the sum of the visible column widths only.
                        foreach(UltraGridColumn column in _uiDataGrid.DisplayLayout.Bands[0].Columns)
                        {
                            if (!column.Hidden)
                            {
                                width = width + column.Width;
                            }
                        }
                    }
                }
                return new Size(width, height);
            }
        }

        #region Event handlers

        #region Vavle Gadget Layout Update

        /// <summary>
        /// Subscribed by the Gadget setter. It rebuilds the layout with the same type dispatch as
        /// the setter, so gadget edits are reflected without reassigning Gadget.
        /// </summary>
        private void _gadget_GadgetChanged(object sender, EventArgs e)
        {
            if (this._gadget is PairTableGadget)
            {
                this.ChangePairTableGadget();
            }
            else if (this._gadget is ColumnTableGadget)
            {
                this.ChangeColumnTableGadget();
            }
        }

        #endregion //Valve Gadget Layout Update

        #region Selectable Event handler

        /// <summary>
        /// 선택 가능 조건 변경 시 화면의 Cell Color를 변경한다.
        /// </summary>
        private void _gadget_CellSelectableChanged(object sender, CellSelectableEventArgs e)
        {
            //^ 순수 전체 Element
            if (e.EntityFullName == null && e.IsSelectable)
            {
                // Whole-grid mode turns on single-cell selection. Each entity cell whose
                // SecurityClass is at or below the event's is handled: entities in SelectedList
                // become Selected, and others without a command become Selectable. Command cells
                // and cells with a higher class keep their look and tag. The flicker timer is then
                // subscribed.
                _uiDataGrid.DisplayLayout.Override.SelectTypeCell = SelectType.Single;

                //^ Cell 추출
                foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
                {
                    foreach (UltraGridCell ugCell in ugRow.Cells)
                    {
                        GadgetEntity ge = null;
                        if (ugCell.Value is GadgetEntity)
                        {
                            ge = ugCell.Value as GadgetEntity;
                        }
                        else if (ugCell.Value is Bitmap)
                        {
                            // Image cells carry their entity in the Bitmap's Tag.
                            ge = (ugCell.Value as Bitmap).Tag as GadgetEntity;
                        }
                        else
                            continue;

                        //::보안레벨 Check를 해야한다
                        if (ge.SecurityClass <= e.SecurityClass)
                        {
                            // A null SelectedList means no entity is preselected.
                            if (e.SelectedList != null && e.SelectedList.Contains(ge))
                            {
                                MakeCellSelected(ugCell);
                            }
                            else
                            {
                                //^ Use 조건이 없으면
                                if (ge.UserCommandInfo == null)
                                {
                                    MakeCellSelectable(ugCell);
                                }
                            }
                        }
                    }
                }
                //^ 플리커 구독
                FlickerTimer.FlickerToggled += new EventHandler<BoolEventArgs>(FlickerTimer_FlickerToggled);
            }
            //^ 선택된 Element
            else if (e.EntityFullName != null && e.IsSelectable)
            {
                // Single-entity mode tags only GadgetEntity cells, within the security class and
                // with a matching FullName, as Selectable. They are not recolored and flicker is
                // not subscribed here, so they blink only if the flicker timer is already
                // subscribed.
                _uiDataGrid.DisplayLayout.Override.SelectTypeCell = SelectType.Single;

                //^ Cell 추출
                foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
                {
                    foreach (UltraGridCell cell in ugRow.Cells)
                    {
                        //^ 보안 확인
                        if (cell.Value is GadgetEntity && (cell.Value as GadgetEntity).SecurityClass <= e.SecurityClass)
                        {
                            //^ 전체 Full Name Check
                            if ((cell.Value as GadgetEntity).FullName == e.EntityFullName)
                            {
                                GadgetEntity thisEntity = cell.Value as GadgetEntity;
                                //^ 선택할 수 있는 Cell로 변경한다.
                                cell.Tag = CellSelect.Selectable;
                            }
                        }
                        else
                            continue;
                    }
                }
            }
            //^ 순수 전체 Element Flicking Cancel
            else
            {
                // Cancel mode runs when IsSelectable is false. Cells go back to their idle look,
                // cell selection is switched off and flicker is unsubscribed.
                if (_uiDataGrid.Rows == null)
                {
                    return;
                }

                GadgetEntity thisEntity = null;
                //^ Cell 추출
                foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
                {
                    foreach (UltraGridCell ugCell in ugRow.Cells)
                    {
                        //^ Binding된 Interface Type 검사
                        if (ugCell.Value is GadgetEntity || ugCell.Value is Bitmap)
                        {

                            if (ugCell.Value is GadgetEntity)
                            {
                                thisEntity = ugCell.Value as GadgetEntity;
                            }
                            else if (ugCell.Value is Bitmap)
                            {
                                thisEntity = (ugCell.Value as Bitmap).Tag as GadgetEntity;
                            }

                            // Command cells lose their command while communication is Disablize,
                            // and otherwise get the controllable look. All other entity cells
                            // become NotSelectable white.
                            if (thisEntity.UserCommandInfo != null )
                            {
                                if (ServiceManager.CommunicationService.Status == CommunicationStatus.Disablize)
                                    thisEntity.UserCommandInfo = null;
                                else
                                {
                                    MakeCellControllable(ugCell);
                                }
                            }
                            else
                            {
                                MakeCellUnSelectable(ugCell);
                            }
                        }

                        if(thisEntity != null && thisEntity.HoldingDataEntity != null)
                        {
                            if (thisEntity.HoldingDataEntity.outOFRange)
                            {
                                ugCell.Appearance.ForeColor = Color.Red;
                            }
                            else
                            {
                                ugCell.Appearance.ForeColor = Color.Black;
                            }
                        }
                    }
                }

                // No cell can be selected again until whole-grid or single-entity mode is entered.
                _uiDataGrid.DisplayLayout.Override.SelectTypeCell = SelectType.None;

                // Removal matches the handler by target and method, so this new delegate removes
                // the one added in whole-grid mode.
                FlickerTimer.FlickerToggled -= new EventHandler<BoolEventArgs>(FlickerTimer_FlickerToggled);
            }
        }

        /// <summary>
        /// Blinks only cells tagged Selectable: on a true tick they get a LightGray background, and
        /// on a false tick their own color is cleared. Both ticks clear the foreground override as
        /// well.
        /// </summary>
        void FlickerTimer_FlickerToggled(object sender, BoolEventArgs e)
        {
            if (e.Boolean)
            {
                ChangeValueCellsColor(Color.Empty, Color.LightGray, CellSelect.Selectable);
            }
            else
            {
                ChangeValueCellsColor(Color.Empty, Color.Empty, CellSelect.Selectable);
            }
                      
            
        }

        /// <summary>
        /// Cells with no Tag are skipped. Any non-null Tag is cast to CellSelect, so only
        /// CellSelect values may be stored in a cell's Tag. Passing All recolors every tagged cell.
        /// </summary>
        private void ChangeValueCellsColor(Color foreColor, Color backColor, CellSelect cellSelect)
        {
            //^ Value Column Update
            foreach (UltraGridRow ugRow in _uiDataGrid.Rows)
            {
                foreach (UltraGridCell ugCell in ugRow.Cells)
                {
                    //^ meaning data item column
                    if (ugCell.Tag == null)
                    {
                        continue;
                    }
                    else if (cellSelect == CellSelect.All || (CellSelect) ugCell.Tag == cellSelect)
                    {
                        ugCell.Appearance.ForeColor = foreColor;
                        ugCell.Appearance.BackColor = backColor;
                    }
                }
            }
        }


        #endregion //Selectable Event handler

        #region Double Click (Generate Tooltip and Select)

        /// <summary>
        /// A double-click on an entity with a command sends a user request and stops there.
        /// Otherwise the cell's CellSelect tag decides the action: Selectable marks the entity
        /// selected, Selected reverts it, and untagged or NotSelectable cells do nothing.
        /// </summary>
        private void _uiDataGrid_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            //^ Cell 추출
            GadgetEntity ge = null;

            if (e.Cell.Value is Bitmap)
            {
                ge = (e.Cell.Value as Bitmap).Tag as GadgetEntity;
            }
            else if (e.Cell.Value is GadgetEntity)
            {
                ge = e.Cell.Value as GadgetEntity;
            }

            //^ 밸브인 경우의 상황
            if (ge != null && ge.UserCommandInfo != null)
            {
                // Returning here keeps command cells from ever toggling selection, whatever their
                // tag.
                ServiceManager.CommunicationService.UserRequest(ge);
                return;
            }

            //^ Null대치 시키면 안된다.
            if (e.Cell.Tag == null)
            {
                return;
            }

            // The tag is cast to CellSelect, so it must hold one of those values. NotSelectable
            // has no case and falls through with no action.
            switch ((CellSelect)e.Cell.Tag)
            {
                case CellSelect.Selectable:
                    //^ Entity의 Selected 상태값 변경
                    GadgetEntity thisEntity = null;

                    if (e.Cell.Value is GadgetEntity)
                    {
                        (e.Cell.Value as GadgetEntity).Selected = true;
                        thisEntity = e.Cell.Value as GadgetEntity;
                    }
                    else if (e.Cell.Value is Bitmap)
                    {
                        ((e.Cell.Value as Bitmap).Tag as GadgetEntity).Selected = true;
                        thisEntity = (e.Cell.Value as Bitmap).Tag as GadgetEntity;
                    }


                    //^ Cell을 Selected 상태로 변경
                    if (thisEntity.canBeaddToGraph && thisEntity != null)
                    {
                        MakeCellSelected(e.Cell);
                    }
                    break;
                case CellSelect.Selected:
                    // The cell goes back to the Selectable look and tag, and the entity's Selected
                    // flag is cleared, so the next double-click selects it again.
                    MakeCellSelectable(e.Cell);

                    if (e.Cell.Value is GadgetEntity)
                    {
                        (e.Cell.Value as GadgetEntity).Selected = false;
                    }
                    else if (e.Cell.Value is Bitmap)
                    {
                        ((e.Cell.Value as Bitmap).Tag as GadgetEntity).Selected = false;
                    }
                    break;
            }
        }
        
        #endregion //Double Click (Generate Tooltip and Select)

        #endregion //Event handlers

        /// <summary>
        /// 현재 CardView 상태 확인
        /// </summary>
        public bool IsCardView
        {
            get
            {
                // Reads band 0 only.
                return this._uiDataGrid.DisplayLayout.Bands[0].CardView;
            }
        }

        /// <summary>
        /// true switches to a grid with rotated headers, no auto-fit and rows at least 40 high,
        /// saving auto-fit and minimum row height. false writes those two back, forces card view on
        /// and sets header orientation to Horizontal. Calls should pair true then false.
        /// </summary>
        public void ReportLayout(bool isReport)
        {
            if (isReport)
            {
                // Card view is forced off for the report form, whatever it was before.
                _uiDataGrid.DisplayLayout.Bands[0].CardView = false;
                _storedAutoFitStyle = _uiDataGrid.DisplayLayout.AutoFitStyle;
                _uiDataGrid.DisplayLayout.AutoFitStyle = AutoFitStyle.None;
                _uiDataGrid.DisplayLayout.Override.ColumnHeaderTextOrientation = TextOrientationInfo.HorizontalNegative90Degrees;
                _storedMinRowHeight = _uiDataGrid.DisplayLayout.Override.MinRowHeight;
                _uiDataGrid.DisplayLayout.Override.MinRowHeight = 40;
            }
            else
            {
                _uiDataGrid.DisplayLayout.Bands[0].CardView = true;
                // CardView and orientation are set to fixed values here rather than restored from
                // stored fields.
                _uiDataGrid.DisplayLayout.Override.ColumnHeaderTextOrientation = TextOrientationInfo.Horizontal;
                _uiDataGrid.DisplayLayout.AutoFitStyle = _storedAutoFitStyle;
                _uiDataGrid.DisplayLayout.Override.MinRowHeight = _storedMinRowHeight;
            }
        }

        /// <summary>
        /// Only writes the click location to debug output; grid behavior is not changed.
        /// </summary>
        private void _uiDataGrid_MouseDown(object sender, MouseEventArgs e)
        {
            Point mousePoint = e.Location;
            Debug.WriteLine("X : " + mousePoint.X.ToString() + "  Y : " + mousePoint.Y.ToString());
        }
        #endregion Methods

        #region Dispose

        /// <summary>
        /// Disposes the designer container and then the base control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        #endregion //Dispose

        #region Designer generated code

        /// <summary>
        /// The grid fills the control, with adding, deleting, column moving, swapping and sizing
        /// disabled. Cell, column and row selection start as None until the selectable handler
        /// enables single-cell selection. RowSpacingBefore 2 is read by FitSize, and the
        /// DoubleClickCell and MouseDown handlers are wired here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance68 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance37 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance36 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance87 = new Infragistics.Win.Appearance();
            this._uiDataGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this._ultraDataSource1 = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
            ((System.ComponentModel.ISupportInitialize)(this._uiDataGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._ultraDataSource1)).BeginInit();
            this.SuspendLayout();
            // 
            // _uiDataGrid
            // 
            this._uiDataGrid.DataSource = this._ultraDataSource1;
            appearance68.BackColor = System.Drawing.Color.White;
            appearance68.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(167)))), ((int)(((byte)(191)))));
            appearance68.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal;
            this._uiDataGrid.DisplayLayout.Appearance = appearance68;
            this._uiDataGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;
            this._uiDataGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this._uiDataGrid.DisplayLayout.InterBandSpacing = 10;
            this._uiDataGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this._uiDataGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this._uiDataGrid.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.None;
            this._uiDataGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this._uiDataGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            appearance18.BackColor = System.Drawing.Color.Transparent;
            this._uiDataGrid.DisplayLayout.Override.CardAreaAppearance = appearance18;
            appearance37.FontData.SizeInPoints = 8F;
            appearance37.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance37.ImageVAlign = Infragistics.Win.VAlign.Middle;
            appearance37.TextHAlignAsString = "Center";
            appearance37.TextVAlignAsString = "Middle";
            this._uiDataGrid.DisplayLayout.Override.CellAppearance = appearance37;
            this._uiDataGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this._uiDataGrid.DisplayLayout.Override.CellDisplayStyle = Infragistics.Win.UltraWinGrid.CellDisplayStyle.FormattedText;
            this._uiDataGrid.DisplayLayout.Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.True;
            appearance36.TextHAlignAsString = "Center";
            appearance36.TextVAlignAsString = "Middle";
            this._uiDataGrid.DisplayLayout.Override.FixedHeaderAppearance = appearance36;
            appearance32.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(247)))), ((int)(((byte)(247)))), ((int)(((byte)(249)))));
            appearance32.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(167)))), ((int)(((byte)(191)))));
            appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance32.FontData.SizeInPoints = 8.5F;
            appearance32.ForeColor = System.Drawing.Color.Black;
            appearance32.TextHAlignAsString = "Center";
            appearance32.TextVAlignAsString = "Middle";
            appearance32.ThemedElementAlpha = Infragistics.Win.Alpha.Opaque;
            this._uiDataGrid.DisplayLayout.Override.HeaderAppearance = appearance32;
            appearance10.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(167)))), ((int)(((byte)(191)))));
            appearance10.FontData.SizeInPoints = 8.5F;
            appearance10.TextHAlignAsString = "Center";
            this._uiDataGrid.DisplayLayout.Override.RowAppearance = appearance10;
            appearance87.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(247)))), ((int)(((byte)(247)))), ((int)(((byte)(249)))));
            appearance87.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(167)))), ((int)(((byte)(191)))));
            appearance87.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            this._uiDataGrid.DisplayLayout.Override.RowSelectorAppearance = appearance87;
            this._uiDataGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this._uiDataGrid.DisplayLayout.Override.RowSelectorWidth = 12;
            this._uiDataGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Free;
            this._uiDataGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.EntireRow;
            this._uiDataGrid.DisplayLayout.Override.RowSpacingBefore = 2;
            this._uiDataGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._uiDataGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._uiDataGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this._uiDataGrid.DisplayLayout.RowConnectorColor = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(167)))), ((int)(((byte)(191)))));
            this._uiDataGrid.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.Solid;
            this._uiDataGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this._uiDataGrid.Location = new System.Drawing.Point(0, 0);
            this._uiDataGrid.Name = "_uiDataGrid";
            this._uiDataGrid.Size = new System.Drawing.Size(257, 325);
            this._uiDataGrid.TabIndex = 0;
            this._uiDataGrid.DoubleClickCell += new Infragistics.Win.UltraWinGrid.DoubleClickCellEventHandler(this._uiDataGrid_DoubleClickCell);
            this._uiDataGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this._uiDataGrid_MouseDown);
            // 
            // TableGadgetUI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(212)))), ((int)(((byte)(221)))));
            this.Controls.Add(this._uiDataGrid);
            this.Name = "TableGadgetUI";
            this.Size = new System.Drawing.Size(257, 325);
            ((System.ComponentModel.ISupportInitialize)(this._uiDataGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._ultraDataSource1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion Designer generated code
    }
}
