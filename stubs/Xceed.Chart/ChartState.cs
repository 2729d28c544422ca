// Stand-in for the charting component's state files (see the README): writes the charts and labels
// of a ChartControl as plain XML of the stand-in's own and reads them back; it reads no other format.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Xceed.Chart
{
    using Xceed.Chart.Core;
    using Xceed.Chart.Standard;

    public class ChartState
    {
        readonly ChartControl control;

        internal ChartState(ChartControl control)
        {
            this.control = control;
        }

        public void SaveToFile(string fileName)
        {
            new XElement("chartState",
                control.Charts.Select(chart => new XElement("chart",
                    new XAttribute("name", chart.Name),
                    new XAttribute("width", chart.Width),
                    new XAttribute("height", chart.Height),
                    new XAttribute("back", chart.Wall(ChartWallType.Back).FillEffect.Color.ToArgb()),
                    new XAttribute("left", chart.Wall(ChartWallType.Left).FillEffect.Color.ToArgb()),
                    Save(chart.Axis(StandardAxis.PrimaryX)),
                    Save(chart.Axis(StandardAxis.PrimaryY)),
                    chart.Series.Select(Save))),
                control.Labels.Select(label => new XElement("label",
                    new XAttribute("tooltip", label.Interactivity.Tooltip),
                    new XAttribute("text", label.Text),
                    new XAttribute("horizontal", label.HorizontalMargin),
                    new XAttribute("vertical", label.VerticalMargin),
                    new XAttribute("color", label.TextProps.FillEffect.Color.ToArgb()),
                    new XAttribute("font", label.TextProps.Font.Name),
                    new XAttribute("size", label.TextProps.Font.Size),
                    new XAttribute("style", label.TextProps.Font.Style)))).Save(fileName);
        }

        // The page keeps what it had if the file can't be read.
        public void LoadFromFile(string fileName)
        {
            XElement root = XElement.Load(fileName);
            List<Chart> charts = root.Elements("chart").Select(LoadChart).ToList();
            List<ChartLabel> labels = root.Elements("label").Select(LoadLabel).ToList();
            control.Charts.Clear();
            control.Charts.AddRange(charts);
            control.Labels.Clear();
            control.Labels.AddRange(labels);
            control.Invalidate();
        }

        static XElement Save(Axis axis) => new XElement("axis",
            new XAttribute("min", axis.DateTimeScale.Min),
            new XAttribute("max", axis.DateTimeScale.Max),
            new XAttribute("step", axis.DateTimeScale.CustomStep),
            new XAttribute("visible", axis.Visible),
            new XAttribute("format", axis.ValueFormatting.Format),
            new XAttribute("grid", axis.MajorGrid));

        static XElement Save(Series series)
        {
            var line = series as LineSeries;
            var bar = series as BarSeries;
            return new XElement(line != null ? "line" : "bar",
                new XAttribute("name", series.Name),
                new XAttribute("color", (line != null ? line.LineBorder.Color : bar.BarFillEffect.Color).ToArgb()),
                bar != null ? new XAttribute("width", bar.WidthPercent) : null,
                new XAttribute("values", Join(series.Values)),
                line != null ? new XAttribute("x", Join(line.XValues)) : null);
        }

        static string Join(List<double> values) => string.Join(" ", values.Select(v => v.ToString("R", CultureInfo.InvariantCulture)));

        static IEnumerable<double> Split(XAttribute values) =>
            ((string)values).Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Select(v => double.Parse(v, CultureInfo.InvariantCulture));

        static Chart LoadChart(XElement element)
        {
            var chart = new Chart { Name = (string)element.Attribute("name"), Width = (float)element.Attribute("width"), Height = (float)element.Attribute("height") };
            chart.Wall(ChartWallType.Back).FillEffect.Color = Color.FromArgb((int)element.Attribute("back"));
            chart.Wall(ChartWallType.Left).FillEffect.Color = Color.FromArgb((int)element.Attribute("left"));
            List<XElement> axes = element.Elements("axis").ToList();
            Load(chart.Axis(StandardAxis.PrimaryX), axes[0]);
            Load(chart.Axis(StandardAxis.PrimaryY), axes[1]);
            foreach (XElement item in element.Elements().Where(item => item.Name != "axis"))
            {
                Series series;
                if (item.Name == "line")
                {
                    var line = new LineSeries { UseXValues = true };
                    line.LineBorder.Color = Color.FromArgb((int)item.Attribute("color"));
                    line.XValues.AddRange(Split(item.Attribute("x")));
                    series = line;
                }
                else
                {
                    var bar = new BarSeries { WidthPercent = (float)item.Attribute("width") };
                    bar.BarFillEffect.Color = Color.FromArgb((int)item.Attribute("color"));
                    series = bar;
                }
                series.Name = (string)item.Attribute("name");
                series.Values.AddRange(Split(item.Attribute("values")));
                chart.Series.Add(series);
            }
            return chart;
        }

        static void Load(Axis axis, XElement element)
        {
            axis.DateTimeScale.Min = (double)element.Attribute("min");
            axis.DateTimeScale.Max = (double)element.Attribute("max");
            axis.DateTimeScale.CustomStep = (TimeSpan)element.Attribute("step");
            axis.Visible = (bool)element.Attribute("visible");
            axis.ValueFormatting.Format = (ValueFormat)Enum.Parse(typeof(ValueFormat), (string)element.Attribute("format"));
            axis.MajorGrid = (bool)element.Attribute("grid");
        }

        static ChartLabel LoadLabel(XElement element)
        {
            var label = new ChartLabel
            {
                Text = (string)element.Attribute("text"),
                HorizontalMargin = (float)element.Attribute("horizontal"),
                VerticalMargin = (float)element.Attribute("vertical"),
            };
            label.Interactivity.Tooltip = (string)element.Attribute("tooltip");
            label.TextProps.FillEffect.Color = Color.FromArgb((int)element.Attribute("color"));
            label.TextProps.Font = new Font((string)element.Attribute("font"), (float)element.Attribute("size"),
                (FontStyle)Enum.Parse(typeof(FontStyle), (string)element.Attribute("style")));
            return label;
        }
    }
}
