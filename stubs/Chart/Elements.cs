// Stand-in for the elements of System.Windows.Forms.DataVisualization.Charting (chart areas, axes, strip lines,
// series, data points, legends, titles and their collections): only the types and members GarbeNex uses.
// They keep what the code puts in; Chart.cs draws them.
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum SeriesChartType { Column, StackedColumn, StackedBar, Line, Pie, Doughnut }
    public enum ChartColorPalette { None, BrightPastel, EarthTones }
    public enum Docking { Right, Bottom }
    public enum ChartImageFormat { Bmp }

    public abstract class ChartNamedElement
    {
        public string Name { get; set; }
    }

    /// <summary>Elements found by index or by name; a change redraws the chart that holds them.</summary>
    public class ChartNamedElementCollection<T> : Collection<T> where T : ChartNamedElement
    {
        internal Action Changed = delegate { };

        public T this[string name]
        {
            get
            {
                int i = IndexOf(name);
                if (i < 0) throw new ArgumentException("No chart element named '" + name + "'.");
                return this[i];
            }
        }

        public int IndexOf(string name)
        {
            for (int i = 0; i < Count; i++)
                if (this[i].Name == name) return i;
            return -1;
        }

        protected override void InsertItem(int index, T item)
        {
            // An element added without a name gets the type name plus Count + 1, which can repeat
            // a name already held: a collection holding only "Series2" (Count 1) names the next
            // series "Series2" again. The library picks a name not yet in use, and it throws an
            // ArgumentException for a duplicate name, which this stub adds without a check.
            if (string.IsNullOrEmpty(item.Name))
                item.Name = typeof(T).Name + (Count + 1);
            base.InsertItem(index, item);
            Changed();
        }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed(); }
        protected override void ClearItems() { base.ClearItems(); Changed(); }
    }

    public class ChartAreaCollection : ChartNamedElementCollection<ChartArea>
    {
        public ChartArea Add(string name) { ChartArea area = new ChartArea(name); Add(area); return area; }
    }

    public class SeriesCollection : ChartNamedElementCollection<Series>
    {
        public Series Add(string name) { Series series = new Series(name); Add(series); return series; }
        protected override void InsertItem(int index, Series item) { item.Points.Changed = Changed; base.InsertItem(index, item); }
    }

    public class LegendCollection : ChartNamedElementCollection<Legend> { }

    public class TitleCollection : ChartNamedElementCollection<Title>
    {
        public Title Add(string text) { Title title = new Title(text); Add(title); return title; }
    }

    public class ChartArea : ChartNamedElement
    {
        public ChartArea() { }
        public ChartArea(string name) { Name = name; }
        public Color BackColor { get; set; }
        public ChartArea3DStyle Area3DStyle { get; } = new ChartArea3DStyle();
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();

        /// <summary>The stand-in computes the scale from the data each time it draws: nothing is kept to recalculate.</summary>
        public void RecalculateAxesScale() { }
    }

    /// <summary>Kept as set; the stand-in draws flat.</summary>
    public class ChartArea3DStyle
    {
        public bool Enable3D { get; set; }
        public int PointDepth { get; set; } = 100;
        public int PointGapDepth { get; set; } = 100;
    }

    /// <summary>Minimum/Maximum NaN and Interval 0 mean "from the data".</summary>
    public class Axis
    {
        public double Minimum { get; set; } = double.NaN;
        public double Maximum { get; set; } = double.NaN;
        public double Interval { get; set; }
        public LabelStyle LabelStyle { get; } = new LabelStyle();
        public Grid MajorGrid { get; } = new Grid();
        public StripLinesCollection StripLines { get; } = new StripLinesCollection();
    }

    public class LabelStyle
    {
        public bool Enabled { get; set; } = true;
        public string Format { get; set; } = "";
    }

    public class Grid
    {
        public bool Enabled { get; set; } = true;
        public Color LineColor { get; set; } = Color.Silver;
    }

    public class StripLinesCollection : Collection<StripLine> { }

    /// <summary>Drawn as a line across the plot at IntervalOffset (the callers' strips are 0 wide, not repeated).</summary>
    public class StripLine
    {
        public double Interval { get; set; }
        public double IntervalOffset { get; set; }
        public double StripWidth { get; set; }
        public int BorderWidth { get; set; } = 1;
        public Color BorderColor { get; set; }
    }

    public class Series : ChartNamedElement
    {
        readonly Dictionary<string, string> custom = new Dictionary<string, string>();

        public Series() { }
        public Series(string name) { Name = name; }
        public SeriesChartType ChartType { get; set; }
        public string ChartArea { get; set; } = "";
        public string Legend { get; set; } = "";
        public Color Color { get; set; }
        public Color BorderColor { get; set; }
        public int BorderWidth { get; set; } = 1;
        public bool IsVisibleInLegend { get; set; } = true;
        public bool IsValueShownAsLabel { get; set; }
        public string Label { get; set; } = "";
        public string ToolTip { get; set; } = "";
        public string LabelToolTip { get; set; } = "";
        public DataPointCollection Points { get; } = new DataPointCollection();

        /// <summary>A custom property (PieLabelStyle, DoughnutRadius, PieLineColor, ...); null when not set.</summary>
        public string this[string name]
        {
            get { string value; return custom.TryGetValue(name, out value) ? value : null; }
            set { custom[name] = value; }
        }

        /// <summary>The custom properties as "Name=Value, Name=Value".</summary>
        public string CustomProperties
        {
            get { return string.Join(", ", custom.Select(kv => kv.Key + "=" + kv.Value)); }
            set
            {
                custom.Clear();
                foreach (string pair in (value ?? "").Split(','))
                {
                    int i = pair.IndexOf('=');
                    if (i > 0) custom[pair.Substring(0, i).Trim()] = pair.Substring(i + 1).Trim();
                }
            }
        }
    }

    public class DataPointCollection : Collection<DataPoint>
    {
        internal Action Changed = delegate { };

        /// <summary>Adds a point: a text X becomes the point's axis label, a number its X value. Returns its index.</summary>
        public int AddXY(object xValue, params object[] yValue)
        {
            DataPoint point = new DataPoint { YValues = yValue.Select(y => Convert.ToDouble(y, CultureInfo.InvariantCulture)).ToArray() };
            if (xValue is string)
                point.AxisLabel = (string)xValue;
            else
                point.XValue = Convert.ToDouble(xValue, CultureInfo.InvariantCulture);
            Add(point);
            return Count - 1;
        }

        protected override void InsertItem(int index, DataPoint item) { base.InsertItem(index, item); Changed(); }
    }

    public class DataPoint
    {
        public double XValue { get; set; }
        public double[] YValues { get; set; } = new double[1];
        public string AxisLabel { get; set; } = "";
        public Color Color { get; set; }
        public Color BorderColor { get; set; }
        public string Label { get; set; } = "";
        public bool IsValueShownAsLabel { get; set; }
    }

    public class Legend : ChartNamedElement
    {
        public Legend() { }
        public Legend(string name) { Name = name; }
        public Docking Docking { get; set; } = Docking.Right;
        public StringAlignment Alignment { get; set; }
    }

    public class Title : ChartNamedElement
    {
        public Title() { }
        public Title(string text) { Text = text; }
        public string Text { get; set; } = "";
        /// <summary>
        /// Null until set in this stub, unlike the library, where a title starts with a default
        /// font.
        /// </summary>
        public Font Font { get; set; }
    }
}
