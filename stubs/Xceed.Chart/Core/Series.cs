// Stand-in for the charting component's series (see the README): values (and X values for lines)
// in plain lists, drawn as a line or as bars against the chart's axes.
using System;
using System.Collections.Generic;
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Core
{
    public class SeriesDataLabels
    {
        public string Format { get; set; }
    }

    public class SeriesShadow
    {
        public ShadowType Type { get; set; }
    }

    public class SeriesLineBorder
    {
        public Color Color { get; set; }
    }

    public abstract class Series
    {
        public string Name { get; set; } = "";
        public List<double> Values { get; } = new List<double>();
        public SeriesDataLabels DataLabels { get; } = new SeriesDataLabels();

        internal abstract void Draw(Graphics g, RectangleF plot, Axis x, Axis y);
    }

    public abstract class XYScatterSeries : Series
    {
        public List<double> XValues { get; } = new List<double>();
        public bool UseXValues { get; set; }

        public void AddXY(double value, double x)
        {
            Values.Add(value);
            XValues.Add(x);
        }
    }

    public class LineSeries : XYScatterSeries
    {
        static readonly Color[] palette = { Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown };
        static int made;

        // Each new line takes the next colour of the palette.
        public LineSeries()
        {
            LineBorder.Color = palette[made++ % palette.Length];
        }

        public SeriesLineBorder LineBorder { get; } = new SeriesLineBorder();
        /// <summary>
        /// Draw never reads Shadow, so this stub draws no shadow, unlike the library, which draws
        /// one for a Type other than None.
        /// </summary>
        public SeriesShadow Shadow { get; } = new SeriesShadow();

        internal override void Draw(Graphics g, RectangleF plot, Axis x, Axis y)
        {
            // X always comes from XValues, whatever UseXValues says; in the library, false spaces
            // the points by their index instead.
            var points = new PointF[Math.Min(Values.Count, XValues.Count)];
            for (int i = 0; i < points.Length; i++)
                points[i] = new PointF(x.Map(XValues[i], plot.Left, plot.Right), y.Map(Values[i], plot.Bottom, plot.Top));
            using (var pen = new Pen(LineBorder.Color, 2))
                if (points.Length > 1)
                    g.DrawLines(pen, points);
                else if (points.Length == 1)
                    g.DrawEllipse(pen, points[0].X - 1, points[0].Y - 1, 2, 2);
        }
    }

    public class BarSeries : Series
    {
        public FillEffect BarFillEffect { get; } = new FillEffect { Color = Color.SteelBlue };
        public float WidthPercent { get; set; } = 70;

        public void Add(double value) => Values.Add(value);

        // One slot per value; each bar rises from the axis Min and is cut at Max.
        internal override void Draw(Graphics g, RectangleF plot, Axis x, Axis y)
        {
            float slot = plot.Width / Math.Max(1, Values.Count), width = slot * WidthPercent / 100;
            using (var brush = new SolidBrush(BarFillEffect.Color))
                for (int i = 0; i < Values.Count; i++)
                {
                    float top = Math.Max(plot.Top, Math.Min(plot.Bottom, y.Map(Values[i], plot.Bottom, plot.Top)));
                    var bar = new RectangleF(plot.Left + slot * i + (slot - width) / 2, top, width, plot.Bottom - top);
                    g.FillRectangle(brush, bar);
                    g.DrawRectangle(Pens.Black, bar.X, bar.Y, bar.Width, bar.Height);
                }
        }
    }
}
