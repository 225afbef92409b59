// Stand-in for Infragistics.Win.UltraWinGrid and UltraWinDataSource built on Windows Forms' DataGridView; only the members the program calls. Not the vendor's code.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinDataSource
{
    /// <summary>A data source with no bands of its own: a grid bound to it shows no columns and no rows.</summary>
    public class UltraDataSource : Component, IListSource, ISupportInitialize
    {
        private readonly DataTable _table = new DataTable();

        public UltraDataSource(IContainer container)
        {
            container.Add(this);
        }

        bool IListSource.ContainsListCollection => false;

        IList IListSource.GetList()
        {
            return ((IListSource)_table).GetList();
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation
    {
        AllowEdit, NoEdit
    }

    public enum AllowAddNew
    {
        Default, No
    }

    public enum AllowColMoving
    {
        Default, NotAllowed
    }

    public enum AllowColSizing
    {
        Default, None
    }

    public enum AllowColSwapping
    {
        Default, NotAllowed
    }

    public enum AutoFitStyle
    {
        None, ResizeAllColumns, ExtendLastColumn
    }

    public enum CardScrollbars
    {
        Default, Vertical
    }

    public enum CardStyle
    {
        Default, StandardLabels, MergedLabels
    }

    public enum CellClickAction
    {
        Default, RowSelect
    }

    public enum CellDisplayStyle
    {
        Default, FormattedText
    }

    public enum HeaderClickAction
    {
        Default, Select
    }

    public enum RowConnectorStyle
    {
        Default, Solid
    }

    public enum RowLayoutSizing
    {
        Default, Vertical
    }

    public enum RowLayoutStyle
    {
        None, ColumnLayout
    }

    public enum RowSizing
    {
        Default, AutoFixed, Free
    }

    public enum RowSizingArea
    {
        Default, EntireRow
    }

    public enum SelectType
    {
        Default, None, Single
    }

    public enum SortIndicator
    {
        Default, None
    }

    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);

    public class DoubleClickCellEventArgs : EventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell)
        {
            Cell = cell;
        }

        public UltraGridCell Cell { get; }
    }

    /// <summary>
    /// A grid: a DataGridView showing the DataSource's rows, under a caption (the grid's Text) and the first band's
    /// header. The layout's bands, columns and overrides are applied to it; a card view shows as plain rows.
    /// </summary>
    public class UltraGrid : UserControl, ISupportInitialize
    {
        internal readonly DataGridView View = new DataGridView();
        private readonly Label _caption = new Label();
        private readonly Label _bandCaption = new Label();
        private object _dataSource;
        private IList _list;
        private PropertyDescriptorCollection _fields;

        public UltraGrid()
        {
            View.Dock = DockStyle.Fill;
            View.AllowUserToAddRows = false;
            View.AllowUserToDeleteRows = false;
            View.AllowUserToResizeRows = false;
            View.EnableHeadersVisualStyles = false;
            View.MultiSelect = false;
            View.BackgroundColor = SystemColors.Window;
            foreach (Label label in new[] { _caption, _bandCaption })
            {
                label.Dock = DockStyle.Top;
                label.TextAlign = ContentAlignment.MiddleCenter;
                label.BorderStyle = BorderStyle.FixedSingle;
                label.Visible = false;
            }
            _caption.BackColor = SystemColors.ActiveCaption;
            _caption.ForeColor = SystemColors.ActiveCaptionText;
            Controls.Add(View);
            Controls.Add(_bandCaption);
            Controls.Add(_caption);
            DisplayLayout = new UltraGridLayout(this);
            View.CellDoubleClick += (s, e) =>
            {
                if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
                {
                    DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(new UltraGridCell(View.Rows[e.RowIndex].Cells[e.ColumnIndex])));
                }
            };
            View.CellMouseEnter += (s, e) =>
            {
                Appearance[] looks = e.RowIndex >= 0 && e.ColumnIndex >= 0 ? View.Rows[e.RowIndex].Cells[e.ColumnIndex].Style.Tag as Appearance[] : null;
                View.Cursor = looks?[0].Cursor ?? Cursors.Default;
            };
            View.SelectionChanged += (s, e) =>
            {
                UltraGridOverride o = DisplayLayout.Override;
                if (o.SelectTypeCell == SelectType.None && o.SelectTypeRow == SelectType.None && o.SelectTypeCol == SelectType.None)
                {
                    View.ClearSelection();
                }
            };
            View.MouseDown += (s, e) => OnMouseDown(e);
            View.CellPainting += PaintCell;
            View.CellEndEdit += (s, e) => _fields[e.ColumnIndex].SetValue(_list[e.RowIndex], View[e.ColumnIndex, e.RowIndex].Value);
            View.DataError += (s, e) => e.ThrowException = false;
            ApplyLayout();
        }

        public event DoubleClickCellEventHandler DoubleClickCell;

        public UltraGridLayout DisplayLayout { get; }

        public List<UltraGridLayout> Layouts { get; } = new List<UltraGridLayout>();

        /// <summary>
        /// Each read builds a new list of new wrappers over the view's current rows. Two reads
        /// therefore give different objects, and a list already read does not follow later changes.
        /// Infragistics hands out the grid's own rows collection.
        /// </summary>
        public RowsCollection Rows => new RowsCollection(View.Rows.Cast<DataGridViewRow>().Select(r => new UltraGridRow(r)).ToList());

        /// <summary>
        /// The rows' source (a DataTable, a DataView, an UltraDataSource): its fields become the columns and its items the
        /// rows, which follow each added, changed and removed item.
        /// </summary>
        public object DataSource
        {
            get => _dataSource;
            set
            {
                IBindingList old = _list as IBindingList;
                if (old != null)
                {
                    old.ListChanged -= ListChanged;
                }
                _dataSource = value;
                _list = value == null ? null : ListBindingHelper.GetList(value) as IList;
                IBindingList list = _list as IBindingList;
                if (list != null)
                {
                    list.ListChanged += ListChanged;
                }
                Reload();
            }
        }

        public override string Text
        {
            get => base.Text;
            set
            {
                base.Text = value;
                ShowCaptions();
            }
        }

        /// <summary>
        /// This only re-links the layout columns to the view and reapplies the layout. Rows are
        /// re-read only when DataSource is set, or when the list reports a change other than an
        /// add, a delete or an item change. Infragistics' DataBind binds the grid to its data
        /// source again.
        /// </summary>
        public void DataBind()
        {
            Bind();
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }

        private object[] Values(int index)
        {
            return _fields.Cast<PropertyDescriptor>().Select(f => f.GetValue(_list[index])).ToArray();
        }

        private void Reload()
        {
            View.Rows.Clear();
            View.Columns.Clear();
            _fields = _list == null ? new PropertyDescriptorCollection(null) : ListBindingHelper.GetListItemProperties(_list);
            foreach (PropertyDescriptor field in _fields)
            {
                View.Columns.Add(new DataGridViewTextBoxColumn { Name = field.Name, DataPropertyName = field.Name, ValueType = field.PropertyType, ReadOnly = field.IsReadOnly });
            }
            for (int i = 0; i < (_list?.Count ?? 0); i++)
            {
                View.Rows.Add(Values(i));
            }
            Bind();
        }

        private void ListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemAdded)
            {
                View.Rows.Insert(e.NewIndex, Values(e.NewIndex));
            }
            else if (e.ListChangedType == ListChangedType.ItemDeleted)
            {
                View.Rows.RemoveAt(e.NewIndex);
            }
            else if (e.ListChangedType == ListChangedType.ItemChanged)
            {
                object[] values = Values(e.NewIndex);
                for (int i = 0; i < values.Length; i++)
                {
                    View[i, e.NewIndex].Value = values[i];
                }
            }
            else
            {
                Reload();
            }
        }

        /// <summary>Gives every bound column its layout column (made on first sight), then orders and shows them.</summary>
        internal void Bind()
        {
            if (DisplayLayout.Bands.Count == 0)
            {
                DisplayLayout.Bands.Add(new UltraGridBand("Band 0", -1));
            }
            UltraGridBand band = DisplayLayout.Bands[0];
            foreach (DataGridViewColumn view in View.Columns)
            {
                string key = string.IsNullOrEmpty(view.DataPropertyName) ? view.Name : view.DataPropertyName;
                if (!band.Columns.Contains(key))
                {
                    band.Columns.Add(new UltraGridColumn(key));
                }
                view.SortMode = DataGridViewColumnSortMode.NotSortable;
                band.Columns[key].Link(view);
            }
            int position = 0;
            foreach (UltraGridColumn column in band.Columns.Where(c => c.View?.DataGridView == View).OrderBy(c => c.Header.VisiblePosition >= 0 ? c.Header.VisiblePosition : c.Index).ToList())
            {
                column.View.DisplayIndex = position++;
            }
            ApplyLayout();
        }

        internal void ShowCaptions()
        {
            UltraGridBand band = DisplayLayout.Bands.FirstOrDefault();
            _caption.Text = Text;
            _caption.Visible = DisplayLayout.CaptionVisible != DefaultableBoolean.False && !string.IsNullOrEmpty(Text);
            _bandCaption.Text = band?.Header.Caption;
            _bandCaption.Visible = band != null && band.HeaderVisible && !string.IsNullOrEmpty(band.Header.Caption);
        }

        /// <summary>Shows the layout, its override and the first band's override on the DataGridView.</summary>
        internal void ApplyLayout()
        {
            UltraGridLayout layout = DisplayLayout;
            if (layout?.Override == null)
            {
                return;
            }
            UltraGridOverride o = layout.Override;
            // Of the first band's override, only RowSelectors, BorderStyleCell and
            // BorderStyleHeader are read below, and other bands are never read. In Infragistics,
            // each value a band override sets wins over the grid's value for that band.
            UltraGridOverride b = layout.Bands.FirstOrDefault()?.Override ?? o;
            Color back = layout.Appearance.BackColor;
            if (!back.IsEmpty && back.A == 255)
            {
                View.BackgroundColor = back;
            }
            View.BorderStyle = layout.BorderStyle == UIElementBorderStyle.None ? BorderStyle.None : BorderStyle.FixedSingle;
            o.CellAppearance.ApplyTo(View.DefaultCellStyle, Font, keep: true);
            o.HeaderAppearance.ApplyTo(View.ColumnHeadersDefaultCellStyle, Font, keep: true);
            o.RowSelectorAppearance.ApplyTo(View.RowHeadersDefaultCellStyle, Font, keep: true);
            o.RowAppearance.ApplyTo(View.RowsDefaultCellStyle, Font);
            View.DefaultCellStyle.Padding = new Padding(o.CellPadding);
            View.DefaultCellStyle.WrapMode = o.CellMultiLine == DefaultableBoolean.True ? DataGridViewTriState.True : DataGridViewTriState.NotSet;
            View.AllowUserToOrderColumns = o.AllowColMoving != AllowColMoving.NotAllowed;
            View.AllowUserToResizeColumns = o.AllowColSizing != AllowColSizing.None;
            View.AllowUserToDeleteRows = o.AllowDelete == DefaultableBoolean.True;
            View.AllowUserToResizeRows = o.RowSizing == RowSizing.Free;
            if (View.ReadOnly != (o.CellClickAction == CellClickAction.RowSelect))
            {
                View.ReadOnly = o.CellClickAction == CellClickAction.RowSelect;
            }
            View.SelectionMode = o.CellClickAction == CellClickAction.RowSelect ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect;
            DefaultableBoolean selectors = b.RowSelectors != DefaultableBoolean.Default ? b.RowSelectors : o.RowSelectors;
            View.RowHeadersVisible = selectors != DefaultableBoolean.False;
            View.RowHeadersWidth = Math.Max(o.RowSelectorWidth, 4);
            UIElementBorderStyle cell = b.BorderStyleCell != UIElementBorderStyle.Default ? b.BorderStyleCell : o.BorderStyleCell;
            View.CellBorderStyle = cell == UIElementBorderStyle.None ? DataGridViewCellBorderStyle.None
                : cell == UIElementBorderStyle.Raised ? DataGridViewCellBorderStyle.Raised : DataGridViewCellBorderStyle.Single;
            UIElementBorderStyle header = b.BorderStyleHeader != UIElementBorderStyle.Default ? b.BorderStyleHeader : o.BorderStyleHeader;
            View.ColumnHeadersBorderStyle = header == UIElementBorderStyle.None ? DataGridViewHeaderBorderStyle.None
                : header == UIElementBorderStyle.Raised ? DataGridViewHeaderBorderStyle.Raised : DataGridViewHeaderBorderStyle.Single;
            View.RowTemplate.MinimumHeight = Math.Max(o.MinRowHeight, 2);
            View.RowTemplate.Height = Math.Max(o.MinRowHeight, Font.Height + 9);
            foreach (DataGridViewRow row in View.Rows)
            {
                row.MinimumHeight = View.RowTemplate.MinimumHeight;
            }
            View.AutoSizeColumnsMode = layout.AutoFitStyle == AutoFitStyle.ResizeAllColumns ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            DataGridViewColumn last = View.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None);
            foreach (DataGridViewColumn column in View.Columns)
            {
                column.AutoSizeMode = layout.AutoFitStyle == AutoFitStyle.ExtendLastColumn && column == last ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.NotSet;
            }
            bool vertical = o.ColumnHeaderTextOrientation == TextOrientationInfo.HorizontalNegative90Degrees;
            View.ColumnHeadersHeightSizeMode = vertical ? DataGridViewColumnHeadersHeightSizeMode.DisableResizing : DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            if (vertical)
            {
                Font font = View.ColumnHeadersDefaultCellStyle.Font ?? Font;
                View.ColumnHeadersHeight = View.Columns.Cast<DataGridViewColumn>().Select(c => TextRenderer.MeasureText(c.HeaderText, font).Width).DefaultIfEmpty(0).Max() + 10;
            }
            ShowCaptions();
        }

        /// <summary>Draws image values as images and, when asked, column headers turned a quarter left.</summary>
        private void PaintCell(object sender, DataGridViewCellPaintingEventArgs e)
        {
            Image image = e.Value as Image;
            if (e.RowIndex >= 0 && image != null)
            {
                e.PaintBackground(e.ClipBounds, (e.State & DataGridViewElementStates.Selected) != 0);
                int w = Math.Min(image.Width, e.CellBounds.Width), h = Math.Min(image.Height, e.CellBounds.Height);
                e.Graphics.DrawImage(image, e.CellBounds.Left + (e.CellBounds.Width - w) / 2, e.CellBounds.Top + (e.CellBounds.Height - h) / 2, w, h);
                e.Handled = true;
            }
            else if (e.RowIndex < 0 && e.ColumnIndex >= 0 && DisplayLayout.Override.ColumnHeaderTextOrientation == TextOrientationInfo.HorizontalNegative90Degrees)
            {
                e.PaintBackground(e.ClipBounds, false);
                e.Graphics.TranslateTransform(e.CellBounds.Left + (e.CellBounds.Width - e.CellStyle.Font.Height) / 2, e.CellBounds.Bottom - 5);
                e.Graphics.RotateTransform(-90);
                using (Brush brush = new SolidBrush(e.CellStyle.ForeColor))
                {
                    e.Graphics.DrawString(Convert.ToString(e.FormattedValue), e.CellStyle.Font, brush, 0, 0);
                }
                e.Graphics.ResetTransform();
                e.Handled = true;
            }
        }
    }

    public class UltraGridLayout
    {
        private readonly UltraGrid _grid;
        private readonly Bag _bag;
        private Appearance _appearance;

        internal UltraGridLayout(UltraGrid grid)
        {
            _grid = grid;
            _bag = new Bag(grid.ApplyLayout);
            Bands = new BandsCollection(grid);
            Override = new UltraGridOverride(grid.ApplyLayout);
            Appearance = null;
        }

        public Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, (s, e) => _grid.ApplyLayout()); }

        public AutoFitStyle AutoFitStyle { get => _bag.Get<AutoFitStyle>(); set => _bag.Set(value); }

        public UIElementBorderStyle BorderStyle { get => _bag.Get<UIElementBorderStyle>(); set => _bag.Set(value); }

        public DefaultableBoolean CaptionVisible { get => _bag.Get<DefaultableBoolean>(); set => _bag.Set(value); }

        /// <summary>
        /// InterBandSpacing and the two RowConnector settings are only stored. Nothing here draws
        /// space between bands or row connector lines, which Infragistics uses between the bands of
        /// a hierarchy.
        /// </summary>
        public int InterBandSpacing { get; set; }

        public Color RowConnectorColor { get; set; }

        public RowConnectorStyle RowConnectorStyle { get; set; }

        public BandsCollection Bands { get; }

        public BandsCollection BandsSerializer => Bands;

        public UltraGridOverride Override { get; }

        public RowsCollection Rows => _grid.Rows;
    }

    /// <summary>Settings for the whole grid or one band; the band's own values win over the grid's.</summary>
    public class UltraGridOverride
    {
        private readonly Action _changed;
        private readonly Bag _bag;
        private Appearance _cellAppearance;
        private Appearance _headerAppearance;
        private Appearance _rowAppearance;
        private Appearance _rowSelectorAppearance;
        private Appearance _cardCaptionAppearance;

        internal UltraGridOverride(Action changed)
        {
            _changed = changed;
            _bag = new Bag(changed);
            CellAppearance = HeaderAppearance = RowAppearance = RowSelectorAppearance = CardCaptionAppearance = null;
        }

        public AllowAddNew AllowAddNew { get; set; }

        public AllowColMoving AllowColMoving { get => _bag.Get<AllowColMoving>(); set => _bag.Set(value); }

        public AllowColSizing AllowColSizing { get => _bag.Get<AllowColSizing>(); set => _bag.Set(value); }

        public AllowColSwapping AllowColSwapping { get; set; }

        public DefaultableBoolean AllowDelete { get => _bag.Get<DefaultableBoolean>(); set => _bag.Set(value); }

        public RowLayoutSizing AllowRowLayoutCellSizing { get; set; }

        public RowLayoutSizing AllowRowLayoutLabelSizing { get; set; }

        public UIElementBorderStyle BorderStyleCardArea { get; set; }

        public UIElementBorderStyle BorderStyleCell { get => _bag.Get<UIElementBorderStyle>(); set => _bag.Set(value); }

        public UIElementBorderStyle BorderStyleHeader { get => _bag.Get<UIElementBorderStyle>(); set => _bag.Set(value); }

        /// <summary>
        /// Unlike the appearances set through Swap, this one and FixedHeaderAppearance are only
        /// stored and never shown. Infragistics applies the card area look in card view and the
        /// fixed header look to fixed headers.
        /// </summary>
        public Appearance CardAreaAppearance { get; set; }

        public Appearance CardCaptionAppearance { get => _cardCaptionAppearance; set => Appearance.Swap(ref _cardCaptionAppearance, value, Changed); }

        public Appearance CellAppearance { get => _cellAppearance; set => Appearance.Swap(ref _cellAppearance, value, Changed); }

        public Appearance FixedHeaderAppearance { get; set; }

        public Appearance HeaderAppearance { get => _headerAppearance; set => Appearance.Swap(ref _headerAppearance, value, Changed); }

        public Appearance RowAppearance { get => _rowAppearance; set => Appearance.Swap(ref _rowAppearance, value, Changed); }

        public Appearance RowSelectorAppearance { get => _rowSelectorAppearance; set => Appearance.Swap(ref _rowSelectorAppearance, value, Changed); }

        /// <summary>
        /// CardSpacing and CellSpacing are only stored. Infragistics puts that many pixels between
        /// cards and between cells.
        /// </summary>
        public int CardSpacing { get; set; }

        public int CellSpacing { get; set; }

        public int CellPadding { get => _bag.Get<int>(); set => _bag.Set(value); }

        public CellClickAction CellClickAction { get => _bag.Get<CellClickAction>(); set => _bag.Set(value); }

        public CellDisplayStyle CellDisplayStyle { get; set; }

        public DefaultableBoolean CellMultiLine { get => _bag.Get<DefaultableBoolean>(); set => _bag.Set(value); }

        public TextOrientationInfo ColumnHeaderTextOrientation { get => _bag.Get<TextOrientationInfo>(); set => _bag.Set(value); }

        public HeaderClickAction HeaderClickAction { get; set; }

        public int MinRowHeight { get => _bag.Get<int>(); set => _bag.Set(value); }

        public int RowSelectorWidth { get => _bag.Get(20); set => _bag.Set(value); }

        public DefaultableBoolean RowSelectors { get => _bag.Get<DefaultableBoolean>(); set => _bag.Set(value); }

        public RowSizing RowSizing { get => _bag.Get<RowSizing>(); set => _bag.Set(value); }

        public RowSizingArea RowSizingArea { get; set; }

        public int RowSpacingBefore { get; set; }

        public SelectType SelectTypeCell { get => _bag.Get<SelectType>(); set => _bag.Set(value); }

        public SelectType SelectTypeCol { get => _bag.Get<SelectType>(); set => _bag.Set(value); }

        public SelectType SelectTypeRow { get => _bag.Get<SelectType>(); set => _bag.Set(value); }

        private void Changed(object sender, EventArgs e)
        {
            _changed();
        }
    }

    public class BandsCollection : Collection<UltraGridBand>
    {
        private readonly UltraGrid _grid;

        internal BandsCollection(UltraGrid grid)
        {
            _grid = grid;
        }

        protected override void InsertItem(int index, UltraGridBand item)
        {
            base.InsertItem(index, item);
            item.Grid = _grid;
            _grid.Bind();
        }
    }

    public class UltraGridBand
    {
        internal UltraGrid Grid;
        private bool _headerVisible;

        /// <summary>
        /// parentIndex is ignored, so no band gets a parent. In Infragistics, the index names the
        /// parent band.
        /// </summary>
        public UltraGridBand(string key, int parentIndex)
        {
            Key = key;
            Columns = new ColumnsCollection(this);
            Header = new HeaderBase(() => Grid?.ShowCaptions(), () => Grid?.View.ColumnHeadersHeight ?? 0);
            Override = new UltraGridOverride(() => Grid?.ApplyLayout());
        }

        public string Key { get; }

        public ColumnsCollection Columns { get; }

        public HeaderBase Header { get; }

        public bool HeaderVisible
        {
            get => _headerVisible;
            set
            {
                _headerVisible = value;
                Grid?.ShowCaptions();
            }
        }

        public UltraGridOverride Override { get; }

        /// <summary>Kept for the caller; the rows show as plain rows either way.</summary>
        public bool CardView { get; set; }

        public UltraGridCardSettings CardSettings { get; } = new UltraGridCardSettings();

        public RowLayoutStyle RowLayoutStyle { get; set; }

        public int TotalHeaderHeight => (HeaderVisible ? Header.Height : 0) + (Grid?.View.ColumnHeadersHeight ?? 0);
    }

    public class UltraGridCardSettings
    {
        public bool AllowLabelSizing { get; set; }

        public bool AllowSizing { get; set; }

        public bool AutoFit { get; set; }

        public bool ShowCaption { get; set; }

        public CardScrollbars CardScrollbars { get; set; }

        public int LabelWidth { get; set; }

        public int MaxCardAreaCols { get; set; }

        public int MaxCardAreaRows { get; set; }

        public CardStyle Style { get; set; }

        public int Width { get; set; }
    }

    /// <summary>The header of a band (its caption above the grid) or of a column (its caption and place).</summary>
    public class HeaderBase
    {
        private readonly Action _changed;
        private readonly Func<int> _height;
        private string _caption;
        private int _visiblePosition = -1;

        internal HeaderBase(Action changed, Func<int> height)
        {
            _changed = changed;
            _height = height;
        }

        public string Caption
        {
            get => _caption;
            set
            {
                _caption = value;
                _changed();
            }
        }

        public int VisiblePosition
        {
            get => _visiblePosition;
            set
            {
                _visiblePosition = value;
                _changed();
            }
        }

        public int Height => _height();
    }

    public class ColumnsCollection : KeyedCollection<string, UltraGridColumn>
    {
        private readonly UltraGridBand _band;

        internal ColumnsCollection(UltraGridBand band) : base(StringComparer.OrdinalIgnoreCase)
        {
            _band = band;
        }

        public void AddRange(object[] columns)
        {
            foreach (UltraGridColumn column in columns)
            {
                Add(column);
            }
        }

        protected override string GetKeyForItem(UltraGridColumn item)
        {
            return item.Key;
        }

        protected override void InsertItem(int index, UltraGridColumn item)
        {
            base.InsertItem(index, item);
            item.Band = _band;
        }
    }

    /// <summary>A column of a band: its caption, place, width, visibility, editability and cell look go to the bound grid column.</summary>
    public class UltraGridColumn
    {
        internal UltraGridBand Band;
        internal DataGridViewColumn View;
        private Appearance _cellAppearance;
        private Activation _cellActivation;
        private bool _hidden;
        private int _width;
        private int _maxWidth;

        public UltraGridColumn(string key)
        {
            Key = key;
            Header = new HeaderBase(Show, () => View?.DataGridView?.ColumnHeadersHeight ?? 0);
            RowLayoutColumnInfo = new RowLayoutColumnInfo(this);
            CellAppearance = null;
        }

        public string Key { get; }

        public HeaderBase Header { get; }

        public RowLayoutColumnInfo RowLayoutColumnInfo { get; }

        public int Index => Band?.Columns.IndexOf(this) ?? -1;

        /// <summary>
        /// Only NoEdit touches the view, and setting AllowEdit afterwards leaves the column
        /// read-only. In Infragistics, AllowEdit makes the cells editable again.
        /// </summary>
        public Activation CellActivation
        {
            get => _cellActivation;
            set
            {
                _cellActivation = value;
                Show();
            }
        }

        public Appearance CellAppearance { get => _cellAppearance; set => Appearance.Swap(ref _cellAppearance, value, (s, e) => Show()); }

        public bool Hidden
        {
            get => _hidden;
            set
            {
                _hidden = value;
                Show();
            }
        }

        public int Width
        {
            get => View?.Width ?? _width;
            set
            {
                _width = value;
                Show();
            }
        }

        /// <summary>
        /// MaxWidth here only caps a width set through Width, so a user can still drag the column
        /// wider. Infragistics stops a resize at the maximum width.
        /// </summary>
        public int MaxWidth
        {
            get => _maxWidth;
            set
            {
                _maxWidth = value;
                Show();
            }
        }

        public SortIndicator SortIndicator { get; set; }

        internal void Link(DataGridViewColumn view)
        {
            View = view;
            Show();
        }

        private void Show()
        {
            if (View == null)
            {
                return;
            }
            View.HeaderText = Header.Caption ?? Key;
            View.Visible = !_hidden;
            if (_width > 0)
            {
                View.Width = _maxWidth > 0 ? Math.Min(_width, _maxWidth) : _width;
            }
            if (_cellActivation == Activation.NoEdit)
            {
                View.ReadOnly = true;
            }
            _cellAppearance?.ApplyTo(View.DefaultCellStyle, View.DataGridView?.Font ?? Control.DefaultFont);
        }
    }

    public class RowLayoutColumnInfo
    {
        private readonly UltraGridColumn _column;
        private Size _preferredCellSize;

        internal RowLayoutColumnInfo(UltraGridColumn column)
        {
            _column = column;
        }

        public int OriginX { get; set; }

        public int OriginY { get; set; }

        public int SpanX { get; set; }

        public int SpanY { get; set; }

        /// <summary>A preferred cell width above zero becomes the column's width.</summary>
        public Size PreferredCellSize
        {
            get => _preferredCellSize;
            set
            {
                _preferredCellSize = value;
                if (value.Width > 0)
                {
                    _column.Width = value.Width;
                }
            }
        }

        public Size PreferredLabelSize { get; set; }
    }

    public class RowsCollection : ReadOnlyCollection<UltraGridRow>
    {
        internal RowsCollection(IList<UltraGridRow> rows) : base(rows)
        {
        }
    }

    public class UltraGridRow
    {
        private readonly DataGridViewRow _row;

        internal UltraGridRow(DataGridViewRow row)
        {
            _row = row;
        }

        public CellsCollection Cells => new CellsCollection(_row);

        public int Height => _row.Height;

        public bool Hidden
        {
            get => !_row.Visible;
            set => _row.Visible = !value;
        }

        /// <summary>Shown in the row's selector.</summary>
        public string CardCaption
        {
            get => _row.HeaderCell.Value as string;
            set => _row.HeaderCell.Value = value;
        }
    }

    public class CellsCollection : ReadOnlyCollection<UltraGridCell>
    {
        private readonly DataGridViewRow _row;

        internal CellsCollection(DataGridViewRow row) : base(row.Cells.Cast<DataGridViewCell>().Select(c => new UltraGridCell(c)).ToList())
        {
            _row = row;
        }

        public UltraGridCell this[string key] => new UltraGridCell(_row.Cells[key]);
    }

    /// <summary>A cell; its appearances live in the cell's style and show in its colours (the cursor while the mouse is over it).</summary>
    public class UltraGridCell
    {
        private readonly DataGridViewCell _cell;

        internal UltraGridCell(DataGridViewCell cell)
        {
            _cell = cell;
        }

        /// <summary>
        /// Value is read-only here. In Infragistics, a cell's Value can also be set, which writes
        /// to the bound data.
        /// </summary>
        public object Value => _cell.Value;

        public string Text => Convert.ToString(_cell.Value);

        public object Tag { get => _cell.Tag; set => _cell.Tag = value; }

        public Appearance Appearance => Looks()[0];

        public Appearance SelectedAppearance => Looks()[1];

        private Appearance[] Looks()
        {
            DataGridViewCellStyle style = _cell.Style;
            Appearance[] looks = style.Tag as Appearance[];
            if (looks == null)
            {
                style.Tag = looks = new[] { new Appearance(), new Appearance() };
                Font font = _cell.DataGridView?.Font ?? Control.DefaultFont;
                looks[0].Changed += (s, e) => looks[0].ApplyTo(style, font);
                looks[1].Changed += (s, e) => looks[1].ApplyTo(style, font, selection: true);
            }
            return looks;
        }
    }
}
