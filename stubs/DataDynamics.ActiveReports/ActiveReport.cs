// Stand-in for the ActiveReports report, sections and controls the install report calls: lays the detail out on pages; not the vendor's code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Text.RegularExpressions;

namespace DataDynamics.ActiveReports
{
    public enum SizeModes { Clip, Stretch, Zoom }

    public class Margins
    {
        public float Top { get; set; } = 1f;
        public float Bottom { get; set; } = 1f;
        public float Left { get; set; } = 1f;
        public float Right { get; set; } = 1f;
    }

    public class PageSettings
    {
        public Margins Margins { get; } = new Margins();
        public float PaperHeight { get; set; } = 11f;
        public float PaperWidth { get; set; } = 8.5f;
    }

    public class ActiveReport : Component, ISupportInitialize
    {
        public PageSettings PageSettings { get; } = new PageSettings();
        public float PrintWidth { get; set; }
        public bool MasterReport { get; set; }
        public Collection<Section> Sections { get; } = new Collection<Section>();
        public Collection<DDCssLib.StyleSheetRule> StyleSheet { get; } = new Collection<DDCssLib.StyleSheetRule>();
        public global::DataDynamics.ActiveReports.Document.Document Document { get; } = new global::DataDynamics.ActiveReports.Document.Document();
        public event EventHandler ReportEnd;

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Lays the detail section out on pages (a page break or a control that no longer fits starts a new page), adds the page header and footer to each page, then raises ReportEnd.</summary>
        public void Run()
        {
            var doc = Document;
            doc.Pages.Clear();
            doc.Width = PageSettings.PaperWidth;
            doc.Height = PageSettings.PaperHeight;
            Section header = Sections.OfType<PageHeader>().FirstOrDefault();
            Section footer = Sections.OfType<PageFooter>().FirstOrDefault();
            float top = PageSettings.Margins.Top + (header != null ? header.Height : 0);
            float usable = PageSettings.PaperHeight - PageSettings.Margins.Bottom - (footer != null ? footer.Height : 0) - top;
            var normal = StyleSheet.FirstOrDefault(r => r.Name == "Normal");
            doc.BaseStyle = normal != null ? normal.Css : "";

            foreach (Detail detail in Sections.OfType<Detail>())
            {
                detail.OnFormat();
                List<Page.Item> page = null;
                float start = 0;
                foreach (ARControl c in detail.Controls.OrderBy(c => c.Top))
                {
                    bool full = page != null && page.Count > 0;
                    if (c is PageBreak)
                    {
                        if (full) page = null;
                        start = c.Top;
                        continue;
                    }
                    if (page == null || (full && c.Top + c.Height - start > usable))
                    {
                        // A heading that would end a page goes over with the control under it.
                        var moved = new List<ARControl>();
                        if (page != null && page.Count > 1 && page[page.Count - 1].Control is Label)
                        {
                            moved.Add(page[page.Count - 1].Control);
                            page.RemoveAt(page.Count - 1);
                        }
                        if (page != null) start = moved.Count > 0 ? moved[0].Top : c.Top;
                        page = moved.Select(m => new Page.Item(m, PageSettings.Margins.Left, top - start)).ToList();
                        doc.Pages.Add(new Page(page));
                    }
                    page.Add(new Page.Item(c, PageSettings.Margins.Left, top - start));
                }
            }
            if (doc.Pages.Count == 0) doc.Pages.Add(new Page(new List<Page.Item>()));
            DateTime now = DateTime.Now;
            for (int i = 0; i < doc.Pages.Count; i++)
            {
                if (header != null)
                    doc.Pages[i].Items.AddRange(header.Controls.Select(c => new Page.Item(c, PageSettings.Margins.Left, PageSettings.Margins.Top)));
                if (footer != null)
                    doc.Pages[i].Items.AddRange(footer.Controls.Select(c => new Page.Item(c, PageSettings.Margins.Left, PageSettings.PaperHeight - PageSettings.Margins.Bottom - footer.Height, Fields(c, i + 1, doc.Pages.Count, now))));
            }
            ReportEnd?.Invoke(this, EventArgs.Empty);
        }

        static string Fields(ARControl c, int page, int count, DateTime now)
        {
            var info = c as ReportInfo;
            if (info == null || info.FormatString == null) return null;
            return Regex.Replace(info.FormatString, @"\{(\w+)(?::([^}]*))?\}", m =>
                m.Groups[1].Value == "PageNumber" ? page.ToString() :
                m.Groups[1].Value == "PageCount" ? count.ToString() :
                m.Groups[1].Value == "RunDateTime" ? now.ToString(m.Groups[2].Success ? m.Groups[2].Value : "g") : m.Value);
        }
    }

    public class Page
    {
        internal Page(List<Item> items) { Items = items; }
        internal List<Item> Items { get; }

        internal class Item
        {
            internal Item(ARControl control, float x, float y, string text = null) { Control = control; X = x; Y = y; Text = text; }
            internal readonly ARControl Control;
            internal readonly float X, Y;
            internal readonly string Text;
        }

