// Stand-in for the line series of the chart control of the log graphs window (see the README):
// the points of one line, its title and colour, and which point lies under the mouse.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Steema.TeeChart.Styles
{
    public class Series
    {
        private Color color;
        internal TChart Chart;
        internal readonly List<double> YValues = new List<double>();

        public ValueList XValues { get; } = new ValueList();
        public string Title { get; set; }

        public Color Color
        {
            get => color;
            set
            {
                color = value;
                Chart?.Invalidate();
            }
        }

        public SeriesPoint this[int index] => new SeriesPoint { X = XValues[index], Y = YValues[index] };

        public void Add(DateTime[] x, double[] y)
        {
            for (int i = 0; i < x.Length; i++)
            {
                XValues.Add(x[i].ToOADate());
                YValues.Add(y[i]);
            }
        }

        /// <summary>
        /// Returns the index of the point nearest to p on the first drawn segment that passes
        /// within 3 pixels of p, or -1.
        /// </summary>
        public int Clicked(Point p)
        {
            for (int i = 0; Chart != null && i < XValues.Count; i++)
            {
                PointF a = Chart.ToScreen(XValues[i], YValues[i]);
                PointF b = i + 1 < XValues.Count ? Chart.ToScreen(XValues[i + 1], YValues[i + 1]) : a;
                float dx = b.X - a.X, dy = b.Y - a.Y, len = dx * dx + dy * dy;
                float t = len == 0 ? 0 : Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len));
                float ex = a.X + t * dx - p.X, ey = a.Y + t * dy - p.Y;
                if (ex * ex + ey * ey <= 9)
                    return t <= 0.5 ? i : i + 1;
            }
            return -1;
        }
    }

    public class FastLine : Series
    {
        public bool DrawAllPoints { get; set; } = true;
    }

    public class ValueList : List<double>
    {
        public bool DateTime { get; set; }
    }

    public struct SeriesPoint
    {
        public double X;
        public double Y;
    }
}
