// Stand-in for the charting component's axes (see the README): one scale per axis, seen as
// DateTimeScale (OLE dates, in days) or NumericScale; the axis draws its ticks and their values.
using System;
using System.Drawing;

namespace Xceed.Chart.Core
{
    public enum AxisScaleMode
    {
        Default,
        Custom,
    }

    public enum ValueFormat
    {
        Number,
        Time,
    }

    public enum MajorTickModeDateTime
    {
        Custom,
    }

    public enum RulerPagingMode
    {
        Custom,
    }

    public enum AxisPredefinedPosition
    {
        AtMinimum,
    }

    public class AxisScale
    {
        public int MinorTickCount { get; set; }
    }

    public class AxisScaleValue : AxisScale
    {
        public bool AutoMin { get; set; }
        public bool AutoMax { get; set; }
        public bool RoundToTickMin { get; set; }
        public bool RoundToTickMax { get; set; }
        public double Min { get; set; }
        public double Max { get; set; }
    }

    public class DateTimeAxisScale : AxisScaleValue
    {
        // A step of a day until the program sets its own, so that stepping along the scale ends.
        public TimeSpan CustomStep { get; set; } = TimeSpan.FromDays(1);
        public MajorTickModeDateTime MajorTickMode { get; set; }
    }

    public class AxisValueFormatting
    {
        public ValueFormat Format { get; set; }
    }

    public class AxisRuler
    {
        public RulerPagingMode PagingMode { get; set; }
        public double PageSize { get; set; }
    }

    public class Axis
    {
        readonly DateTimeAxisScale scale = new DateTimeAxisScale();
        // Major ticks drawn as lines across the plot.
        internal bool MajorGrid;

        public AxisScaleMode ScaleMode { get; set; }
        public AxisValueFormatting ValueFormatting { get; } = new AxisValueFormatting();
        public DateTimeAxisScale DateTimeScale => scale;
        public AxisScaleValue NumericScale => scale;
        public AxisRuler Ruler { get; } = new AxisRuler();
        public AxisPredefinedPosition PredefinedPosition { get; set; }
        public bool Visible { get; set; } = true;

        public void SetMajorShowAtWall(ChartWallType wall, bool show) => MajorGrid = show;

        // Position of a value between from (at Min) and to (at Max).
        internal float Map(double value, float from, float to)
        {
            double span = scale.Max - scale.Min;
            return (float)Math.Max(-1e6, Math.Min(1e6, from + (value - scale.Min) / (span == 0 ? 1 : span) * (to - from)));
        }

        // Ticks every CustomStep from Min on a time axis, else five steps from Min to Max.
        internal void Draw(Graphics g, RectangleF plot, Font font, bool horizontal)
        {
            double step = ValueFormatting.Format == ValueFormat.Time ? scale.CustomStep.TotalDays : (scale.Max - scale.Min) / 5;
            if (!Visible || !(step > 0)) return;
            int count = (int)Math.Min(1000, (scale.Max - scale.Min) / step + 1e-9);
            for (int i = 0; i <= count; i++)
            {
                double value = scale.Min + i * step;
                string text = ValueFormatting.Format == ValueFormat.Time ? DateTime.FromOADate(value).ToString("HH:mm") : value.ToString("0.##");
                SizeF size = g.MeasureString(text, font);
                if (horizontal)
                {
                    float x = Map(value, plot.Left, plot.Right);
                    g.DrawLine(MajorGrid ? Pens.Silver : Pens.Black, x, MajorGrid ? plot.Top : plot.Bottom, x, plot.Bottom + 3);
                    g.DrawString(text, font, Brushes.Black, x - size.Width / 2, plot.Bottom + 3);
                }
                else
                {
                    float y = Map(value, plot.Bottom, plot.Top);
                    g.DrawLine(MajorGrid ? Pens.Silver : Pens.Black, plot.Left - 3, y, MajorGrid ? plot.Right : plot.Left, y);
                    g.DrawString(text, font, Brushes.Black, plot.Left - 3 - size.Width, y - size.Height / 2);
                }
            }
        }
    }
}
