// STAND-IN: not the vendor's code. Replaces the chart control of System.Windows.Forms.DataVisualization, which Mono
// does not implement (Chart.SaveImage throws there). Only the members that TalveRel calls are here: Chart, ChartArea,
// Series (Line, Bar, Column), Legend, Title, axes with limits/titles/label formats, line and text annotations, the
// FormatNumber event and SaveImage, which draws the chart with System.Drawing to PNG.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum ChartImageFormat { Png, Jpeg, Bmp, Gif }
    public enum SeriesChartType { Point, Line, Bar, Column, Spline, StepLine, Area }
    public enum AxisType { Primary, Secondary }
    public enum ChartDashStyle { NotSet, Dash, DashDot, DashDotDot, Dot, Solid }
    public enum ChartValueType { Auto, Double, Single, Int32, Int64, String, DateTime, Date, Time, DateTimeOffset }
    public enum DateTimeIntervalType { Auto, Number, Years, Months, Weeks, Days, Hours, Minutes, Seconds, Milliseconds, NotSet }
    public enum IntervalAutoMode { FixedCount, VariableCount }
    public enum Docking { Top, Right, Bottom, Left }
    public enum ChartElementType { Nothing, AxisLabels, AxisTitle, DataPoint, Title, Legend }
    public enum StringAlignmentStandIn { Near, Center, Far }

    public class ElementPosition
    {
        public ElementPosition() { Auto = true; }
        public ElementPosition(float x, float y, float width, float height) { X = x; Y = y; Width = width; Height = height; }
        public bool Auto { get; set; }
        public float X { get; set; }
        public float Y { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public void FromRectangleF(RectangleF r) { X = r.X; Y = r.Y; Width = r.Width; Height = r.Height; Auto = false; }
        public RectangleF ToRectangleF() => new RectangleF(X, Y, Width, Height);
    }

    public class Grid
    {
        public bool Enabled { get; set; } = true;
        public double Interval { get; set; }
        public Color LineColor { get; set; } = Color.Black;
        public ChartDashStyle LineDashStyle { get; set; } = ChartDashStyle.Solid;
        public int LineWidth { get; set; } = 1;
    }

    public class TickMark : Grid { }

    public class LabelStyle
    {
        public bool Enabled { get; set; } = true;
        public int Angle { get; set; }
        public Font Font { get; set; }
        public string Format { get; set; } = "";
        public int Interval { get; set; }
        public DateTimeIntervalType IntervalType { get; set; }
    }

    public class CustomLabel
    {
        public string Text { get; set; } = "";
        public double FromPosition { get; set; }
        public double ToPosition { get; set; }
    }

    public class Axis
    {
        internal Axis(AxisName name) { Name = name; }
        internal AxisName Name;
        public double Maximum { get; set; } = double.NaN;
        public double Minimum { get; set; } = double.NaN;
        public double Interval { get; set; }
        public IntervalAutoMode IntervalAutoMode { get; set; }
        public double IntervalOffset { get; set; }
        public DateTimeIntervalType IntervalOffsetType { get; set; }
        public DateTimeIntervalType IntervalType { get; set; }
        public bool IsStartedFromZero { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public int LineWidth { get; set; } = 1;
        public string Title { get; set; } = "";
        public Font TitleFont { get; set; }
        public LabelStyle LabelStyle { get; set; } = new LabelStyle();
        public Grid MajorGrid { get; set; } = new Grid();
        public Grid MinorGrid { get; set; } = new Grid { Enabled = false };
        public TickMark MajorTickMark { get; set; } = new TickMark();
        public TickMark MinorTickMark { get; set; } = new TickMark { Enabled = false };
        public List<CustomLabel> CustomLabels { get; } = new List<CustomLabel>();
    }

    internal enum AxisName { X, Y, X2, Y2 }

    public class ChartArea
    {
        public ChartArea() : this("ChartArea") { }
        public ChartArea(string name)
        {
            Name = name;
            AxisX = new Axis(AxisName.X); AxisY = new Axis(AxisName.Y); AxisX2 = new Axis(AxisName.X2); AxisY2 = new Axis(AxisName.Y2);
        }
        public string Name { get; set; }
        public Axis AxisX { get; }
        public Axis AxisY { get; }
        public Axis AxisX2 { get; }
        public Axis AxisY2 { get; }
        public Color BackColor { get; set; } = Color.White;
        public Color BorderColor { get; set; } = Color.Black;
        public ElementPosition Position { get; set; } = new ElementPosition();
        public ElementPosition InnerPlotPosition { get; set; } = new ElementPosition();
        /// <summary>
        /// RecalculateAxesScale does nothing here, unlike the library, where it recomputes the
        /// automatic axis minimum, maximum and interval. Minimum and Maximum stay NaN unless a
        /// caller sets them, and ranges are worked out only while SaveImage draws.
        /// </summary>
        public void RecalculateAxesScale() { }
    }

    public class DataPoint
    {
        public DataPoint(double x, double y) { XValue = x; YValues = new[] { y }; }
        public double XValue { get; set; }
        public double[] YValues { get; set; }
        public string AxisLabel { get; set; } = "";
    }

    public class DataPointCollection : IEnumerable<DataPoint>
    {
        readonly List<DataPoint> points = new List<DataPoint>();
        internal Series Owner;
        public int Count => points.Count;
        public DataPoint this[int i] => points[i];
        public void Clear() => points.Clear();
        public IEnumerator<DataPoint> GetEnumerator() => points.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => points.GetEnumerator();

        public int AddXY(object x, params object[] y)
        {
            var isDate = x is DateTime;
            if (isDate && Owner.XValueType == ChartValueType.Auto) Owner.XValueType = ChartValueType.DateTime;
            var p = new DataPoint(ToX(x, points.Count + 1), y.Length > 0 ? ToDouble(y[0]) : double.NaN);
            if (!isDate && !(x is IConvertible && double.TryParse(Convert.ToString(x, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out _)))
                p.AxisLabel = Convert.ToString(x);
            points.Add(p);
            return points.Count - 1;
        }

        // xValues/yValues are row collections (DataRowCollection or DataView) named by field, as the callers pass them.
        public void DataBindXY(IEnumerable xValue, string xField, IEnumerable yValue, string yField)
        {
            var xs = Values(xValue, xField).ToList();
            var ys = Values(yValue, yField).ToList();
            for (var i = 0; i < Math.Min(xs.Count, ys.Count); i++) AddXY(xs[i], ys[i]);
        }

        /// <summary>
        /// Only the first array in yValues is bound, and each point keeps one Y value. The library
        /// puts one Y value from each array into each point's YValues.
        /// </summary>
        public void DataBindXY(IEnumerable xValue, params IEnumerable[] yValues)
        {
            var xs = xValue.Cast<object>().ToList();
            var ys = yValues.Length > 0 ? yValues[0].Cast<object>().ToList() : new List<object>();
            for (var i = 0; i < Math.Min(xs.Count, ys.Count); i++) AddXY(xs[i], ys[i]);
        }

        static IEnumerable<object> Values(IEnumerable source, string field)
        {
            foreach (var item in source)
            {
                if (item is DataRow r) yield return string.IsNullOrEmpty(field) ? r[0] : r[field];
                else if (item is DataRowView v) yield return string.IsNullOrEmpty(field) ? v[0] : v[field];
                else yield return item;
            }
        }

        double ToX(object x, int index)
        {
            if (x is DateTime d) return d.ToOADate();
            if ((Owner.XValueType == ChartValueType.DateTime || Owner.XValueType == ChartValueType.Time || Owner.XValueType == ChartValueType.Date)
                && DateTime.TryParse(Convert.ToString(x), out var dt)) return dt.ToOADate();
            var v = ToDouble(x);
            return double.IsNaN(v) ? index : v;
        }

        internal static double ToDouble(object v)
        {
            if (v == null || v is DBNull) return double.NaN;
            if (v is DateTime d) return d.ToOADate();
            return double.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out var r)
                || double.TryParse(Convert.ToString(v), out r) ? r : double.NaN;
        }
    }

    public class Series
    {
        public Series() : this("Series") { }
        public Series(string name) { Name = name; Points = new DataPointCollection { Owner = this }; }
        public string Name { get; set; }
        public string ChartArea { get; set; } = "";
        public string Legend { get; set; } = "";
        public string LegendText { get; set; } = "";
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Column;
        public Color Color { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public bool IsVisibleInLegend { get; set; } = true;
        public bool IsValueShownAsLabel { get; set; }
        public bool IsXValueIndexed { get; set; }
        public ChartValueType XValueType { get; set; } = ChartValueType.Auto;
        public AxisType YAxisType { get; set; } = AxisType.Primary;
        public DataPointCollection Points { get; }
    }

    public class Legend
    {
        public Legend() : this("Legend") { }
        public Legend(string name) { Name = name; }
        public string Name { get; set; }
        public StringAlignment Alignment { get; set; } = StringAlignment.Near;
        public Color BorderColor { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public Docking Docking { get; set; } = Docking.Right;
        public Font Font { get; set; }
        public Color TitleForeColor { get; set; } = Color.Black;
        public bool Enabled { get; set; } = true;
    }

    public class Title
    {
        public Title() : this("") { }
        public Title(string text) { Text = text; }
        public Title(string text, Docking docking) { Text = text; Docking = docking; }
        public Title(string text, Docking docking, Font font, Color color) { Text = text; Docking = docking; Font = font; ForeColor = color; }
        public string Text { get; set; }
        public Docking Docking { get; set; } = Docking.Top;
        public Font Font { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
    }

    public abstract class Annotation
    {
        public Axis AxisX { get; set; }
        public Axis AxisY { get; set; }
        public string ClipToChartArea { get; set; } = "";
        public bool IsSizeAlwaysRelative { get; set; } = true;
        public double AnchorX { get; set; } = double.NaN;
        public double AnchorY { get; set; } = double.NaN;
        public ContentAlignment AnchorAlignment { get; set; } = ContentAlignment.BottomLeft;
        public Color ForeColor { get; set; } = Color.Black;
        public Color LineColor { get; set; } = Color.Black;
        public ChartDashStyle LineDashStyle { get; set; } = ChartDashStyle.Solid;
        public int LineWidth { get; set; } = 1;
    }

    public class HorizontalLineAnnotation : Annotation { public bool IsInfinitive { get; set; } }
    public class TextAnnotation : Annotation { public string Text { get; set; } = ""; public Font Font { get; set; } }

    public class FormatNumberEventArgs : EventArgs
    {
        internal FormatNumberEventArgs(double value, string format, ChartValueType valueType, string localized)
        { Value = value; Format = format; ValueType = valueType; LocalizedValue = localized; ElementType = ChartElementType.AxisLabels; }
        public double Value { get; }
        public string Format { get; }
        public ChartValueType ValueType { get; }
        public ChartElementType ElementType { get; }
        public string LocalizedValue { get; set; }
        public object SenderTag { get; set; }
    }

    public class NamedList<T> : List<T>
    {
        readonly Func<T, string> nameOf;
        readonly Func<string, T> make;
        internal NamedList(Func<T, string> nameOf, Func<string, T> make) { this.nameOf = nameOf; this.make = make; }
        public T this[string name] => this.First(x => nameOf(x) == name);
        public new T Add(T item) { base.Add(item); return item; }
        public T Add(string name) { var t = make(name); base.Add(t); return t; }
        public int IndexOf(string name) => FindIndex(x => nameOf(x) == name);
        public bool IsUniqueName(string name) => IndexOf(name) < 0;
        public string NextUniqueName()
        {
            int n = 1;
            while (!IsUniqueName(typeof(T).Name + n)) n++;
            return typeof(T).Name + n;
        }
    }

    public class Chart : IDisposable
    {
        public Chart()
        {
            ChartAreas = new NamedList<ChartArea>(a => a.Name, n => new ChartArea(n));
            Series = new NamedList<Series>(s => s.Name, n => new Series(n));
            Legends = new NamedList<Legend>(l => l.Name, n => new Legend(n));
            Titles = new NamedList<Title>(t => t.Text, n => new Title(n));
            Annotations = new NamedList<Annotation>(a => "", n => null);
        }

        public NamedList<ChartArea> ChartAreas { get; }
        public NamedList<Series> Series { get; }
        public NamedList<Legend> Legends { get; }
        public NamedList<Title> Titles { get; }
        public NamedList<Annotation> Annotations { get; }
        public int Width { get; set; } = 300;
        public int Height { get; set; } = 300;
        public Size Size { get => new Size(Width, Height); set { Width = value.Width; Height = value.Height; } }
        public Color BackColor { get; set; } = Color.White;
        public Color BorderlineColor { get; set; } = Color.Empty;
        public ChartDashStyle BorderlineDashStyle { get; set; } = ChartDashStyle.NotSet;
        public int BorderlineWidth { get; set; } = 1;
        public Font Font { get; set; }

        public event EventHandler<FormatNumberEventArgs> FormatNumber;
        /// <summary>
        /// Customize is never raised in this stub, unlike the library, which raises it just before
        /// the chart is drawn.
        /// </summary>
        public event EventHandler Customize;

        /// <summary>
        /// Update and Dispose do nothing here. In the library the chart is a control: Update
        /// repaints invalidated areas and Dispose frees its resources.
        /// </summary>
        public void Update() { }
        public void Dispose() { }

        public void SaveImage(string imageFileName, ChartImageFormat format)
        {
            using (var fs = new FileStream(imageFileName, FileMode.Create)) SaveImage(fs, format);
        }

        public void SaveImage(Stream imageStream, ChartImageFormat format)
        {
            using (var bmp = new Bitmap(Math.Max(Width, 10), Math.Max(Height, 10)))
            {
                using (var g = Graphics.FromImage(bmp)) Draw(g);
                bmp.Save(imageStream, format == ChartImageFormat.Jpeg ? ImageFormat.Jpeg : format == ChartImageFormat.Bmp ? ImageFormat.Bmp : format == ChartImageFormat.Gif ? ImageFormat.Gif : ImageFormat.Png);
            }
        }

        static readonly Color[] Palette = { Color.RoyalBlue, Color.OrangeRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Teal, Color.Brown, Color.DeepPink };

        string Label(Axis axis, double v, bool isDate)
        {
            var fmt = axis.LabelStyle.Format ?? "";
            string text;
            if (isDate)
            {
                var d = DateTime.FromOADate(v);
                try { text = d.ToString(string.IsNullOrEmpty(fmt) || fmt == "MyAxisXCustomFormat" ? "HH:mm" : fmt); } catch (FormatException) { text = d.ToString("g"); }
            }
            else
            {
                try { text = string.IsNullOrEmpty(fmt) || fmt == "MyAxisXCustomFormat" ? v.ToString("0.##") : v.ToString(fmt); } catch (FormatException) { text = v.ToString("0.##"); }
            }
            // FormatNumber is raised here only for axis labels, and ElementType is always
            // AxisLabels. The library also raises it for other elements, such as data point
            // labels.
            var e = new FormatNumberEventArgs(v, fmt, isDate ? ChartValueType.DateTime : ChartValueType.Double, text);
            FormatNumber?.Invoke(this, e);
            return e.LocalizedValue;
        }

        static void Range(IEnumerable<double> values, Axis axis, out double min, out double max)
        {
            var vs = values.Where(v => !double.IsNaN(v) && !double.IsInfinity(v)).ToList();
            min = !double.IsNaN(axis.Minimum) ? axis.Minimum : vs.Count > 0 ? vs.Min() : 0;
            max = !double.IsNaN(axis.Maximum) ? axis.Maximum : vs.Count > 0 ? vs.Max() : 1;
            if (axis.Name != AxisName.X && axis.IsStartedFromZero && double.IsNaN(axis.Minimum) && min > 0) min = 0;
            if (max <= min) { max = min + 1; }
        }

        void Draw(Graphics g)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.Clear(BackColor);
            var font = Font ?? new Font(FontFamily.GenericSansSerif, 8f);
            float top = 4, bottom = Height - 4, left = 4, right = Width - 4;
            // Titles are always stacked across the top, whatever their Docking says. The library
            // places each title on the side its Docking names.
            foreach (var t in Titles)
            {
                var f = t.Font ?? new Font(font.FontFamily, 10f, FontStyle.Bold);
                var sz = g.MeasureString(t.Text, f);
                using (var b = new SolidBrush(t.ForeColor)) g.DrawString(t.Text, f, b, (Width - sz.Width) / 2, top);
                top += sz.Height + 2;
            }
            var shown = Series.Where(s => s.IsVisibleInLegend).ToList();
            // Only Legends[0] is drawn, always as one row under the titles, and its Docking,
            // Alignment and Enabled are not read. The library places each enabled legend where its
            // Docking puts it.
            if (Legends.Count > 0 && shown.Count > 0)
            {
                var lg = Legends[0];
                var f = lg.Font ?? font;
                float x = left;
                foreach (var s in shown)
                {
                    var text = string.IsNullOrEmpty(s.LegendText) ? s.Name : s.LegendText;
                    using (var b = new SolidBrush(ColorOf(s))) g.FillRectangle(b, x, top + 3, 12, 6);
                    g.DrawString(text, f, Brushes.Black, x + 14, top);
                    x += 24 + g.MeasureString(text, f).Width;
                }
                top += g.MeasureString("X", f).Height + 2;
            }
            // Only ChartAreas[0] is drawn, and every series is plotted there whatever its
            // ChartArea property names. In the library each series goes to the area it names, and
            // Position and InnerPlotPosition set the layout.
            if (ChartAreas.Count == 0) return;
            var area = ChartAreas[0];
            var primary = Series.Where(s => s.YAxisType == AxisType.Primary).ToList();
            var secondary = Series.Where(s => s.YAxisType == AxisType.Secondary).ToList();
            var isDate = Series.Any(s => s.XValueType == ChartValueType.DateTime || s.XValueType == ChartValueType.Time || s.XValueType == ChartValueType.Date);
            Range(Series.SelectMany(s => s.Points.Select(p => p.XValue)), area.AxisX, out var xmin, out var xmax);
            Range(primary.SelectMany(s => s.Points.Select(p => p.YValues[0])), area.AxisY, out var ymin, out var ymax);
            Range(secondary.SelectMany(s => s.Points.Select(p => p.YValues[0])), area.AxisY2, out var y2min, out var y2max);

            var lf = area.AxisY.LabelStyle.Font ?? font;
            var xf = area.AxisX.LabelStyle.Font ?? font;
            float yLabelW = Enumerable.Range(0, 6).Max(i => g.MeasureString(Label(area.AxisY, ymin + (ymax - ymin) * i / 5, false), lf).Width);
            float titleH = g.MeasureString("X", area.AxisY.TitleFont ?? font).Height;
            var plot = RectangleF.FromLTRB(left + yLabelW + titleH + 6, top + 6, right - (secondary.Count > 0 ? yLabelW + titleH + 6 : 8),
                                           bottom - g.MeasureString("X", xf).Height * (area.AxisX.LabelStyle.Angle != 0 ? 4 : 1) - titleH - 8);
            if (plot.Width < 10 || plot.Height < 10) return;
            using (var b = new SolidBrush(area.BackColor)) g.FillRectangle(b, plot);
            g.DrawRectangle(Pens.Black, plot.X, plot.Y, plot.Width, plot.Height);

            Func<double, float> px = v => plot.Left + (float)((v - xmin) / (xmax - xmin)) * plot.Width;
            Func<double, double, double, float> py = (v, lo, hi) => plot.Bottom - (float)((v - lo) / (hi - lo)) * plot.Height;

            // The Y axis always gets five even divisions, and grid lines are always light gray. So
            // Axis.Interval, CustomLabels and the grid's LineColor and LineDashStyle have no
            // effect here, while in the library they do.
            for (var i = 0; i <= 5; i++)
            {
                var v = ymin + (ymax - ymin) * i / 5; var y = py(v, ymin, ymax);
                if (area.AxisY.MajorGrid.Enabled && area.AxisY.MajorGrid.LineWidth > 0) g.DrawLine(Pens.LightGray, plot.Left, y, plot.Right, y);
                var s = Label(area.AxisY, v, false); var sz = g.MeasureString(s, lf);
                g.DrawString(s, lf, Brushes.Black, plot.Left - sz.Width - 2, y - sz.Height / 2);
                if (secondary.Count > 0)
                {
                    var s2 = Label(area.AxisY2, y2min + (y2max - y2min) * i / 5, false);
                    g.DrawString(s2, area.AxisY2.LabelStyle.Font ?? font, Brushes.Black, plot.Right + 2, y - sz.Height / 2);
                }
            }
            // X positions follow XValue even when IsXValueIndexed is set. In the library that flag
            // spaces the points evenly by their index.
            var ticks = Math.Max(2, Math.Min(8, (int)(plot.Width / 80)));
            for (var i = 0; i <= ticks; i++)
            {
                var v = xmin + (xmax - xmin) * i / ticks; var x = px(v);
                if (area.AxisX.MajorGrid.Enabled && area.AxisX.MajorGrid.LineWidth > 0) g.DrawLine(Pens.LightGray, x, plot.Top, x, plot.Bottom);
                var s = Label(area.AxisX, v, isDate); var sz = g.MeasureString(s, xf);
                g.DrawString(s, xf, Brushes.Black, x - sz.Width / 2, plot.Bottom + 2);
            }
            if (!string.IsNullOrEmpty(area.AxisX.Title))
            {
                var f = area.AxisX.TitleFont ?? font; var sz = g.MeasureString(area.AxisX.Title, f);
                g.DrawString(area.AxisX.Title, f, Brushes.Black, plot.Left + (plot.Width - sz.Width) / 2, bottom - sz.Height);
            }
            DrawVerticalTitle(g, area.AxisY.Title, area.AxisY.TitleFont ?? font, left, plot);
            if (secondary.Count > 0) DrawVerticalTitle(g, area.AxisY2.Title, area.AxisY2.TitleFont ?? font, right - titleH, plot);

            var clip = g.Clip; g.SetClip(plot);
            var columns = Series.Where(s => s.ChartType == SeriesChartType.Column || s.ChartType == SeriesChartType.Bar).ToList();
            foreach (var s in Series)
            {
                var sec = s.YAxisType == AxisType.Secondary;
                double lo = sec ? y2min : ymin, hi = sec ? y2max : ymax;
                var pts = s.Points.Where(p => !double.IsNaN(p.YValues[0])).ToList();
                using (var pen = new Pen(ColorOf(s), Math.Max(1, s.BorderWidth)))
                using (var brush = new SolidBrush(ColorOf(s)))
                {
                    // Bar is drawn like Column, as vertical bars, while in the library Bar draws
                    // horizontal bars. Every other type, Point, Spline, StepLine and Area
                    // included, is drawn as straight unfilled lines, and IsValueShownAsLabel is
                    // not read.
                    if (s.ChartType == SeriesChartType.Column || s.ChartType == SeriesChartType.Bar)
                    {
                        var w = Math.Max(2f, plot.Width / Math.Max(1, pts.Count + 1) / Math.Max(1, columns.Count));
                        var k = columns.IndexOf(s);
                        foreach (var p in pts)
                        {
                            float x = px(p.XValue) - w * columns.Count / 2 + w * k, y = py(p.YValues[0], lo, hi), y0 = py(Math.Max(lo, 0), lo, hi);
                            g.FillRectangle(brush, x, Math.Min(y, y0), w, Math.Abs(y0 - y));
                        }
                    }
                    else if (pts.Count > 1) g.DrawLines(pen, pts.Select(p => new PointF(px(p.XValue), py(p.YValues[0], lo, hi))).ToArray());
                    else if (pts.Count == 1) g.FillEllipse(brush, px(pts[0].XValue) - 2, py(pts[0].YValues[0], lo, hi) - 2, 4, 4);
                }
            }
            // Annotations are placed by AnchorY on the primary Y range only. AnchorX and the
            // annotation's own AxisX and AxisY are ignored, and a horizontal line always spans the
            // whole plot whatever IsInfinitive says.
            foreach (var a in Annotations)
            {
                var y = py(a.AnchorY, ymin, ymax);
                if (a is HorizontalLineAnnotation) using (var pen = new Pen(a.LineColor, a.LineWidth)) g.DrawLine(pen, plot.Left, y, plot.Right, y);
                else if (a is TextAnnotation t) using (var b = new SolidBrush(t.ForeColor)) g.DrawString(t.Text, t.Font ?? font, b, plot.Left + 2, y - 12);
            }
            g.Clip = clip;
        }

        static void DrawVerticalTitle(Graphics g, string text, Font f, float x, RectangleF plot)
        {
            if (string.IsNullOrEmpty(text)) return;
            var state = g.Save();
            var sz = g.MeasureString(text, f);
            g.TranslateTransform(x, plot.Top + (plot.Height + sz.Width) / 2);
            g.RotateTransform(-90);
            g.DrawString(text, f, Brushes.Black, 0, 0);
            g.Restore(state);
        }

        Color ColorOf(Series s) => s.Color.IsEmpty ? Palette[Math.Max(0, Series.IndexOf(s)) % Palette.Length] : s.Color;
    }
}
