// Stand-in for System.Windows.Forms.DataVisualization.Charting.ChartSerializer: saves a chart's palette, areas,
// legends, titles, series and points as XML and loads them into another chart (GarbeNex copies its charts
// this way before drawing them into the PDF).
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public class ChartSerializer
    {
        readonly Chart chart;

        internal ChartSerializer(Chart chart) { this.chart = chart; }

        public void Save(Stream stream)
        {
            XElement root = new XElement("Chart", new XAttribute("Palette", chart.Palette),
                new XAttribute("PaletteCustomColors", string.Join(";", chart.PaletteCustomColors.Select(c => c.ToArgb()))));
            // Areas, legends, titles and series are written straight under the root element, one
            // after another, without the wrapping element per collection (ChartAreas, Series, ...)
            // that the library writes, so XML saved by one cannot be loaded by the other.
            foreach (IEnumerable list in new IEnumerable[] { chart.ChartAreas, chart.Legends, chart.Titles, chart.Series })
                foreach (object element in list)
                    root.Add(Write(element));
            root.Save(stream);
        }

        /// <summary>Replaces the chart's content by what Save wrote; the stream is read from its start.</summary>
        public void Load(Stream stream)
        {
            if (stream.CanSeek)
                stream.Position = 0;
            XElement root = XElement.Load(stream);
            chart.Palette = (ChartColorPalette)Enum.Parse(typeof(ChartColorPalette), (string)root.Attribute("Palette"));
            chart.PaletteCustomColors = ((string)root.Attribute("PaletteCustomColors")).Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(c => Color.FromArgb(int.Parse(c))).ToArray();
            chart.ChartAreas.Clear();
            chart.Legends.Clear();
            chart.Titles.Clear();
            chart.Series.Clear();
            foreach (XElement x in root.Elements())
            {
                object element = Read(x);
                if (element is ChartArea) chart.ChartAreas.Add((ChartArea)element);
                else if (element is Legend) chart.Legends.Add((Legend)element);
                else if (element is Title) chart.Titles.Add((Title)element);
                else chart.Series.Add((Series)element);
            }
        }

        /// <summary>Settable properties become attributes; the parts (axes, styles) child elements; lists their items.</summary>
        static XElement Write(object element)
        {
            XElement x = new XElement(element.GetType().Name);
            foreach (PropertyInfo property in element.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance).Where(p => p.GetIndexParameters().Length == 0))
            {
                object value = property.GetValue(element, null);
                if (value == null)
                    continue;
                if (property.CanWrite)
                    x.SetAttributeValue(property.Name, value is double[] ? string.Join(";", ((double[])value).Select(d => d.ToString("R", CultureInfo.InvariantCulture))) : TypeDescriptor.GetConverter(property.PropertyType).ConvertToInvariantString(value));
                else if (value is IEnumerable)
                    x.Add(new XElement(property.Name, ((IEnumerable)value).Cast<object>().Select(Write)));
                else
                {
                    XElement part = Write(value);
                    part.Name = property.Name;
                    x.Add(part);
                }
            }
            return x;
        }

        static object Read(XElement x)
        {
            object element = Activator.CreateInstance(typeof(Chart).Assembly.GetType(typeof(Chart).Namespace + "." + x.Name.LocalName));
            Fill(element, x);
            return element;
        }

        static void Fill(object element, XElement x)
        {
            foreach (XAttribute attribute in x.Attributes())
            {
                PropertyInfo property = element.GetType().GetProperty(attribute.Name.LocalName);
                property.SetValue(element, property.PropertyType == typeof(double[])
                    ? attribute.Value.Split(';').Select(d => double.Parse(d, CultureInfo.InvariantCulture)).ToArray()
                    : TypeDescriptor.GetConverter(property.PropertyType).ConvertFromInvariantString(attribute.Value), null);
            }
            foreach (XElement child in x.Elements())
            {
                object part = element.GetType().GetProperty(child.Name.LocalName).GetValue(element, null);
                if (part is IList)
                    foreach (XElement item in child.Elements())
                        ((IList)part).Add(Read(item));
                else
                    Fill(part, child);
            }
        }
    }
}
