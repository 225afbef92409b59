// Stand-in for Infragistics.Win (appearances, value lists, shared enums) built on Windows Forms; only the members the program calls. Not the vendor's code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean
    {
        Default, True, False
    }

    public enum UIElementBorderStyle
    {
        Default, None, Raised, Solid, WindowsVista
    }

    public enum UIElementButtonStyle
    {
        Default, Button2001Toolbar, ButtonSoft, Flat, WindowsVistaButton
    }

    public enum GradientStyle
    {
        Default, None, Vertical, BackwardDiagonal, GlassTop50
    }

    public enum HAlign
    {
        /// <summary>
        /// Only Default, Left and Center exist here, while the Infragistics HAlign also has Right,
        /// so setting TextHAlignAsString to "Right" makes Enum.Parse throw an ArgumentException in
        /// this stub.
        /// </summary>
        Default, Left, Center
    }

    public enum VAlign
    {
        /// <summary>
        /// Only Default and Middle exist here, while the Infragistics VAlign also has Top and
        /// Bottom, so those names also make TextVAlignAsString throw when parsed.
        /// </summary>
        Default, Middle
    }

    public enum Alpha
    {
        Default, Opaque
    }

    public enum DropDownStyle
    {
        Default, DropDown, DropDownList
    }

    public enum EmbeddableElementDisplayStyle
    {
        Default, Standard
    }

    public enum HeaderStyle
    {
        Default, Standard
    }

    public enum TextRenderingMode
    {
        Default, GDI, GDIPlus
    }

    /// <summary>
    /// The Infragistics ValueListSortStyle also has Ascending, Descending and DescendingByValue;
    /// this stub knows only None and AscendingByValue, and Sort acts only on AscendingByValue.
    /// </summary>
    public enum ValueListSortStyle
    {
        None, AscendingByValue
    }

    public enum TextOrientationInfo
    {
        Horizontal, HorizontalNegative90Degrees
    }

    [Flags]
    public enum DrawPhase
    {
        None = 0, BeforeDrawFocus = 1
    }

    /// <summary>What a draw filter is handed; nothing here draws through filters, so it carries no data.</summary>
    public struct UIElementDrawParams
    {
    }

    public interface IUIElementDrawFilter
    {
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);

        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
    }

    /// <summary>Named values that report each change, the store behind Appearance and the grid's settings.</summary>
    internal sealed class Bag
    {
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>();
        private readonly Action _changed;

        internal Bag(Action changed)
        {
            _changed = changed;
        }

        internal T Get<T>(T fallback = default(T), [CallerMemberName] string name = null)
        {
            object value;
            return _values.TryGetValue(name, out value) ? (T)value : fallback;
        }

        internal void Set(object value, [CallerMemberName] string name = null)
        {
            _values[name] = value;
            _changed();
        }

        internal void Clear()
        {
            _values.Clear();
            _changed();
        }
    }

    /// <summary>A set of colours, images, alignments and a font size that the owning control or cell applies.</summary>
    public class Appearance
    {
        private readonly Bag _bag;

        public Appearance()
        {
            _bag = new Bag(() => Changed?.Invoke(this, EventArgs.Empty));
            FontData = new FontData(_bag);
        }

        internal event EventHandler Changed;

        public Color BackColor { get => _bag.Get<Color>(); set => _bag.Set(value); }

        public Color BackColor2 { get => _bag.Get<Color>(); set => _bag.Set(value); }

        public GradientStyle BackGradientStyle { get => _bag.Get<GradientStyle>(); set => _bag.Set(value); }

        public Color BorderColor { get => _bag.Get<Color>(); set => _bag.Set(value); }

        public Cursor Cursor { get => _bag.Get<Cursor>(); set => _bag.Set(value); }

        public Color ForeColor { get => _bag.Get<Color>(); set => _bag.Set(value); }

        public FontData FontData { get; }

        public string ForceApplyResources { get; set; }

        public Image Image { get => _bag.Get<Image>(); set => _bag.Set(value); }

        public Image ImageBackground { get => _bag.Get<Image>(); set => _bag.Set(value); }

        public HAlign ImageHAlign { get => _bag.Get<HAlign>(); set => _bag.Set(value); }

        public VAlign ImageVAlign { get => _bag.Get<VAlign>(); set => _bag.Set(value); }

        public HAlign TextHAlign { get => _bag.Get<HAlign>(); set => _bag.Set(value); }

        public VAlign TextVAlign { get => _bag.Get<VAlign>(); set => _bag.Set(value); }

        public string TextHAlignAsString
        {
            get => TextHAlign.ToString();
            set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value);
        }

        public string TextVAlignAsString
        {
            get => TextVAlign.ToString();
            set => TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value);
        }

        public Alpha ThemedElementAlpha { get => _bag.Get<Alpha>(); set => _bag.Set(value); }

        public void Reset()
        {
            _bag.Clear();
        }

        /// <summary>Puts a new appearance (an empty one for null) in an owner's field and shows it there from now on.</summary>
        internal static void Swap(ref Appearance field, Appearance value, EventHandler show)
        {
            if (field != null)
            {
                field.Changed -= show;
            }
            field = value ?? new Appearance();
            field.Changed += show;
            show(field, EventArgs.Empty);
        }

        /// <summary>Where text sits: the fallback while neither alignment is set, else middle left or middle centre.</summary>
        internal ContentAlignment Align(ContentAlignment fallback)
        {
            if (TextHAlign == HAlign.Default && TextVAlign == VAlign.Default)
            {
                return fallback;
            }
            return TextHAlign == HAlign.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
        }

        internal Font Font(Font font)
        {
            return FontData.SizeInPoints > 0 ? new Font(font.FontFamily, FontData.SizeInPoints, font.Style) : font;
        }

        /// <summary>Shows this appearance on a control; an unset colour or image leaves the control's own default.</summary>
        internal void ApplyTo(Control control, Appearance over = null)
        {
            Func<Func<Appearance, Color>, Color> color = get => over != null && !get(over).IsEmpty ? get(over) : get(this);
            control.BackColor = color(a => a.BackColor);
            control.ForeColor = color(a => a.ForeColor);
            control.BackgroundImage = over?.ImageBackground ?? ImageBackground;
            control.BackgroundImageLayout = ImageLayout.Stretch;
            if (FontData.SizeInPoints > 0)
            {
                control.Font = Font(control.Font);
            }
            ButtonBase button = control as ButtonBase;
            if (button != null)
            {
                button.Image = over?.Image ?? Image;
                button.TextAlign = Align(button.TextAlign);
            }
            Label label = control as Label;
            if (label != null)
            {
                label.Image = Image;
                label.TextAlign = Align(label.TextAlign);
            }
        }

        /// <summary>Shows this appearance in a grid style (its selection colours if asked); with keep, unset values leave the style's own.</summary>
        internal void ApplyTo(DataGridViewCellStyle style, Font font, bool selection = false, bool keep = false)
        {
            if (selection)
            {
                style.SelectionBackColor = BackColor;
                style.SelectionForeColor = ForeColor;
                return;
            }
            DataGridViewContentAlignment align = (DataGridViewContentAlignment)Align(0);
            style.BackColor = keep && BackColor.IsEmpty ? style.BackColor : BackColor;
            style.ForeColor = keep && ForeColor.IsEmpty ? style.ForeColor : ForeColor;
            style.Alignment = keep && align == 0 ? style.Alignment : align;
            style.Font = FontData.SizeInPoints > 0 ? Font(font) : keep ? style.Font : null;
        }
    }

    public class FontData
    {
        private readonly Bag _bag;

        internal FontData(Bag bag)
        {
            _bag = bag;
        }

        /// <summary>
        /// The Infragistics FontData also carries the font name, bold, italic, underline and other
        /// settings; this stub keeps only the size, and a size of zero or less leaves the control's
        /// or cell's own font unchanged.
        /// </summary>
        public float SizeInPoints { get => _bag.Get<float>(); set => _bag.Set(value); }
    }

    /// <summary>One entry of a value list or combo box; a combo box shows its DisplayText.</summary>
    public class ValueListItem
    {
        public ValueListItem()
        {
        }

        public ValueListItem(object dataValue)
        {
            DataValue = dataValue;
        }

        public object DataValue { get; set; }

        public string DisplayText { get; set; }

        public string ForceApplyResources { get; set; }

        public override string ToString()
        {
            return DisplayText ?? Convert.ToString(DataValue);
        }
    }

    public class ValueList
    {
        private ValueListSortStyle _sortStyle;

        /// <summary>
        /// The constructor is internal and needs a change callback, so outside code cannot write
        /// new ValueList() as it can with Infragistics, where that constructor is public.
        /// </summary>
        internal ValueList(Action changed)
        {
            ValueListItems = new ValueListItemsCollection(() =>
            {
                Sort();
                changed();
            });
        }

        public ValueListItemsCollection ValueListItems { get; }

        public ValueListSortStyle SortStyle
        {
            get => _sortStyle;
            set
            {
                _sortStyle = value;
                ValueListItems.Changed();
            }
        }

        /// <summary>Orders the items by their values where these compare, else by their text.</summary>
        private void Sort()
        {
            if (_sortStyle != ValueListSortStyle.AscendingByValue)
            {
                return;
            }
            ValueListItems.Items.Sort((a, b) => a.DataValue is IComparable && b.DataValue != null && a.DataValue.GetType() == b.DataValue.GetType()
                ? ((IComparable)a.DataValue).CompareTo(b.DataValue) : string.Compare(a.ToString(), b.ToString(), StringComparison.Ordinal));
        }
    }

    public class ValueListItemsCollection : Collection<ValueListItem>
    {
        private readonly Action _changed;

        internal ValueListItemsCollection(Action changed) : base(new List<ValueListItem>())
        {
            _changed = changed;
        }

        internal new List<ValueListItem> Items => (List<ValueListItem>)base.Items;

        internal void Changed()
        {
            _changed();
        }

        public void AddRange(ValueListItem[] items)
        {
            Items.AddRange(items);
            _changed();
        }

        protected override void InsertItem(int index, ValueListItem item)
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
}