        /// <summary>Paints the page at the given resolution: labels with their CSS style, pictures fitted in their box.</summary>
        internal Bitmap Render(float width, float height, float dpi, string baseStyle)
        {
            var bmp = new Bitmap((int)(width * dpi), (int)(height * dpi));
            bmp.SetResolution(dpi, dpi);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
                foreach (Item item in Items)
                {
                    ARControl c = item.Control;
                    var box = new RectangleF((item.X + c.Left) * dpi, (item.Y + c.Top) * dpi, c.Width * dpi, c.Height * dpi);
                    var picture = c as Picture;
                    if (picture != null && picture.Image != null)
                    {
                        RectangleF r = box;
                        // Only Zoom keeps the picture's proportions here; Clip, like Stretch,
                        // scales the image to fill its box, whereas ActiveReports draws a clipped
                        // picture at its own size.
                        if (picture.SizeMode == SizeModes.Zoom)
                        {
                            float scale = Math.Min(box.Width / picture.Image.Width, box.Height / picture.Image.Height);
                            r = new RectangleF(box.X, box.Y, picture.Image.Width * scale, picture.Image.Height * scale);
                        }
                        g.DrawImage(picture.Image, r);
                    }
                    string text = item.Text ?? (c as Label)?.Text;
                    if (string.IsNullOrEmpty(text)) continue;
                    Color color;
                    using (Font font = Css.Font(baseStyle + ";" + (c as Label)?.Style, out color))
                    using (Brush brush = new SolidBrush(color))
                        g.DrawString(text, font, brush, box);
                }
            }
            return bmp;
        }
    }

    static class Css
    {
        internal static Font Font(string css, out Color color)
        {
            var d = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (string part in (css ?? "").Split(';'))
            {
                int i = part.IndexOf(':');
                if (i > 0) d[part.Substring(0, i).Trim()] = part.Substring(i + 1).Trim();
            }
            string v;
            float size = d.TryGetValue("font-size", out v) && float.TryParse(v.Replace("pt", ""), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out size) ? size : 10f;
            FontStyle style = FontStyle.Regular;
            if (d.TryGetValue("font-weight", out v) && v == "bold") style |= FontStyle.Bold;
            if (d.TryGetValue("font-style", out v) && v == "italic") style |= FontStyle.Italic;
            if (d.TryGetValue("text-decoration", out v) && v == "underline") style |= FontStyle.Underline;
            color = d.TryGetValue("color", out v) ? Color.FromName(v) : Color.Black;
            if (color.ToArgb() == 0) color = Color.Black;
            // Only font family, size, weight, italic, underline and color are read; text-align and
            // any other property are ignored, so text starts at the box's top left, whereas
            // ActiveReports honors the alignment in a label's style.
            return new Font(d.TryGetValue("font-family", out v) ? v : "Arial", size, style, GraphicsUnit.Point);
        }
    }

    public abstract class Section
    {
        public float Height { get; set; }
        public string Name { get; set; }
        public ARControlCollection Controls { get; } = new ARControlCollection();
    }

    public class PageHeader : Section { }

    public class PageFooter : Section { }

    public class Detail : Section
    {
        public bool CanShrink { get; set; }
        public float ColumnSpacing { get; set; }
        public event EventHandler Format;
        internal void OnFormat() { Format?.Invoke(this, EventArgs.Empty); }
    }

    public class ARControlCollection : Collection<ARControl>
    {
        public void AddRange(ARControl[] controls) { foreach (ARControl c in controls) Add(c); }
    }

    public abstract class ARControl : ISupportInitialize
    {
        public string Name { get; set; }
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class Label : ARControl
    {
        public string Text { get; set; }
        public string Style { get; set; }
        public string HyperLink { get; set; }
    }

    public class Picture : ARControl
    {
        public Image Image { get; set; }
        public System.IO.Stream ImageData { get; set; }
        public SizeModes SizeMode { get; set; }
    }

    public class ReportInfo : ARControl
    {
        public string FormatString { get; set; }
    }

    public class PageBreak : ARControl
    {
        public PointF Location
        {
            get { return new PointF(Left, Top); }
            set { Left = value.X; Top = value.Y; }
        }
    }
}

namespace DataDynamics.ActiveReports.Document
{
    public class Document
    {
        internal readonly List<Page> Pages = new List<Page>();
        internal float Width, Height;
        internal string BaseStyle;
    }
}

namespace DDCssLib
{
    public class StyleSheetRule
    {
        public StyleSheetRule(string css, string name) : this(css, name, null) { }
        /// <summary>
        /// The parent argument is dropped, so a rule does not take on its parent's settings here as
        /// it does in ActiveReports.
        /// </summary>
        public StyleSheetRule(string css, string name, string parent) { Css = css; Name = name; }
        public string Css { get; }
        public string Name { get; }
    }
}
