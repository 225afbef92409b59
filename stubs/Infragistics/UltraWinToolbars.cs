// Stand-in for Infragistics.Win.UltraWinToolbars (a ribbon of tabs, groups and tools, and its application menu) built on Windows Forms tool strips; only the members the program calls. Not the vendor's code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum StateButtonMenuDisplayStyle
    {
        Default, DisplayToolImage
    }

    public enum DropDownArrowStyle
    {
        Default, SegmentedStateButton
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public delegate void ToolEventHandler(object sender, ToolEventArgs e);

    public delegate void AfterToolExitEditModeEventHandler(object sender, AfterToolExitEditModeEventArgs e);

    public delegate void BeforeRibbonTabSelectedEventHandler(object sender, BeforeRibbonTabSelectedEventArgs e);

    public delegate void GalleryToolItemEventHandler(object sender, GalleryToolItemEventArgs e);

    public class ToolEventArgs : EventArgs
    {
        public ToolEventArgs(ToolBase tool)
        {
            Tool = tool;
        }

        public ToolBase Tool { get; }
    }

    public class ToolClickEventArgs : ToolEventArgs
    {
        public ToolClickEventArgs(ToolBase tool, ListToolItem listToolItem) : base(tool)
        {
            ListToolItem = listToolItem;
        }

        public ListToolItem ListToolItem { get; }
    }

    public class AfterToolExitEditModeEventArgs : ToolEventArgs
    {
        public AfterToolExitEditModeEventArgs(ToolBase tool) : base(tool)
        {
        }
    }

    public class BeforeRibbonTabSelectedEventArgs : CancelEventArgs
    {
        public BeforeRibbonTabSelectedEventArgs(RibbonTab tab)
        {
            Tab = tab;
        }

        public RibbonTab Tab { get; }
    }

    public class GalleryToolItemEventArgs : EventArgs
    {
        public GalleryToolItemEventArgs(GalleryToolItem item)
        {
            Item = item;
        }

        public GalleryToolItem Item { get; }
    }

    /// <summary>
    /// A tool, one object per key: wherever it is placed (ribbon groups, popup menus, the application menu) it shows
    /// as a tool strip item made from its state, and every such item shows each change of that state.
    /// </summary>
    public abstract class ToolBase
    {
        private readonly List<ToolStripItem> _views = new List<ToolStripItem>();

        protected ToolBase(string key)
        {
            Key = key;
            SharedProps = new SharedProps(this);
        }

        public event ToolClickEventHandler ToolClick;

        public event ToolEventHandler ToolValueChanged;

        public event EventHandler BeforeToolDropdown;

        public event AfterToolExitEditModeEventHandler AfterToolExitEditMode;

        public string Key { get; }

        public object Tag { get; set; }

        public SharedProps SharedProps { get; }

        /// <summary>The popup menu the tool was last placed in.</summary>
        public ToolBase Owner { get; internal set; }

        /// <summary>The control a ControlContainerTool shows; set it before the tool is placed.</summary>
        public Control Control { get; set; }

        internal UltraToolbarsManager Manager { get; set; }

        internal IEnumerable<ToolStripItem> Views => _views;

        internal ToolStripItem NewView(bool inMenu)
        {
            ToolStripItem view = CreateItem(inMenu);
            _views.Add(view);
            Show(view);
            return view;
        }

        internal void Refresh()
        {
            foreach (ToolStripItem view in _views)
            {
                Show(view);
            }
        }

        internal virtual ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton { TextImageRelation = TextImageRelation.ImageAboveText };
            item.Click += (s, e) => Clicked(null);
            return item;
        }

        internal virtual void Show(ToolStripItem view)
        {
            string caption = SharedProps.Caption ?? Key;
            if (view is ToolStripControlHost)
            {
                view.ToolTipText = caption;
            }
            else
            {
                view.Text = caption;
            }
            view.Enabled = SharedProps.Enabled;
            view.Available = SharedProps.Visible;
            if (!(view is ToolStripControlHost))
            {
                view.Image = SharedProps.AppearancesLarge.Appearance.Image;
            }
        }

        internal virtual void Clicked(ListToolItem item)
        {
            ToolClick?.Invoke(this, new ToolClickEventArgs(this, item));
        }

        internal void RaiseValueChanged()
        {
            ToolValueChanged?.Invoke(this, new ToolEventArgs(this));
        }

        internal void RaiseDropdown()
        {
            BeforeToolDropdown?.Invoke(this, EventArgs.Empty);
        }

        internal void RaiseExitEditMode()
        {
            AfterToolExitEditMode?.Invoke(this, new AfterToolExitEditModeEventArgs(this));
        }

        internal static void SetChecked(ToolStripItem view, bool value)
        {
            ToolStripButton button = view as ToolStripButton;
            ToolStripMenuItem item = view as ToolStripMenuItem;
            if (button != null)
            {
                button.Checked = value;
            }
            else if (item != null)
            {
                item.Checked = value;
            }
        }

        internal static ToolStripDropDownItem DropDownItem(bool inMenu)
        {
            return inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton { TextImageRelation = TextImageRelation.ImageAboveText };
        }
    }

    /// <summary>What every placement of a tool shares: caption, enabled and visible state, tag, large image.</summary>
    public class SharedProps
    {
        private readonly ToolBase _tool;
        private string _caption;
        private bool _enabled = true;
        private bool _visible = true;

        internal SharedProps(ToolBase tool)
        {
            _tool = tool;
            AppearancesLarge = new AppearancesHolder(tool.Refresh);
        }

        public string Caption
        {
            get => _caption;
            set
            {
                _caption = value;
                _tool.Refresh();
            }
        }

        public bool Enabled
        {
            get => _enabled;
            set
            {
                _enabled = value;
                _tool.Refresh();
            }
        }

        public bool Visible
        {
            get => _visible;
            set
            {
                _visible = value;
                _tool.Refresh();
            }
        }

        public object Tag { get; set; }

        public AppearancesHolder AppearancesLarge { get; }
    }

    public class AppearancesHolder
    {
        private readonly Action _changed;
        private Appearance _appearance;

        internal AppearancesHolder(Action changed)
        {
            _changed = changed;
            Appearance = null;
        }

        public Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, (s, e) => _changed()); }
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key)
        {
        }
    }

    /// <summary>A button that stays pressed; in an option set, checking one unchecks the others.</summary>
    public class StateButtonTool : ToolBase
    {
        private bool _checked;
        private OptionSet _optionSet;

        public StateButtonTool(string key) : base(key)
        {
        }

        /// <summary>Setting a new state raises ToolClick, as a click does.</summary>
        public bool Checked
        {
            get => _checked;
            set
            {
                if (Check(value))
                {
                    base.Clicked(null);
                }
            }
        }

        public OptionSet OptionSet
        {
            get => _optionSet;
            set
            {
                _optionSet?.Members.Remove(this);
                _optionSet = value;
                _optionSet?.Members.Add(this);
            }
        }

        /// <summary>
        /// Stored only; menus here never use it, unlike the library, where it changes how the
        /// button is drawn in a menu.
        /// </summary>
        public StateButtonMenuDisplayStyle MenuDisplayStyle { get; set; }

        /// <summary>Sets the state without raising ToolClick.</summary>
        public void InitializeChecked(bool value)
        {
            Check(value);
        }

        public void ResetChecked()
        {
            Check(false);
        }

        internal override void Clicked(ListToolItem item)
        {
            Check(_optionSet != null || !_checked);
            base.Clicked(item);
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            SetChecked(view, _checked);
        }

        private bool Check(bool value)
        {
            if (value == _checked)
            {
                return false;
            }
            _checked = value;
            if (value && _optionSet != null)
            {
                foreach (StateButtonTool other in _optionSet.Members.Where(m => m != this).ToList())
                {
                    other.Check(false);
                }
            }
            Refresh();
            return true;
        }
    }

    /// <summary>A drop-down of tools; opening it raises BeforeToolDropdown, a click on it ToolClick.</summary>
    public class PopupMenuTool : ToolBase
    {
        private bool _checked;

        public PopupMenuTool(string key) : base(key)
        {
            Tools = new ToolsCollection(() => Manager, tool =>
            {
                tool.Owner = this;
                foreach (ToolStripDropDownItem view in Views)
                {
                    view.DropDownItems.Add(tool.NewView(true));
                }
            });
        }

        public ToolsCollection Tools { get; }

        public bool Checked
        {
            get => _checked;
            set
            {
                _checked = value;
                Refresh();
            }
        }

        /// <summary>
        /// Stored only; the drop-down here never shows a segmented arrow, unlike the library.
        /// </summary>
        public DropDownArrowStyle DropDownArrowStyle { get; set; }

        public void InitializeChecked(bool value)
        {
            Checked = value;
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripDropDownItem item = DropDownItem(inMenu);
            item.DropDownOpening += (s, e) => RaiseDropdown();
            item.Click += (s, e) => Clicked(null);
            foreach (ToolBase tool in Tools)
            {
                item.DropDownItems.Add(tool.NewView(true));
            }
            return item;
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            SetChecked(view, _checked);
        }
    }

    public class ListToolItem
    {
        public ListToolItem(string key)
        {
            Key = key;
        }

        public string Key { get; set; }

        public string Text { get; set; }

        public string DescriptionOnMenu { get; set; }

        internal bool Checked { get; set; }
    }

    public class ListToolItemsCollection : Collection<ListToolItem>
    {
        private readonly Action _changed;

        internal ListToolItemsCollection(Action changed)
        {
            _changed = changed;
        }

        public ListToolItem Add(string key, string text)
        {
            return Add(key, text, false);
        }

        public ListToolItem Add(string key, string text, bool isChecked)
        {
            ListToolItem item = new ListToolItem(key) { Text = text, Checked = isChecked };
            Add(item);
            return item;
        }

        protected override void InsertItem(int index, ListToolItem item)
        {
            base.InsertItem(index, item);
            _changed();
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            _changed();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            _changed();
        }
    }

    /// <summary>A list of items shown as a drop-down; a click on an item raises ToolClick with that item.</summary>
    public class ListTool : ToolBase
    {
        public ListTool(string key) : base(key)
        {
            ListToolItems = new ListToolItemsCollection(Refresh);
        }

        public ListToolItemsCollection ListToolItems { get; }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            return DropDownItem(inMenu);
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            ToolStripDropDownItem list = (ToolStripDropDownItem)view;
            list.DropDownItems.Clear();
            foreach (ListToolItem item in ListToolItems)
            {
                ToolStripMenuItem entry = new ToolStripMenuItem(item.Text ?? item.Key) { Checked = item.Checked, ToolTipText = item.DescriptionOnMenu };
                entry.Click += (s, e) => Clicked(item);
                list.DropDownItems.Add(entry);
            }
        }
    }

    /// <summary>A drop-down list of ValueListItems; choosing another item (by hand or by code) raises ToolValueChanged.</summary>
    public class ComboBoxTool : ToolBase
    {
        private int _selectedIndex = -1;
        private ValueListItem _reported;
        private bool _showing;

        public ComboBoxTool(string key) : base(key)
        {
            ValueList = new ValueList(() =>
            {
                _selectedIndex = _reported == null ? -1 : ValueList.ValueListItems.IndexOf(_reported);
                _reported = SelectedItem;
                Refresh();
            });
        }

        public ValueList ValueList { get; }

        public int SelectedIndex
        {
            get => _selectedIndex;
            set
            {
                _selectedIndex = value;
                Refresh();
                if (SelectedItem != _reported)
                {
                    _reported = SelectedItem;
                    RaiseValueChanged();
                }
            }
        }

        public ValueListItem SelectedItem => _selectedIndex >= 0 && _selectedIndex < ValueList.ValueListItems.Count ? ValueList.ValueListItems[_selectedIndex] : null;

        public object Value => SelectedItem?.DataValue;

        public string Text
        {
            get => SelectedItem?.ToString() ?? string.Empty;
            set => SelectedIndex = ValueList.ValueListItems.ToList().FindIndex(i => i.ToString() == value);
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripComboBox combo = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList, AutoSize = false, Size = new Size(120, 22) };
            combo.SelectedIndexChanged += (s, e) =>
            {
                if (!_showing)
                {
                    SelectedIndex = combo.SelectedIndex;
                }
            };
            return combo;
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            ToolStripComboBox combo = (ToolStripComboBox)view;
            _showing = true;
            combo.Items.Clear();
            combo.Items.AddRange(ValueList.ValueListItems.ToArray());
            combo.SelectedIndex = SelectedItem == null ? -1 : _selectedIndex;
            _showing = false;
        }
    }

    /// <summary>A text box; leaving it, or pressing Enter in it, after an edit raises AfterToolExitEditMode.</summary>
    public class TextBoxTool : ToolBase
    {
        private string _text = string.Empty;
        private bool _editing;

        public TextBoxTool(string key) : base(key)
        {
        }

        public string Text
        {
            get => _text;
            set
            {
                _text = value ?? string.Empty;
                Refresh();
            }
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripTextBox box = new Box { Width = 80 };
            box.Enter += (s, e) => _editing = true;
            box.TextChanged += (s, e) => _text = box.Text;
            box.Leave += (s, e) => ExitEditMode();
            box.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter)
                {
                    ExitEditMode();
                }
            };
            return box;
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            if (view.Text != _text)
            {
                view.Text = _text;
            }
        }

        private void ExitEditMode()
        {
            if (_editing)
            {
                _editing = false;
                RaiseExitEditMode();
            }
        }

        /// <summary>A tool strip text box that keeps its width (Mono sizes an empty one to nothing).</summary>
        private sealed class Box : ToolStripTextBox
        {
            public override Size GetPreferredSize(Size constrainingSize)
            {
                return Size;
            }
        }
    }

    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key)
        {
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            return new ToolStripLabel();
        }
    }

    /// <summary>Hosts its Control (set before the tool is placed) in the tool strip.</summary>
    public class ControlContainerTool : ToolBase
    {
        public ControlContainerTool(string key) : base(key)
        {
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            return new ToolStripControlHost(Control ?? new Label());
        }
    }

    public class GalleryToolItemSettings
    {
        public Appearance Appearance { get; } = new Appearance();
    }

    public class GalleryToolItem
    {
        public GalleryToolItem(string key, string title)
        {
            Key = key;
            Title = title;
        }

        public string Key { get; }

        public string Title { get; set; }

        public object Tag { get; set; }

        public GalleryToolItemSettings Settings { get; } = new GalleryToolItemSettings();
    }

    public class GalleryToolItemsCollection : KeyedCollection<string, GalleryToolItem>
    {
        private readonly Action _changed;

        internal GalleryToolItemsCollection(Action changed)
        {
            _changed = changed;
        }

        public bool Exists(string key)
        {
            return Contains(key);
        }

        protected override string GetKeyForItem(GalleryToolItem item)
        {
            return item.Key;
        }

        protected override void InsertItem(int index, GalleryToolItem item)
        {
            base.InsertItem(index, item);
            _changed();
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            _changed();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            _changed();
        }
    }

    /// <summary>A drop-down of coloured items; clicking one selects it and raises GalleryToolItemClick.</summary>
    public class PopupGalleryTool : ToolBase
    {
        public PopupGalleryTool(string key) : base(key)
        {
            Items = new GalleryToolItemsCollection(() =>
            {
                if (SelectedItem != null && !Items.Contains(SelectedItem))
                {
                    SelectedItem = null;
                }
                Refresh();
            });
        }

        public event GalleryToolItemEventHandler GalleryToolItemClick;

        public GalleryToolItemsCollection Items { get; }

        public GalleryToolItem SelectedItem { get; private set; }

        public string SelectedItemKey => SelectedItem?.Key;

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripDropDownItem item = DropDownItem(inMenu);
            item.DropDownOpening += (s, e) => RaiseDropdown();
            return item;
        }

        internal override void Show(ToolStripItem view)
        {
            base.Show(view);
            ToolStripDropDownItem gallery = (ToolStripDropDownItem)view;
            gallery.DropDownItems.Clear();
            foreach (GalleryToolItem item in Items)
            {
                // Only the background colour of the item's appearance is shown, on a plain menu
                // entry, whereas the library draws gallery items with their images.
                ToolStripMenuItem entry = new ToolStripMenuItem(item.Title) { BackColor = item.Settings.Appearance.BackColor, Checked = item == SelectedItem };
                entry.Click += (s, e) =>
                {
                    SelectedItem = item;
                    Refresh();
                    GalleryToolItemClick?.Invoke(this, new GalleryToolItemEventArgs(item));
                };
                gallery.DropDownItems.Add(entry);
            }
        }
    }

    /// <summary>
    /// Tools by key, ignoring case. The manager's collection holds every tool; a collection that places tools (a
    /// group, a popup menu, an application menu area) puts in the manager's tool of the same key where there is one.
    /// </summary>
    public class ToolsCollection : KeyedCollection<string, ToolBase>
    {
        private readonly Func<UltraToolbarsManager> _manager;
        private readonly Action<ToolBase> _placed;

        internal ToolsCollection(Func<UltraToolbarsManager> manager, Action<ToolBase> placed) : base(StringComparer.OrdinalIgnoreCase)
        {
            _manager = manager;
            _placed = placed;
        }

        /// <summary>Places the manager's tool with this key.</summary>
        public void AddTool(string key)
        {
            Add(_manager().Tools[key]);
        }

        protected override string GetKeyForItem(ToolBase item)
        {
            return item.Key;
        }

        /// <summary>
        /// Only insertion reaches the tool strips: removing or clearing tools leaves their items
        /// showing here, whereas in the library the tool leaves that place.
        /// </summary>
        protected override void InsertItem(int index, ToolBase item)
        {
            UltraToolbarsManager manager = _manager();
            if (_placed == null)
            {
                item.Manager = manager;
            }
            else if (manager != null && manager.Tools.Contains(item.Key))
            {
                item = manager.Tools[item.Key];
            }
            else
            {
                manager?.Tools.Add(item);
            }
            base.InsertItem(index, item);
            _placed?.Invoke(item);
        }
    }

    public class OptionSet
    {
        internal readonly List<StateButtonTool> Members = new List<StateButtonTool>();

        public OptionSet(string key)
        {
            Key = key;
        }

        public string Key { get; }
    }

    public class OptionSetsCollection : KeyedCollection<string, OptionSet>
    {
        public OptionSet Add(string key)
        {
            OptionSet set = new OptionSet(key);
            Add(set);
            return set;
        }

        protected override string GetKeyForItem(OptionSet item)
        {
            return item.Key;
        }
    }

    /// <summary>A ribbon group: its caption, then its tools, in the tab's tool strip after a separator.</summary>
    public class RibbonGroup
    {
        internal readonly List<ToolStripItem> Items = new List<ToolStripItem> { new ToolStripSeparator() };
        private readonly ToolStripLabel _head = new ToolStripLabel { ForeColor = SystemColors.GrayText };

        public RibbonGroup(string key)
        {
            Key = key;
            _head.Text = key;
            Items.Add(_head);
            Tools = new ToolsCollection(() => Tab?.Ribbon?.Manager, tool => Tab?.Insert(this, tool.NewView(false)));
        }

        public string Key { get; }

        public string Caption { get => _head.Text; set => _head.Text = value; }

        public ToolsCollection Tools { get; }

        internal RibbonTab Tab { get; set; }
    }

    public class RibbonGroupsCollection : KeyedCollection<string, RibbonGroup>
    {
        private readonly RibbonTab _tab;

        internal RibbonGroupsCollection(RibbonTab tab)
        {
            _tab = tab;
        }

        public RibbonGroup Add(string key)
        {
            RibbonGroup group = new RibbonGroup(key);
            Add(group);
            return group;
        }

        protected override string GetKeyForItem(RibbonGroup item)
        {
            return item.Key;
        }

        /// <summary>
        /// Only insertion reaches the tab's tool strip: a removed group's separator, caption and
        /// tools stay showing here, unlike the library.
        /// </summary>
        protected override void InsertItem(int index, RibbonGroup item)
        {
            base.InsertItem(index, item);
            item.Tab = _tab;
            item.Items[0].Available = IndexOf(item) > 0;
            _tab.Strip.Items.AddRange(item.Items.ToArray());
            foreach (ToolBase tool in item.Tools)
            {
                _tab.Insert(item, tool.NewView(false));
            }
        }
    }

    /// <summary>A ribbon tab: a tab page holding one tool strip with its groups.</summary>
    public class RibbonTab
    {
        internal readonly TabPage Page = new TabPage();
        internal readonly ToolStrip Strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(32, 32) };
        private bool _visible = true;

        public RibbonTab(string key)
        {
            Key = key;
            Page.Text = key;
            Page.Tag = this;
            Page.Controls.Add(Strip);
            // Mono keeps stale bounds for an item laid out while the page was hidden.
            Page.VisibleChanged += (s, e) => Strip.PerformLayout();
            Groups = new RibbonGroupsCollection(this);
        }

        public string Key { get; }

        public string Caption { get => Page.Text; set => Page.Text = value; }

        public bool Visible
        {
            get => _visible;
            set
            {
                _visible = value;
                Ribbon?.ShowTab(this);
            }
        }

        public RibbonGroupsCollection Groups { get; }

        internal Ribbon Ribbon { get; set; }

        internal void Insert(RibbonGroup group, ToolStripItem view)
        {
            int index = Groups.TakeWhile(g => g != group).Sum(g => g.Items.Count) + group.Items.Count;
            Strip.Items.Insert(index, view);
            group.Items.Add(view);
        }
    }

    public class RibbonTabsCollection : KeyedCollection<string, RibbonTab>
    {
        private readonly Ribbon _ribbon;

        internal RibbonTabsCollection(Ribbon ribbon)
        {
            _ribbon = ribbon;
        }

        public RibbonTab Add(string key)
        {
            RibbonTab tab = new RibbonTab(key);
            Add(tab);
            return tab;
        }

        protected override string GetKeyForItem(RibbonTab item)
        {
            return item.Key;
        }

        /// <summary>
        /// Only insertion reaches the tab control: a removed tab's page stays showing here, unlike
        /// the library.
        /// </summary>
        protected override void InsertItem(int index, RibbonTab item)
        {
            base.InsertItem(index, item);
            item.Ribbon = _ribbon;
            _ribbon.ShowTab(item);
        }
    }

    /// <summary>The tools of the application menu's left or right area.</summary>
    public class ApplicationMenuArea
    {
        internal ApplicationMenuArea(UltraToolbarsManager manager, Action<ToolStripItem> add)
        {
            Tools = new ToolsCollection(() => manager, tool => add(tool.NewView(true)));
        }

        public ToolsCollection Tools { get; }
    }

    /// <summary>The application menu: a drop-down before the tabs, its left area's tools above a separator, the right area's below.</summary>
    public class ApplicationMenu
    {
        internal readonly ToolStripMenuItem Button = new ToolStripMenuItem("\u2261");

        internal ApplicationMenu(UltraToolbarsManager manager)
        {
            ToolStripSeparator separator = new ToolStripSeparator();
            Button.DropDownItems.Add(separator);
            ToolAreaLeft = new ApplicationMenuArea(manager, view => Button.DropDownItems.Insert(Button.DropDownItems.IndexOf(separator), view));
            ToolAreaRight = new ApplicationMenuArea(manager, view => Button.DropDownItems.Add(view));
            Button.DropDownOpening += (s, e) => manager.RaiseBeforeApplicationMenuDropDown();
        }

        public ApplicationMenuArea ToolAreaLeft { get; }

        public ApplicationMenuArea ToolAreaRight { get; }
    }

    /// <summary>The ribbon: one tab page per visible tab; selecting a tab raises BeforeRibbonTabSelected first.</summary>
    public class Ribbon
    {
        internal readonly TabControl TabControl = new TabControl { Dock = DockStyle.Fill };

        internal Ribbon(UltraToolbarsManager manager)
        {
            Manager = manager;
            Tabs = new RibbonTabsCollection(this);
            ApplicationMenu = new ApplicationMenu(manager);
            TabControl.Selecting += (s, e) =>
            {
                RibbonTab tab = e.TabPage?.Tag as RibbonTab;
                if (tab != null)
                {
                    BeforeRibbonTabSelectedEventArgs args = new BeforeRibbonTabSelectedEventArgs(tab);
                    manager.RaiseBeforeRibbonTabSelected(args);
                    e.Cancel = args.Cancel;
                }
            };
        }

        public RibbonTabsCollection Tabs { get; }

        public ApplicationMenu ApplicationMenu { get; }

        public RibbonTab SelectedTab
        {
            get => TabControl.SelectedTab?.Tag as RibbonTab;
            set => TabControl.SelectedTab = value?.Page;
        }

        internal UltraToolbarsManager Manager { get; }

        internal void ShowTab(RibbonTab tab)
        {
            if (!tab.Visible)
            {
                TabControl.TabPages.Remove(tab.Page);
                // Mono keeps the index when the selected page goes, so the page that takes its place stays hidden;
                // before the window exists Mono selects and shows the page itself.
                if (TabControl.IsHandleCreated)
                    TabControl.SelectedTab?.Show();
            }
            else if (!TabControl.TabPages.Contains(tab.Page))
            {
                TabPage selected = TabControl.SelectedTab;
                TabControl.TabPages.Insert(Tabs.TakeWhile(t => t != tab).Count(t => t.Visible), tab.Page);
                TabControl.SelectedTab = selected ?? tab.Page;
            }
        }
    }

    /// <summary>
    /// The ribbon, shown at the top of the DockWithinContainer form: the application menu in a menu strip, under it
    /// a tab control with one tool strip per ribbon tab.
    /// </summary>
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private readonly Panel _host = new Panel { Dock = DockStyle.Top, Height = 124 };
        private ContainerControl _container;

        public UltraToolbarsManager()
        {
            Tools = new ToolsCollection(() => this, null);
            OptionSets = new OptionSetsCollection();
            Ribbon = new Ribbon(this);
            MenuStrip menu = new MenuStrip { Dock = DockStyle.Top };
            menu.Items.Add(Ribbon.ApplicationMenu.Button);
            _host.Controls.Add(Ribbon.TabControl);
            _host.Controls.Add(menu);
        }

        public UltraToolbarsManager(IContainer container) : this()
        {
            container.Add(this);
        }

        public event BeforeRibbonTabSelectedEventHandler BeforeRibbonTabSelected;

        public event CancelEventHandler BeforeApplicationMenuDropDown;

        public ContainerControl DockWithinContainer
        {
            get => _container;
            set
            {
                _container?.Controls.Remove(_host);
                _container = value;
                _container?.Controls.Add(_host);
            }
        }

        public ToolsCollection Tools { get; }

        public Ribbon Ribbon { get; }

        public OptionSetsCollection OptionSets { get; }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }

        internal void RaiseBeforeRibbonTabSelected(BeforeRibbonTabSelectedEventArgs args)
        {
            BeforeRibbonTabSelected?.Invoke(this, args);
        }

        internal void RaiseBeforeApplicationMenuDropDown()
        {
            // A handler's Cancel is never read, so the menu opens anyway, whereas in the library a
            // cancelled event keeps the application menu closed.
            BeforeApplicationMenuDropDown?.Invoke(this, new CancelEventArgs());
        }

        /// <summary>
        /// Disposes the pages of hidden tabs (the form disposes the others): they are off the form, and Mono would
        /// finalise them after its X driver has shut down.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                foreach (RibbonTab tab in Ribbon.Tabs.Where(t => t.Page.Parent == null))
                {
                    tab.Page.Dispose();
                }
            }
            base.Dispose(disposing);
        }
    }
}
