// Stand-in for Infragistics.Win.UltraWinListView built on Windows Forms' ListView; only the members the program calls. Not the vendor's code.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    public enum UltraListViewStyle
    {
        Details
    }

    public enum CheckBoxStyle
    {
        None, CheckBox
    }

    public enum ColumnAutoSizeMode
    {
        None, Header
    }

    public enum SelectionType
    {
        Default, None
    }

    public enum Sorting
    {
        None, Ascending
    }

    /// <summary>A details list: the main column holds each item's Value, the sub-item columns follow it by key.</summary>
    public class UltraListView : ListView, ISupportInitialize
    {
        public UltraListView()
        {
            base.View = System.Windows.Forms.View.Details;
            FullRowSelect = true;
            MainColumn = new UltraListViewMainColumn(this);
            Items = new UltraListViewItemsCollection(this);
            SubItemColumns = new UltraListViewSubItemColumnsCollection(this);
            ItemSettings = new UltraListViewItemSettings();
            ViewSettingsDetails = new UltraListViewDetailsSettings(this);
        }

        /// <summary>
        /// Only stored: the list always shows the details view here, whereas in the library this
        /// property chooses how the items are laid out.
        /// </summary>
        public new UltraListViewStyle View { get; set; }

        public new UltraListViewItemsCollection Items { get; }

        public UltraListViewMainColumn MainColumn { get; }

        public UltraListViewSubItemColumnsCollection SubItemColumns { get; }

        public UltraListViewItemSettings ItemSettings { get; }

        public UltraListViewDetailsSettings ViewSettingsDetails { get; }

        internal ListView.ListViewItemCollection BaseItems => base.Items;

        protected override void OnItemSelectionChanged(ListViewItemSelectionChangedEventArgs e)
        {
            if (e.IsSelected && ItemSettings.SelectionType == SelectionType.None)
            {
                e.Item.Selected = false;
                return;
            }
            base.OnItemSelectionChanged(e);
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }

    public class UltraListViewItemSettings
    {
        public SelectionType SelectionType { get; set; }
    }

    public class UltraListViewDetailsSettings
    {
        private readonly UltraListView _owner;
        private CheckBoxStyle _checkBoxStyle;

        internal UltraListViewDetailsSettings(UltraListView owner)
        {
            _owner = owner;
        }

        public bool AllowColumnMoving { get => _owner.AllowColumnReorder; set => _owner.AllowColumnReorder = value; }

        /// <summary>
        /// This only makes the headers clickable, and nothing here sorts when a header is clicked,
        /// whereas the library sorts by the clicked column when this is true.
        /// </summary>
        public bool AllowColumnSorting
        {
            get => _owner.HeaderStyle == System.Windows.Forms.ColumnHeaderStyle.Clickable;
            set => _owner.HeaderStyle = value ? System.Windows.Forms.ColumnHeaderStyle.Clickable : System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
        }

        /// <summary>
        /// Stored and never applied here; in the library it governs whether the headers show sort
        /// indicators.
        /// </summary>
        public bool ColumnsShowSortIndicators { get; set; }

        public CheckBoxStyle CheckBoxStyle
        {
            get => _checkBoxStyle;
            set
            {
                _checkBoxStyle = value;
                _owner.CheckBoxes = value == CheckBoxStyle.CheckBox;
            }
        }

        /// <summary>
        /// Stored and never applied here, so no column is ever sized to its header, unlike the
        /// library.
        /// </summary>
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }

        /// <summary>
        /// Stored and never applied here, unlike the library, where it sets how the column headers
        /// look.
        /// </summary>
        public HeaderStyle ColumnHeaderStyle { get; set; }
    }

    public class UltraListViewMainColumn
    {
        private readonly UltraListView _owner;
        private readonly ColumnHeader _header = new ColumnHeader();
        private Sorting _sorting;

        internal UltraListViewMainColumn(UltraListView owner)
        {
            _owner = owner;
            owner.Columns.Add(_header);
        }

        public string Text { get => _header.Text; set => _header.Text = value; }

        public int Width { get => _header.Width; set => _header.Width = value; }

        public int VisiblePositionInDetailsView { get => _header.DisplayIndex; set => _header.DisplayIndex = value; }

        public Sorting Sorting
        {
            get => _sorting;
            set
            {
                _sorting = value;
                _owner.Sorting = value == Sorting.Ascending ? SortOrder.Ascending : SortOrder.None;
            }
        }
    }

    public class UltraListViewSubItemColumn
    {
        internal readonly ColumnHeader Header = new ColumnHeader();

        public UltraListViewSubItemColumn(string key)
        {
            Key = key;
        }

        public string Key { get => Header.Name; set => Header.Name = value; }

        public string Text { get => Header.Text; set => Header.Text = value; }

        public int Width { get => Header.Width; set => Header.Width = value; }

        /// <summary>
        /// Read only when the column is added to the collection; setting it afterwards does not
        /// move the column here, whereas the library moves it.
        /// </summary>
        public int VisiblePositionInDetailsView { get; set; }
    }

    /// <summary>
    /// Only insertion is passed on to the list view: removing or clearing columns leaves their
    /// headers showing here, whereas the library takes them off the display.
    /// </summary>
    public class UltraListViewSubItemColumnsCollection : Collection<UltraListViewSubItemColumn>
    {
        private readonly UltraListView _owner;

        internal UltraListViewSubItemColumnsCollection(UltraListView owner)
        {
            _owner = owner;
        }

        public void AddRange(UltraListViewSubItemColumn[] columns)
        {
            foreach (UltraListViewSubItemColumn column in columns)
            {
                Add(column);
            }
        }

        protected override void InsertItem(int index, UltraListViewSubItemColumn item)
        {
            base.InsertItem(index, item);
            _owner.Columns.Add(item.Header);
            item.Header.DisplayIndex = System.Math.Min(item.VisiblePositionInDetailsView, _owner.Columns.Count - 1);
            foreach (UltraListViewItem listItem in _owner.Items)
            {
                listItem.ShowSubItems();
            }
        }
    }

    /// <summary>One row: Value in the main column, the sub-items' values under their columns, a check box.</summary>
    public class UltraListViewItem
    {
        internal readonly ListViewItem Item = new ListViewItem();
        internal UltraListView Owner;
        private object _value;

        public UltraListViewItem()
        {
            SubItems = new UltraListViewSubItemsCollection(this);
        }

        public string Key { get => Item.Name; set => Item.Name = value; }

        public object Value
        {
            get => _value;
            set
            {
                _value = value;
                Item.Text = System.Convert.ToString(value);
            }
        }

        public string Text => Item.Text;

        public object Tag { get; set; }

        public CheckState CheckState
        {
            get => Item.Checked ? CheckState.Checked : CheckState.Unchecked;
            set => Item.Checked = value == CheckState.Checked;
        }

        public UltraListViewSubItemsCollection SubItems { get; }

        /// <summary>Writes the sub-items' values into the row's cells in the order of the owner's sub-item columns.</summary>
        internal void ShowSubItems()
        {
            if (Owner == null)
            {
                return;
            }
            for (int i = 0; i < Owner.SubItemColumns.Count; i++)
            {
                while (Item.SubItems.Count <= i + 1)
                {
                    Item.SubItems.Add(string.Empty);
                }
                Item.SubItems[i + 1].Text = System.Convert.ToString(SubItems[Owner.SubItemColumns[i].Key].Value);
            }
        }
    }

    public class UltraListViewSubItem
    {
        private readonly UltraListViewItem _item;
        private object _value;

        internal UltraListViewSubItem(UltraListViewItem item)
        {
            _item = item;
        }

        public object Value
        {
            get => _value;
            set
            {
                _value = value;
                _item.ShowSubItems();
            }
        }
    }

    public class UltraListViewSubItemsCollection
    {
        private readonly UltraListViewItem _item;
        private readonly Dictionary<string, UltraListViewSubItem> _subItems = new Dictionary<string, UltraListViewSubItem>();

        internal UltraListViewSubItemsCollection(UltraListViewItem item)
        {
            _item = item;
        }

        public UltraListViewSubItem this[string key]
        {
            get
            {
                UltraListViewSubItem subItem;
                if (!_subItems.TryGetValue(key, out subItem))
                {
                    _subItems[key] = subItem = new UltraListViewSubItem(_item);
                }
                return subItem;
            }
        }
    }

    /// <summary>The items by position and key, mirrored into the list view's own items.</summary>
    public class UltraListViewItemsCollection : Collection<UltraListViewItem>
    {
        private readonly UltraListView _owner;

        internal UltraListViewItemsCollection(UltraListView owner)
        {
            _owner = owner;
        }

        public bool Exists(string key)
        {
            return IndexOf(key) >= 0;
        }

        public int IndexOf(string key)
        {
            for (int i = 0; i < Count; i++)
            {
                if (this[i].Key == key)
                {
                    return i;
                }
            }
            return -1;
        }

        protected override void InsertItem(int index, UltraListViewItem item)
        {
            base.InsertItem(index, item);
            item.Owner = _owner;
            item.ShowSubItems();
            _owner.BaseItems.Add(item.Item);
        }

        protected override void RemoveItem(int index)
        {
            _owner.BaseItems.Remove(this[index].Item);
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            _owner.BaseItems.Clear();
            base.ClearItems();
        }
    }
}
