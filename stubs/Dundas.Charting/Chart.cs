// Stand-in for the Dundas chart control the trend view calls, painting its series itself with GDI+; not the vendor's code.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace Dundas.Charting.WinControl
{
    public enum AxisEnabled { Auto, True, False }
    public enum ChartColorPalette { None, SemiTransparent }
    public enum ChartDashStyle { NotSet, Solid }
    public enum ChartValueTypes { Auto, Double, DateTime }
    public enum DateTimeIntervalType { Auto }
    public enum GradientType { None, TopBottom }
    public enum MarkerStyle { None, Square, Circle, Diamond }
    public enum SeriesChartType { Line, StepLine }

    public class Chart : Control, ISupportInitialize
    {
        static readonly Color[] palette = { Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Sienna };

        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        public List<ChartArea> ChartAreas { get; } = new List<ChartArea>();
        public List<Legend> Legends { get; } = new List<Legend>();
        public SeriesCollection Series { get; } = new SeriesCollection();
        public bool AlwaysRecreateHotregions { get; set; }
        public GradientType BackGradientType { get; set; }
        public Color BorderLineColor { get; set; }
        /// <summary>
        /// Palette is stored but never read in this stub. A series with no Color takes the next of
        /// the six fixed colors in palette, whereas Dundas takes default series colors from the
        /// chosen palette.
        /// </summary>
        public ChartColorPalette Palette { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            if (!BorderLineColor.IsEmpty)
                using (Pen p = new Pen(BorderLineColor)) g.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
            if (ChartAreas.Count == 0 || Width < 80 || Height < 60) return;
            // This stub paints only the first chart area, in a plot rectangle with fixed margins.
            // Dundas lays out and draws every area in ChartAreas.
            ChartArea area = ChartAreas[0];
            g.SmoothingMode = SmoothingMode.AntiAlias;
            Font font = Font;
            int legendHeight = Legends.Count > 0 && Series.Count > 0 ? (font.Height + 4) * Series.Count : 0;
            Rectangle plot = new Rectangle(70, 10 + legendHeight, Width - 110, Height - 40 - legendHeight);
            if (plot.Width < 10 || plot.Height < 10) return;

            List<DataPoint> all = Series.SelectMany(s => s.Points).ToList();
            double xMin = area.AxisX.Minimum, xMax = area.AxisX.Maximum;
            if (double.IsNaN(xMin)) xMin = all.Count > 0 ? all.Min(p => p.XValue) : DateTime.Now.ToOADate();
            if (double.IsNaN(xMax)) xMax = all.Count > 0 ? all.Max(p => p.XValue) : xMin;
            if (xMax <= xMin) xMax = xMin + 1.0 / 1440;
            // Only a zoom on the Y axis view is applied here. A zoom set on AxisX.View is stored
            // but ignored, while Dundas applies a view zoom on either axis.
            double yMin = area.AxisY.View.IsZoomed ? area.AxisY.View.Min : area.AxisY.Minimum;
            double yMax = area.AxisY.View.IsZoomed ? area.AxisY.View.Max : area.AxisY.Maximum;
            if (double.IsNaN(yMin)) yMin = all.Count > 0 ? all.Min(p => p.YValues[0]) : 0;
            if (double.IsNaN(yMax)) yMax = all.Count > 0 ? all.Max(p => p.YValues[0]) : 1;
            if (yMax <= yMin) yMax = yMin + 1;
            Func<double, float> px = x => (float)(plot.Left + (x - xMin) / (xMax - xMin) * plot.Width);
            Func<double, float> py = y => (float)(plot.Bottom - (y - yMin) / (yMax - yMin) * plot.Height);

            using (Brush back = area.BackGradientType == GradientType.TopBottom
                ? (Brush)new LinearGradientBrush(plot, area.BackColor, area.BackGradientEndColor.IsEmpty ? area.BackColor : area.BackGradientEndColor, 90f)
                : new SolidBrush(area.BackColor))
                g.FillRectangle(back, plot);

            using (Pen grid = new Pen(Color.FromArgb(64, 64, 64, 64)))
            using (Brush text = new SolidBrush(ForeColor))
            {
                double yStep = area.AxisY.MajorGrid.Interval > 0 ? area.AxisY.MajorGrid.Interval : (yMax - yMin) / 5;
                if ((yMax - yMin) / yStep > 40) yStep = (yMax - yMin) / 5;
                for (double y = Math.Ceiling(yMin / yStep) * yStep; y <= yMax + 1e-9; y += yStep)
                {
                    g.DrawLine(grid, plot.Left, py(y), plot.Right, py(y));
                    if (area.AxisY.CustomLabels.Count == 0)
                        g.DrawString(y.ToString("0.##"), font, text, new RectangleF(0, py(y) - font.Height / 2f, plot.Left - 4, font.Height), new StringFormat { Alignment = StringAlignment.Far });
                }
                foreach (CustomLabel c in area.AxisY.CustomLabels)
                    g.DrawString(c.Text, font, text, new RectangleF(0, py((c.From + c.To) / 2) - font.Height / 2f, plot.Left - 4, font.Height), new StringFormat { Alignment = StringAlignment.Far, Trimming = StringTrimming.EllipsisCharacter });
                string format = string.IsNullOrEmpty(area.AxisX.LabelStyle.Format) ? "HH:mm:ss" : area.AxisX.LabelStyle.Format;
                int ticks = Math.Max(1, plot.Width / 90);
                for (int i = 0; i <= ticks; i++)
                {
                    double x = xMin + (xMax - xMin) * i / ticks;
                    g.DrawLine(grid, px(x), plot.Top, px(x), plot.Bottom);
                    string label = DateTime.FromOADate(x).ToString(format);
                    g.DrawString(label, font, text, px(x) - g.MeasureString(label, font).Width / 2, plot.Bottom + 4);
                }

                for (int i = 0; i < Series.Count; i++)
                {
                    Series s = Series[i];
                    Color color = s.Color.IsEmpty ? palette[i % palette.Length] : s.Color;
                    if (legendHeight > 0)
                    {
                        int top = 6 + i * (font.Height + 4);
                        using (Brush b = new SolidBrush(color)) g.FillRectangle(b, plot.Left, top + 2, 12, font.Height - 4);
                        g.DrawString(s.Name, font, text, plot.Left + 16, top);
                    }
                    if (s.Points.Count == 0) continue;
                    GraphicsState state = g.Save();
                    g.SetClip(plot);
                    List<PointF> line = new List<PointF>();
                    foreach (DataPoint p in s.Points)
                    {
                        PointF pt = new PointF(px(p.XValue), py(p.YValues[0]));
                        if (s.Type == SeriesChartType.StepLine && line.Count > 0) line.Add(new PointF(pt.X, line[line.Count - 1].Y));
                        line.Add(pt);
                    }
                    if (line.Count > 1)
                    {
                        if (s.ShadowOffset > 0 && !s.ShadowColor.IsEmpty)
                            using (Pen shadow = new Pen(Color.FromArgb(80, s.ShadowColor), Math.Max(1, s.BorderWidth)))
                                g.DrawLines(shadow, line.Select(p => new PointF(p.X + s.ShadowOffset, p.Y + s.ShadowOffset)).ToArray());
                        using (Pen pen = new Pen(color, Math.Max(1, s.BorderWidth))) g.DrawLines(pen, line.ToArray());
                    }
                    int step = Math.Max(1, s.MarkerStep);
                    for (int k = 0; k < s.Points.Count; k++)
                    {
                        DataPoint p = s.Points[k];
                        float x = px(p.XValue), y = py(p.YValues[0]);
                        MarkerStyle style = p.MarkerStyle != MarkerStyle.None ? p.MarkerStyle : s.MarkerStyle;
                        float size = p.MarkerSize > 0 ? p.MarkerSize : s.MarkerSize;
                        if (style != MarkerStyle.None && size > 0 && k % step == 0)
                            using (Brush mb = new SolidBrush(p.MarkerColor.IsEmpty ? color : p.MarkerColor))
                            {
                                RectangleF r = new RectangleF(x - size / 2, y - size / 2, size, size);
                                if (style == MarkerStyle.Circle) g.FillEllipse(mb, r);
                                else if (style == MarkerStyle.Square) g.FillRectangle(mb, r);
                                else g.FillPolygon(mb, new[] { new PointF(x, r.Top), new PointF(r.Right, y), new PointF(x, r.Bottom), new PointF(r.Left, y) });
                            }
                        if (!string.IsNullOrEmpty(p.Label))
                            g.DrawString(p.Label, font, text, x + 2, y - font.Height - 2);
                    }
                    g.Restore(state);
                }
            }
            using (Pen border = new Pen(area.BorderColor.IsEmpty ? Color.Gray : area.BorderColor)) g.DrawRectangle(border, plot);
        }
    }

    public class SeriesCollection : IEnumerable<Series>
    {
        readonly List<Series> items = new List<Series>();
        public int Count { get { return items.Count; } }
        public Series this[int index] { get { return items[index]; } }
        public Series this[string name] { get { return items[GetIndex(name)]; } }
        public int Add(Series series) { items.Add(series); return items.Count - 1; }
        public int GetIndex(string name) { return items.FindIndex(s => s.Name == name); }
        public void RemoveAt(int index) { items.RemoveAt(index); }
        public IEnumerator<Series> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ChartArea
    {
        public string Name { get; set; }
        public Color BackColor { get; set; } = Color.White;
        public Color BackGradientEndColor { get; set; }
        public GradientType BackGradientType { get; set; }
        public Color BorderColor { get; set; }
        /// <summary>
        /// BorderStyle and ShadowColor are never read in this stub. OnPaint always draws a solid
        /// border round the plot, gray when BorderColor is empty, and draws no shadow. In Dundas, a
        /// NotSet border style draws no border.
        /// </summary>
        public ChartDashStyle BorderStyle { get; set; }
        public Color ShadowColor { get; set; }
        public Axis AxisX { get; } = new Axis();
        /// <summary>
        /// The secondary axes AxisX2 and AxisY2 are never drawn in this stub.
        /// </summary>
        public Axis AxisX2 { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public Axis AxisY2 { get; } = new Axis();
    }

    public class Axis
    {
        /// <summary>
        /// OnPaint never reads Interval, LabelsAutoFit, Enabled or MajorTickMark. A disabled axis
        /// therefore still gets its grid lines and labels here, whereas Dundas hides an axis whose
        /// Enabled is False.
        /// </summary>
        public double Interval { get; set; }
        public bool LabelsAutoFit { get; set; } = true;
        public double Minimum { get; set; } = double.NaN;
        public double Maximum { get; set; } = double.NaN;
        public AxisEnabled Enabled { get; set; }
        public LabelStyle LabelStyle { get; } = new LabelStyle();
        public Grid MajorGrid { get; } = new Grid();
        public TickMark MajorTickMark { get; } = new TickMark();
        public CustomLabelsCollection CustomLabels { get; } = new CustomLabelsCollection();
        public AxisDataView View { get; } = new AxisDataView();
    }

    public class Grid
    {
        public double Interval { get; set; }
        public double IntervalOffset { get; set; }
        public DateTimeIntervalType IntervalType { get; set; }
        public DateTimeIntervalType IntervalOffsetType { get; set; }
    }

    public class LabelStyle : Grid
    {
        public string Format { get; set; }
    }

    public class TickMark : Grid
    {
        public bool Enabled { get; set; } = true;
    }

    public class AxisDataView
    {
        internal bool IsZoomed;
        internal double Min, Max;
        public void Zoom(double viewStart, double viewEnd) { Min = viewStart; Max = viewEnd; IsZoomed = true; }
        public void ZoomReset() { IsZoomed = false; }
    }

    public class CustomLabel
    {
        public double From { get; set; }
        public double To { get; set; }
        public string Text { get; set; }
    }

    public class CustomLabelsCollection : Collection<CustomLabel>
    {
        public CustomLabel Add(double from, double to, string text)
        {
            CustomLabel label = new CustomLabel { From = from, To = to, Text = text };
            Add(label);
            return label;
        }
    }

    public class Legend
    {
        public string Name { get; set; }
    }

    public class Series
    {
        public Series(string name) { Name = name; }
        public string Name { get; set; }
        public Color Color { get; set; }
        public Color BorderColor { get; set; }
        public int BorderWidth { get; set; } = 1;
        public int MarkerSize { get; set; } = 5;
        public int MarkerStep { get; set; } = 1;
        public MarkerStyle MarkerStyle { get; set; }
        public Color ShadowColor { get; set; }
        public int ShadowOffset { get; set; }
        public SeriesChartType Type { get; set; }
        public ChartValueTypes XValueType { get; set; }
        public Collection<DataPoint> Points { get; } = new Collection<DataPoint>();
    }

    public class DataPoint
    {
        public DataPoint(double xValue, double yValue) { XValue = xValue; YValues = new[] { yValue }; }
        public double XValue { get; set; }
        public double[] YValues { get; set; }
        public string Label { get; set; }
        /// <summary>
        /// ToolTip is stored but never shown in this stub. Dundas shows it when the pointer rests
        /// on the point.
        /// </summary>
        public string ToolTip { get; set; }
        public Color MarkerColor { get; set; }
        public int MarkerSize { get; set; }
        public MarkerStyle MarkerStyle { get; set; }
    }
}
