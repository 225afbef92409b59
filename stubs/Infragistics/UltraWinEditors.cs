// Stand-in for Infragistics.Win.UltraWinEditors (text, combo and check editors) built on Windows Forms; only the members the program calls. Not the vendor's code.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }

    /// <summary>A combo box of ValueListItems; with the DropDown style the text can also be typed.</summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        public new DropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDown ? DropDownStyle.DropDown : DropDownStyle.DropDownList;
            set => base.DropDownStyle = value == DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }

        public new ValueListItem SelectedItem
        {
            get => base.SelectedItem as ValueListItem;
            set => base.SelectedItem = value;
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }

    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        private Appearance _appearance;

        public UltraCheckEditor()
        {
            Appearance = null;
        }

        public new Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, (s, e) => _appearance?.ApplyTo(this)); }

        public Color BackColorInternal
        {
            get => BackColor;
            set => BackColor = value;
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }
    }
}
