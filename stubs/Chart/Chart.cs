// Stand-in for System.Windows.Forms.DataVisualization.Charting.Chart, the chart control of .NET Framework: Mono's
// copy throws NotImplementedException as soon as a ChartArea is added. A Control that keeps its areas, series,
// legends and titles (Elements.cs) and draws them plainly with GDI+ (columns, stacked columns and bars, lines,
// pies and doughnuts), on screen and in SaveImage. Only what GarbeNex calls.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public class Chart : Control, ISupportInitialize
    {
        static readonly Color[] brightPastel = { Color.FromArgb(65, 140, 240), Color.FromArgb(252, 180, 65), Color.FromArgb(224, 64, 10), Color.FromArgb(5, 100, 146), Color.FromArgb(191, 191, 191), Color.FromArgb(26, 59, 105), Color.FromArgb(255, 227, 130), Color.FromArgb(18, 156, 221) };
        static readonly Color[] earthTones = { Color.FromArgb(255, 128, 0), Color.DarkGoldenrod, Color.FromArgb(192, 64, 0), Color.OliveDrab, Color.Peru, Color.FromArgb(192, 192, 0), Color.ForestGreen, Color.Chocolate };
        bool initializing;

        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            Serializer = new ChartSerializer(this);
            ChartAreas.Changed = Series.Changed = Legends.Changed = Titles.Changed = Redraw;
        }

        protected override Size DefaultSize { get { return new Size(300, 300); } }
        public ChartAreaCollection ChartAreas { get; } = new ChartAreaCollection();
        public SeriesCollection Series { get; } = new SeriesCollection();
        public LegendCollection Legends { get; } = new LegendCollection();
        public TitleCollection Titles { get; } = new TitleCollection();
        public ChartColorPalette Palette { get; set; } = ChartColorPalette.BrightPastel;
        /// <summary>The series colours when Palette is None.</summary>
        public Color[] PaletteCustomColors { get; set; } = new Color[0];
        public ChartSerializer Serializer { get; private set; }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Redraw(); }

        void Redraw()
        {
            if (!initializing) Invalidate();
        }

        /// <summary>Writes the chart as drawn at its current size.</summary>
        public void SaveImage(Stream imageStream, ChartImageFormat format)
        {
            using (Bitmap bitmap = new Bitmap(Math.Max(1, Width), Math.Max(1, Height)))
            {
                using (Graphics g = Graphics.FromImage(bitmap))
                    Draw(g, new Rectangle(0, 0, bitmap.Width, bitmap.Height));
                // Whatever ChartImageFormat is passed, this stub always writes a BMP, unlike the
                // .NET Framework Chart, which encodes the image in the requested format, such as
                // PNG or JPEG.
                bitmap.Save(imageStream, ImageFormat.Bmp);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Draw(e.Graphics, ClientRectangle);
        }

        #region Drawing

        Color PaletteColor(int index)
        {
            Color[] colors = Palette == ChartColorPalette.None && PaletteCustomColors.Length > 0 ? PaletteCustomColors : Palette == ChartColorPalette.EarthTones ? earthTones : brightPastel;
            return colors[index % colors.Length];
        }

        Color SeriesColor(Series s) { return s.Color.IsEmpty ? PaletteColor(Series.IndexOf(s)) : s.Color; }

        static bool IsPie(Series s) { return s.ChartType == SeriesChartType.Pie || s.ChartType == SeriesChartType.Doughnut; }
        static bool IsStacked(Series s) { return s.ChartType == SeriesChartType.StackedColumn || s.ChartType == SeriesChartType.StackedBar; }
        static double Y(DataPoint p) { return p.YValues.Length > 0 ? p.YValues[0] : 0; }

        /// <summary>A number in a format such as "P0", "{0:P0}" or "{0.0}h" (the braces hold the number's format).</summary>
        internal static string FormatValue(double value, string format)
        {
            if (string.IsNullOrEmpty(format))
                return value.ToString(CultureInfo.CurrentCulture);
            if (format.IndexOf('{') < 0)
                return value.ToString(format, CultureInfo.CurrentCulture);
            return Regex.Replace(format, @"\{([^}]*)\}", m => value.ToString(m.Groups[1].Value.StartsWith("0:") ? m.Groups[1].Value.Substring(2) : m.Groups[1].Value, CultureInfo.CurrentCulture));
        }

        /// <summary>Replaces #VALY, #VAL and #PERCENT (each with an optional {format}) by the point's value or share of its series.</summary>
        internal static string Keywords(string text, Series s, DataPoint p)
        {
            double total = s.Points.Sum(q => Math.Max(0, Y(q)));
            // Only #VALY, #VAL and #PERCENT are replaced in this stub, and any other keyword, such
            // as #VALX, #SERIESNAME or #LEGENDTEXT, stays in the text as written, unlike the .NET
            // Framework Chart, which fills those in too.
            return Regex.Replace(text ?? "", @"#(VALY|VAL|PERCENT)(\{([^}]*)\})?", m =>
            {
                string format = m.Groups[3].Success ? m.Groups[3].Value : null;
                if (m.Groups[1].Value == "PERCENT")
                    return (total > 0 ? Y(p) / total : 0).ToString(format ?? "P2", CultureInfo.CurrentCulture);
                return format == null ? Y(p).ToString(CultureInfo.CurrentCulture) : Y(p).ToString(format, CultureInfo.CurrentCulture);
            });
        }

        /// <summary>The point's label: its own Label, else the series Label (or its value) when values are shown.</summary>
        static string LabelOf(Series s, DataPoint p)
        {
            string text = !string.IsNullOrEmpty(p.Label) ? p.Label : s.IsValueShownAsLabel || p.IsValueShownAsLabel ? (string.IsNullOrEmpty(s.Label) ? "#VALY" : s.Label) : "";
            return Keywords(text, s, p);
        }

        internal void Draw(Graphics g, Rectangle bounds)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.Clear(BackColor);
            Rectangle r = Rectangle.Inflate(bounds, -4, -4);
            StringFormat center = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter };
            foreach (Title title in Titles)
            {
                Font font = title.Font ?? Font;
                int height = (int)Math.Ceiling(g.MeasureString(title.Text, font, r.Width).Height);
                g.DrawString(title.Text, font, Brushes.Black, new RectangleF(r.X, r.Y, r.Width, height), center);
                r = new Rectangle(r.X, r.Y + height + 2, r.Width, r.Height - height - 2);
            }
            if (ChartAreas.Count == 0 || r.Width < 10 || r.Height < 10)
                return;
            // Only the first legend and the first chart area are drawn in this stub, and every
            // series is drawn in that one area, unlike the .NET Framework Chart, which draws every
            // legend and area and places each series in the area it names.
            if (Legends.Count > 0)
                r = DrawLegend(g, r, Legends[0]);
            ChartArea area = ChartAreas[0];
            if (!area.BackColor.IsEmpty)
                using (Brush brush = new SolidBrush(area.BackColor)) g.FillRectangle(brush, r);
            // In this stub, only the first pie or doughnut series is drawn, and no other series is
            // drawn while one exists.
            Series pie = Series.FirstOrDefault(IsPie);
            if (pie != null)
                DrawPie(g, r, pie, area);
            else if (Series.Count > 0)
                DrawAxes(g, r, area);
        }

        Rectangle DrawLegend(Graphics g, Rectangle r, Legend legend)
        {
            List<KeyValuePair<Color, string>> entries = new List<KeyValuePair<Color, string>>();
            foreach (Series s in Series.Where(s => s.IsVisibleInLegend))
            {
                if (IsPie(s))
                    for (int i = 0; i < s.Points.Count; i++)
                        entries.Add(new KeyValuePair<Color, string>(s.Points[i].Color.IsEmpty ? PaletteColor(i) : s.Points[i].Color, Keywords(s.Points[i].AxisLabel, s, s.Points[i])));
                else
                    entries.Add(new KeyValuePair<Color, string>(SeriesColor(s), s.Name));
            }
            if (entries.Count == 0)
                return r;
            int line = Font.Height + 2;
            List<int> widths = entries.Select(e => (int)g.MeasureString(e.Value, Font).Width + line + 8).ToList();
            // Any Docking other than Bottom, Top and Left included, gives a column on the right in
            // this stub, unlike the .NET Framework Chart, which places the legend on the side its
            // Docking names.
            bool across = legend.Docking == Docking.Bottom;
            // Rows of entries across the bottom, or one column on the right.
            List<List<int>> rows = new List<List<int>> { new List<int>() };
            int rowWidth = 0, maxWidth = across ? r.Width : Math.Min(widths.Max(), r.Width / 2);
            for (int i = 0; i < entries.Count; i++)
            {
                if (rows.Last().Count > 0 && (!across || rowWidth + widths[i] > maxWidth)) { rows.Add(new List<int>()); rowWidth = 0; }
                rows.Last().Add(i);
                rowWidth += widths[i];
            }
            int height = Math.Min(rows.Count * line, r.Height / 2);
            Rectangle box = across ? new Rectangle(r.X, r.Bottom - height, r.Width, height) : new Rectangle(r.Right - maxWidth, r.Y, maxWidth, r.Height);
            float shift = legend.Alignment == StringAlignment.Center ? 0.5f : legend.Alignment == StringAlignment.Far ? 1f : 0f;
            for (int row = 0, y = box.Y; row < rows.Count && y + line <= box.Bottom; row++, y += line)
            {
                float x = box.X + (across ? (box.Width - rows[row].Sum(i => Math.Min(widths[i], box.Width))) * shift : 0);
                foreach (int i in rows[row])
                {
                    using (Brush brush = new SolidBrush(entries[i].Key)) g.FillRectangle(brush, x + 2, y + 3, line - 6, line - 6);
                    g.DrawString(entries[i].Value, Font, Brushes.Black, new RectangleF(x + line, y, Math.Min(widths[i], box.Width) - line, line), new StringFormat(StringFormatFlags.NoWrap) { Trimming = StringTrimming.EllipsisCharacter });
                    x += widths[i];
                }
            }
            return across ? new Rectangle(r.X, r.Y, r.Width, r.Height - height) : new Rectangle(r.X, r.Y, r.Width - maxWidth, r.Height);
        }

        void DrawPie(Graphics g, Rectangle r, Series s, ChartArea area)
        {
            double total = s.Points.Sum(p => Math.Max(0, Y(p)));
            int diameter = Math.Min(r.Width, r.Height) - 40;
            if (total <= 0 || diameter < 10)
                return;
            Rectangle disc = new Rectangle(r.X + (r.Width - diameter) / 2, r.Y + (r.Height - diameter) / 2, diameter, diameter);
            string labelStyle = s["PieLabelStyle"] ?? "Inside";
            Color lineColor = s["PieLineColor"] != null ? Color.FromName(s["PieLineColor"]) : Color.Black;
            float start = -90;
            for (int i = 0; i < s.Points.Count; i++)
            {
                DataPoint p = s.Points[i];
                float sweep = (float)(Math.Max(0, Y(p)) / total * 360);
                using (Brush brush = new SolidBrush(p.Color.IsEmpty ? PaletteColor(i) : p.Color))
                    g.FillPie(brush, disc, start, sweep);
                using (Pen pen = new Pen(p.BorderColor.IsEmpty ? Color.White : p.BorderColor))
                    g.DrawPie(pen, disc, start, sweep);
                string label = LabelOf(s, p);
                if (labelStyle != "Disabled" && label.Length > 0)
                {
                    double angle = (start + sweep / 2) * Math.PI / 180;
                    float radius = diameter / 2f, cx = disc.X + radius, cy = disc.Y + radius;
                    float at = labelStyle == "Outside" ? radius + 12 : radius * 0.75f;
                    PointF where = new PointF(cx + (float)Math.Cos(angle) * at, cy + (float)Math.Sin(angle) * at);
                    if (labelStyle == "Outside")
                        using (Pen pen = new Pen(lineColor)) g.DrawLine(pen, cx + (float)Math.Cos(angle) * radius, cy + (float)Math.Sin(angle) * radius, where.X, where.Y);
                    g.DrawString(label, Font, Brushes.Black, where, new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center });
                }
                start += sweep;
            }
            if (s.ChartType == SeriesChartType.Doughnut)
            {
                // DoughnutRadius: the ring's width in percent of the radius.
                double ring;
                if (!double.TryParse(s["DoughnutRadius"], NumberStyles.Float, CultureInfo.InvariantCulture, out ring)) ring = 60;
                int hole = (int)(diameter * (1 - ring / 100));
                using (Brush brush = new SolidBrush(area.BackColor.IsEmpty ? BackColor : area.BackColor))
                    g.FillEllipse(brush, disc.X + (diameter - hole) / 2, disc.Y + (diameter - hole) / 2, hole, hole);
            }
        }

        /// <summary>
        /// Columns, stacked columns, stacked bars and lines on one value axis: the categories are the points' axis
        /// labels (else their X values) in the order met; the stacked series share one column per category.
        /// </summary>
        void DrawAxes(Graphics g, Rectangle r, ChartArea area)
        {
            List<string> categories = new List<string>();
            Func<DataPoint, string> key = p => p.AxisLabel.Length > 0 ? p.AxisLabel : p.XValue.ToString(CultureInfo.InvariantCulture);
            foreach (DataPoint p in Series.SelectMany(s => s.Points))
                if (!categories.Contains(key(p))) categories.Add(key(p));
            if (categories.Count == 0)
                return;
            Func<Series, int, DataPoint> pointAt = (s, c) => s.Points.FirstOrDefault(p => key(p) == categories[c]);
            // Only Column, StackedColumn, StackedBar and Line series are drawn on the axes in this
            // stub. A series of any other type still adds its categories and widens the value
            // range, but no mark is drawn for it, unlike the .NET Framework Chart, which draws
            // types such as Bar, Area and Point.
            List<Series> stacked = Series.Where(IsStacked).ToList();
            List<Series> columns = Series.Where(s => s.ChartType == SeriesChartType.Column).ToList();
            bool horizontal = Series.Any(s => s.ChartType == SeriesChartType.StackedBar);

            double top = 0, bottom = 0;
            for (int c = 0; c < categories.Count; c++)
            {
                top = Math.Max(top, stacked.Sum(s => Math.Max(0, pointAt(s, c) == null ? 0 : Y(pointAt(s, c)))));
                foreach (Series s in Series.Where(s => !IsStacked(s)))
                    if (pointAt(s, c) != null) { top = Math.Max(top, Y(pointAt(s, c))); bottom = Math.Min(bottom, Y(pointAt(s, c))); }
            }
            double min = double.IsNaN(area.AxisY.Minimum) ? bottom : area.AxisY.Minimum;
            double max = double.IsNaN(area.AxisY.Maximum) ? top * 1.1 : area.AxisY.Maximum;
            if (max <= min) max = min + 1;
            double interval = area.AxisY.Interval > 0 ? area.AxisY.Interval : Math.Pow(10, Math.Floor(Math.Log10((max - min) / 5)));
            while ((max - min) / interval > 10) interval *= 2;

            // Room for the value labels (left or below) and the category labels (below or left).
            int line = Font.Height;
            List<string> valueLabels = new List<string>();
            for (double v = min; v <= max + interval / 1000; v += interval)
                valueLabels.Add(area.AxisY.LabelStyle.Enabled ? FormatValue(v, area.AxisY.LabelStyle.Format) : "");
            int valueWidth = valueLabels.Max(t => (int)g.MeasureString(t, Font).Width) + 4;
            int categoryWidth = Math.Min(categories.Max(t => (int)g.MeasureString(t, Font).Width) + 4, r.Width / 3);
            Rectangle plot = horizontal ? new Rectangle(r.X + categoryWidth, r.Y + 4, r.Width - categoryWidth - valueWidth / 2, r.Height - line - 8)
                : new Rectangle(r.X + valueWidth, r.Y + 4, r.Width - valueWidth - 4, r.Height - 2 * line - 8);
            if (plot.Width < 10 || plot.Height < 10)
                return;
            Func<double, float> at = v => horizontal ? plot.X + (float)((v - min) / (max - min) * plot.Width) : plot.Bottom - (float)((v - min) / (max - min) * plot.Height);
            float slot = (horizontal ? plot.Height : plot.Width) / (float)categories.Count;
            Func<int, float> slotStart = c => horizontal ? plot.Y + c * slot : plot.X + c * slot;

            using (Pen grid = new Pen(area.AxisY.MajorGrid.LineColor))
                for (int i = 0; i < valueLabels.Count; i++)
                {
                    float pos = at(min + i * interval);
                    if (area.AxisY.MajorGrid.Enabled)
                        if (horizontal) g.DrawLine(grid, pos, plot.Y, pos, plot.Bottom); else g.DrawLine(grid, plot.X, pos, plot.Right, pos);
                    if (horizontal)
                        g.DrawString(valueLabels[i], Font, Brushes.Black, pos, plot.Bottom + 2, new StringFormat { Alignment = StringAlignment.Center });
                    else
                        g.DrawString(valueLabels[i], Font, Brushes.Black, plot.X - 2, pos, new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center });
                }
            using (Pen grid = new Pen(area.AxisX.MajorGrid.LineColor))
                for (int c = 0; c < categories.Count; c++)
                {
                    float middle = slotStart(c) + slot / 2;
                    if (area.AxisX.MajorGrid.Enabled)
                        if (horizontal) g.DrawLine(grid, plot.X, middle, plot.Right, middle); else g.DrawLine(grid, middle, plot.Y, middle, plot.Bottom);
                    if (horizontal)
                        g.DrawString(categories[c], Font, Brushes.Black, new RectangleF(r.X, slotStart(c), categoryWidth - 2, slot), new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center });
                    else
                        g.DrawString(categories[c], Font, Brushes.Black, new RectangleF(slotStart(c), plot.Bottom + 2, slot, 2 * line + 4), new StringFormat { Alignment = StringAlignment.Center });
                }
            g.DrawRectangle(Pens.Gray, plot);

            // Bars: the stacked series take one place in each slot, every column series another.
            int places = (stacked.Count > 0 ? 1 : 0) + columns.Count;
            float width = slot * 0.7f / Math.Max(1, places);
            List<KeyValuePair<PointF, string>> labels = new List<KeyValuePair<PointF, string>>();
            Action<Series, DataPoint, int, int, double, double> bar = (s, p, c, place, from, to) =>
            {
                float a = at(from), b = at(to), side = slotStart(c) + slot * 0.15f + place * width;
                RectangleF rect = horizontal ? new RectangleF(Math.Min(a, b), side, Math.Abs(b - a), width) : new RectangleF(side, Math.Min(a, b), width, Math.Abs(b - a));
                using (Brush brush = new SolidBrush(p.Color.IsEmpty ? SeriesColor(s) : p.Color)) g.FillRectangle(brush, rect);
                if (!s.BorderColor.IsEmpty)
                    using (Pen pen = new Pen(s.BorderColor, s.BorderWidth)) g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height);
                string label = LabelOf(s, p);
                if (label.Length > 0)
                    labels.Add(new KeyValuePair<PointF, string>(horizontal ? new PointF(b, side + width / 2) : new PointF(side + width / 2, b), label));
            };
            for (int c = 0; c < categories.Count; c++)
            {
                double sum = 0;
                foreach (Series s in stacked)
                {
                    DataPoint p = pointAt(s, c);
                    if (p != null && Y(p) > 0) { bar(s, p, c, 0, sum, sum + Y(p)); sum += Y(p); }
                }
                for (int i = 0; i < columns.Count; i++)
                    if (pointAt(columns[i], c) != null)
                        bar(columns[i], pointAt(columns[i], c), c, (stacked.Count > 0 ? 1 : 0) + i, Math.Max(min, 0), Y(pointAt(columns[i], c)));
            }
            foreach (Series s in Series.Where(s => s.ChartType == SeriesChartType.Line))
            {
                List<PointF> points = new List<PointF>();
                for (int c = 0; c < categories.Count; c++)
                {
                    DataPoint p = pointAt(s, c);
                    if (p == null) continue;
                    points.Add(new PointF(slotStart(c) + slot / 2, at(Y(p))));
                    string label = LabelOf(s, p);
                    if (label.Length > 0) labels.Add(new KeyValuePair<PointF, string>(points.Last(), label));
                }
                using (Pen pen = new Pen(SeriesColor(s), s.BorderWidth))
                    if (points.Count > 1) g.DrawLines(pen, points.ToArray());
                    else if (points.Count == 1) g.DrawEllipse(pen, points[0].X - 2, points[0].Y - 2, 4, 4);
            }
            // A strip line of the callers (width 0) is a line across the plot at IntervalOffset.
            foreach (StripLine strip in area.AxisY.StripLines)
                if (strip.IntervalOffset >= min && strip.IntervalOffset <= max)
                    using (Pen pen = new Pen(strip.BorderColor.IsEmpty ? Color.Black : strip.BorderColor, strip.BorderWidth))
                        if (horizontal) g.DrawLine(pen, at(strip.IntervalOffset), plot.Y, at(strip.IntervalOffset), plot.Bottom);
                        else g.DrawLine(pen, plot.X, at(strip.IntervalOffset), plot.Right, at(strip.IntervalOffset));
            foreach (KeyValuePair<PointF, string> label in labels)
                g.DrawString(label.Value, Font, Brushes.Black, label.Key.X + (horizontal ? 2 : 0), label.Key.Y - (horizontal ? 0 : 2), new StringFormat { Alignment = horizontal ? StringAlignment.Near : StringAlignment.Center, LineAlignment = horizontal ? StringAlignment.Center : StringAlignment.Far });
        }

        #endregion
    }
}
