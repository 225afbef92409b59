// Stand-in for Infragistics.Win.UltraWinStatusBar: a status bar on Windows Forms' StatusStrip, holding only the
// members the program calls. Not the vendor's code.
using System;
using System.Collections.ObjectModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Fixed, Automatic, Spring }

    public enum PanelStyle { Text, Button }

    public class PanelEventArgs : EventArgs
    {
        public PanelEventArgs(UltraStatusPanel panel) { Panel = panel; }
        public UltraStatusPanel Panel { get; private set; }
    }

    /// <summary>One panel of the bar, shown as a label or, with the Button style, as a clickable button.</summary>
    public class UltraStatusPanel
    {
        internal ToolStripItem Item;
        private PanelStyle _style;

        public UltraStatusPanel() { Item = new ToolStripStatusLabel(); }

        public PanelStyle Style
        {
            get { return _style; }
            set
            {
                if (value == _style) return;
                _style = value;
                ToolStripItem old = Item;
                Item = value == PanelStyle.Button ? (ToolStripItem)new ToolStripButton() : new ToolStripStatusLabel();
                Item.Text = old.Text;
                Item.Tag = this;
                SizingMode = SizingMode;
            }
        }

        public PanelSizingMode SizingMode
        {
            get { return _sizingMode; }
            set
            {
                _sizingMode = value;
                ToolStripStatusLabel label = Item as ToolStripStatusLabel;
                if (label != null) label.Spring = value == PanelSizingMode.Spring;
                else Item.AutoSize = value != PanelSizingMode.Spring;
            }
        }
        private PanelSizingMode _sizingMode = PanelSizingMode.Automatic;

        public string Text { get { return Item.Text; } set { Item.Text = value; } }

        public object Tag { get; set; }
    }

    public class StatusPanelsCollection : Collection<UltraStatusPanel>
    {
        private readonly UltraStatusBar _owner;
        internal StatusPanelsCollection(UltraStatusBar owner) { _owner = owner; }

        protected override void InsertItem(int index, UltraStatusPanel item)
        {
            base.InsertItem(index, item);
            item.Item.Tag = item;
            _owner.Items.Insert(index, item.Item);
        }

        protected override void RemoveItem(int index)
        {
            _owner.Items.Remove(this[index].Item);
            base.RemoveItem(index);
        }
    }

    /// <summary>A bar of panels; a click on a Button-style panel raises ButtonClick with that panel.</summary>
    public class UltraStatusBar : StatusStrip
    {
        public event EventHandler<PanelEventArgs> ButtonClick;

        public UltraStatusBar()
        {
            Panels = new StatusPanelsCollection(this);
            SizingGrip = false;
        }

        public StatusPanelsCollection Panels { get; private set; }

        /// <summary>The bar's padding as an object whose sides can be set one by one.</summary>
        public new BarPadding Padding { get { return new BarPadding(this); } }

        public class BarPadding
        {
            private readonly Control _bar;
            internal BarPadding(Control bar) { _bar = bar; }
            public int Top { get { return _bar.Padding.Top; } set { _bar.Padding = new Padding(Left, value, Right, Bottom); } }
            public int Bottom { get { return _bar.Padding.Bottom; } set { _bar.Padding = new Padding(Left, Top, Right, value); } }
            public int Left { get { return _bar.Padding.Left; } set { _bar.Padding = new Padding(value, Top, Right, Bottom); } }
            public int Right { get { return _bar.Padding.Right; } set { _bar.Padding = new Padding(Left, Top, value, Bottom); } }
        }

        protected override void OnItemClicked(ToolStripItemClickedEventArgs e)
        {
            base.OnItemClicked(e);
            UltraStatusPanel panel = e.ClickedItem.Tag as UltraStatusPanel;
            if (panel != null && panel.Style == PanelStyle.Button && ButtonClick != null)
                ButtonClick(this, new PanelEventArgs(panel));
        }
    }
}
