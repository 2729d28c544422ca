// Stand-in for the charting component's chart (see the README): two axes, two walls and the
// series, drawn with System.Drawing into the place that the ChartControl gives it.
using System.Collections.Generic;
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Core
{
    public enum StandardAxis
    {
        PrimaryX,
        PrimaryY,
    }

    public enum ChartWallType
    {
        Left,
        Back,
    }

    public class ChartWall
    {
        public FillEffect FillEffect { get; } = new FillEffect();
    }

    public class Chart
    {
        readonly Axis[] axes = { new Axis(), new Axis() };
        readonly ChartWall[] walls = { new ChartWall(), new ChartWall() };

        public Chart()
        {
            Wall(ChartWallType.Left).FillEffect.Color = Color.LightGray;
            Wall(ChartWallType.Back).FillEffect.Color = Color.White;
        }

        public string Name { get; set; } = "";
        // Percent of the control's width and height; 0 shares out what the other charts leave.
        public float Width { get; set; }
        public float Height { get; set; }
        public List<Series> Series { get; } = new List<Series>();

        public Axis Axis(StandardAxis axis) => axes[(int)axis];

        public ChartWall Wall(ChartWallType wall) => walls[(int)wall];

        // The back wall fills the plot, the left wall is a strip along its left side.
        internal void Draw(Graphics g, RectangleF plot, Font font)
        {
            using (var brush = new SolidBrush(Wall(ChartWallType.Back).FillEffect.Color))
                g.FillRectangle(brush, plot);
            using (var brush = new SolidBrush(Wall(ChartWallType.Left).FillEffect.Color))
                g.FillRectangle(brush, plot.Left, plot.Top, 4, plot.Height);
            Axis(StandardAxis.PrimaryX).Draw(g, plot, font, true);
            Axis(StandardAxis.PrimaryY).Draw(g, plot, font, false);
            var state = g.Save();
            g.IntersectClip(plot);
            foreach (Series series in Series)
                series.Draw(g, plot, Axis(StandardAxis.PrimaryX), Axis(StandardAxis.PrimaryY));
            g.Restore(state);
            g.DrawRectangle(Pens.Gray, plot.X, plot.Y, plot.Width, plot.Height);
        }
    }
}
