// Stand-in for Infragistics.Win.Misc (button, label, panel, group box) built on Windows Forms; only the members the program calls. Not the vendor's code.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum GroupBoxCaptionAlignment
    {
        Default, Center
    }

    public enum GroupBoxViewStyle
    {
        Default, Office2007
    }

    /// <summary>A button showing its Appearance, and its PressedAppearance over it while the mouse holds it down.</summary>
    public class UltraButton : Button
    {
        private Appearance _appearance;
        private Appearance _pressedAppearance;
        private UIElementButtonStyle _buttonStyle;
        private bool _pressed;

        public UltraButton()
        {
            Appearance = null;
            PressedAppearance = null;
        }

        public Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, ShowLook); }

        public Appearance PressedAppearance { get => _pressedAppearance; set => Appearance.Swap(ref _pressedAppearance, value, ShowLook); }

        public UIElementButtonStyle ButtonStyle
        {
            get => _buttonStyle;
            set
            {
                _buttonStyle = value;
                FlatStyle = value == UIElementButtonStyle.Flat ? FlatStyle.Flat
                    : value == UIElementButtonStyle.Button2001Toolbar || value == UIElementButtonStyle.ButtonSoft ? FlatStyle.Popup : FlatStyle.Standard;
            }
        }

        /// <summary>
        /// UseOsThemes, UseFlatMode and UseAppStyling are stored but never read, so they do not
        /// change how this button is drawn. The Infragistics button uses them to choose how it
        /// renders.
        /// </summary>
        public DefaultableBoolean UseOsThemes { get; set; }

        public DefaultableBoolean UseFlatMode { get; set; }

        public bool UseAppStyling { get; set; }

        public TextRenderingMode TextRenderingMode
        {
            get => UseCompatibleTextRendering ? TextRenderingMode.GDIPlus : TextRenderingMode.GDI;
            set => UseCompatibleTextRendering = value == TextRenderingMode.GDIPlus;
        }

        private void ShowLook(object sender, System.EventArgs e)
        {
            _appearance?.ApplyTo(this, _pressed ? _pressedAppearance : null);
        }

        protected override void OnMouseDown(MouseEventArgs mevent)
        {
            _pressed = true;
            ShowLook(this, null);
            base.OnMouseDown(mevent);
        }

        protected override void OnMouseUp(MouseEventArgs mevent)
        {
            _pressed = false;
            ShowLook(this, null);
            base.OnMouseUp(mevent);
        }
    }

    /// <summary>A label showing its Appearance; without WrapText the text stays on one line.</summary>
    public class UltraLabel : Label
    {
        private Appearance _appearance;
        private bool _wrapText = true;

        public UltraLabel()
        {
            Appearance = null;
        }

        public Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, (s, e) => _appearance?.ApplyTo(this)); }

        public bool WrapText
        {
            get => _wrapText;
            set
            {
                _wrapText = value;
                Invalidate();
            }
        }

        public Size InnerBorderPadding
        {
            get => new Size(Padding.Left, Padding.Top);
            set => Padding = new Padding(value.Width, value.Height, value.Width, value.Height);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (_wrapText)
            {
                base.OnPaint(e);
                return;
            }
            int a = (int)TextAlign;
            TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis
                | ((a & 0x222) != 0 ? TextFormatFlags.HorizontalCenter : (a & 0x444) != 0 ? TextFormatFlags.Right : TextFormatFlags.Left)
                | ((a & 0x70) != 0 ? TextFormatFlags.VerticalCenter : (a & 0x700) != 0 ? TextFormatFlags.Bottom : TextFormatFlags.Top);
            Rectangle bounds = new Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical);
            TextRenderer.DrawText(e.Graphics, Text, Font, bounds, Enabled ? ForeColor : SystemColors.GrayText, flags);
        }
    }

    /// <summary>A panel showing its Appearance; its children go straight into it (ClientArea is the panel itself).</summary>
    public class UltraPanel : Panel
    {
        private Appearance _appearance;
        private UIElementBorderStyle _borderStyle;

        public UltraPanel()
        {
            Appearance = null;
        }

        public Appearance Appearance { get => _appearance; set => Appearance.Swap(ref _appearance, value, (s, e) => _appearance?.ApplyTo(this)); }

        public new UIElementBorderStyle BorderStyle
        {
            get => _borderStyle;
            set
            {
                _borderStyle = value;
                base.BorderStyle = value == UIElementBorderStyle.Raised ? System.Windows.Forms.BorderStyle.Fixed3D
                    : value == UIElementBorderStyle.Solid || value == UIElementBorderStyle.WindowsVista ? System.Windows.Forms.BorderStyle.FixedSingle : System.Windows.Forms.BorderStyle.None;
            }
        }

        public Control ClientArea => this;
    }

    /// <summary>A group box whose caption can sit in the middle of its top edge.</summary>
    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        private GroupBoxCaptionAlignment _captionAlignment;

        public GroupBoxCaptionAlignment CaptionAlignment
        {
            get => _captionAlignment;
            set
            {
                _captionAlignment = value;
                Invalidate();
            }
        }

        /// <summary>
        /// ViewStyle is stored but never read. Office2007 draws the same box as Default here,
        /// unlike the Infragistics group box, which changes its look.
        /// </summary>
        public GroupBoxViewStyle ViewStyle { get; set; }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (_captionAlignment != GroupBoxCaptionAlignment.Center)
            {
                base.OnPaint(e);
                return;
            }
            Size text = TextRenderer.MeasureText(Text, Font);
            int x = (Width - text.Width) / 2;
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, text.Height / 2, Width - 1, Height - text.Height / 2 - 1);
            using (Brush back = new SolidBrush(BackColor))
            {
                e.Graphics.FillRectangle(back, x - 2, 0, text.Width + 4, text.Height);
            }
            TextRenderer.DrawText(e.Graphics, Text, Font, new Point(x, 0), ForeColor);
        }
    }
}
