// Stand-in for Infragistics.Win.UltraWinStatusBar built on Windows Forms' StatusStrip; only the members the program calls. Not the vendor's code.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode
    {
        Automatic, Spring
    }

    public enum PanelStyle
    {
        Text, Button
    }

    public class PanelEventArgs : EventArgs
    {
        public PanelEventArgs(UltraStatusPanel panel)
        {
            Panel = panel;
        }

        public UltraStatusPanel Panel { get; }
    }

    /// <summary>One panel of the bar: a label or, with the Button style, a clickable button; it shows its Appearance's colours and image.</summary>
    public class UltraStatusPanel
    {
        private Appearance _appearance;
        private PanelStyle _style;
        private PanelSizingMode _sizingMode;

        public UltraStatusPanel()
        {
            Item = new ToolStripStatusLabel();
            Appearance = null;
        }

        internal ToolStripItem Item { get; private set; }

        public PanelStyle Style
        {
            get => _style;
            set
            {
                // Only the item made when the panel was added sits in the bar and raises
                // ButtonClick; a Style set afterwards makes a new item that the bar does not show,
                // whereas the library changes the panel in place.
                ToolStripItem old = Item;
                _style = value;
                Item = value == PanelStyle.Button ? (ToolStripItem)new ToolStripButton() : new ToolStripStatusLabel();
                Item.Text = old.Text;
                Item.Enabled = old.Enabled;
                Item.ToolTipText = old.ToolTipText;
                Item.Tag = this;
                SizingMode = _sizingMode;
                Appearance = _appearance;
            }
        }

        public PanelSizingMode SizingMode
        {
            get => _sizingMode;
            set
            {
                _sizingMode = value;
                // A button sizes to its caption either way; only a label springs.
                ToolStripStatusLabel label = Item as ToolStripStatusLabel;
                if (label != null)
                {
                    label.Spring = value == PanelSizingMode.Spring;
                }
            }
        }

        public Appearance Appearance
        {
            get => _appearance;
            set => Appearance.Swap(ref _appearance, value, (s, e) =>
            {
                Item.BackColor = _appearance.BackColor;
                Item.ForeColor = _appearance.ForeColor;
                Item.Image = _appearance.Image;
            });
        }

        public string Text { get => Item.Text; set => Item.Text = value; }

        public bool Enabled { get => Item.Enabled; set => Item.Enabled = value; }

        public string ToolTipText { get => Item.ToolTipText; set => Item.ToolTipText = value; }

        public object Tag { get; set; }
    }

    /// <summary>
    /// Clear leaves the panels' items on the strip here, since only insertion and removal are
    /// passed on, unlike the library.
    /// </summary>
    public class UltraStatusPanelsCollection : Collection<UltraStatusPanel>
    {
        private readonly UltraStatusBar _owner;

        internal UltraStatusPanelsCollection(UltraStatusBar owner)
        {
            _owner = owner;
        }

        protected override void InsertItem(int index, UltraStatusPanel item)
        {
            base.InsertItem(index, item);
            item.Item.Tag = item;
            item.Item.Click += (s, e) => _owner.OnPanelClick(item);
            _owner.Items.Insert(index, item.Item);
        }

        protected override void RemoveItem(int index)
        {
            _owner.Items.Remove(this[index].Item);
            base.RemoveItem(index);
        }
    }

    /// <summary>A bar of panels; a click on a Button-style panel raises ButtonClick with that panel.</summary>
    public class UltraStatusBar : StatusStrip, ISupportInitialize
    {
        public UltraStatusBar()
        {
            Panels = new UltraStatusPanelsCollection(this);
            SizingGrip = false;
            ShowItemToolTips = true;
        }

        public event EventHandler<PanelEventArgs> ButtonClick;

        public UltraStatusPanelsCollection Panels { get; }

        /// <summary>The bar's padding as an object whose sides can be set one by one.</summary>
        public new BarPadding Padding => new BarPadding(this);

        public class BarPadding
        {
            private readonly Control _bar;

            internal BarPadding(Control bar)
            {
                _bar = bar;
            }

            public int Top { get => _bar.Padding.Top; set => _bar.Padding = new Padding(Left, value, Right, Bottom); }

            public int Bottom { get => _bar.Padding.Bottom; set => _bar.Padding = new Padding(Left, Top, Right, value); }

            public int Left { get => _bar.Padding.Left; set => _bar.Padding = new Padding(value, Top, Right, Bottom); }

            public int Right { get => _bar.Padding.Right; set => _bar.Padding = new Padding(Left, Top, value, Bottom); }
        }

        /// <summary>From the panel's own Click, which a mouse click and PerformClick both raise.</summary>
        internal void OnPanelClick(UltraStatusPanel panel)
        {
            if (panel.Style == PanelStyle.Button)
            {
                ButtonClick?.Invoke(this, new PanelEventArgs(panel));
            }
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }
}
