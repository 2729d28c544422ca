// Stand-in for the chart control of the log graphs window (see the README): a Control that draws
// its line series with System.Drawing over a date X axis and a value Y axis, both scaled to the
// data by Update, or to the rectangle that the user drags. The designer-only members are plain
// properties.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Steema.TeeChart
{
    public class TChart : Control
    {
        public TChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            Series = new SeriesCollection(this);
        }

        public Aspect Aspect { get; } = new Aspect();
        public Axes Axes { get; } = new Axes();
        public Drawing.TextShape Header { get; } = new Drawing.TextShape();
        public Drawing.TextShape SubHeader { get; } = new Drawing.TextShape();
        public Drawing.TextShape Footer { get; } = new Drawing.TextShape();
        public Drawing.TextShape SubFooter { get; } = new Drawing.TextShape();
        public Legend Legend { get; } = new Legend();
        public ChartPanel Panel { get; } = new ChartPanel();
        public Walls Walls { get; } = new Walls();
        public SeriesCollection Series { get; }

        public event EventHandler Zoomed;
        public event EventHandler UndoneZoom;

        private Point? dragFrom;
        private Point dragTo;

        /// <summary>
        /// Scales the axes to the data; the chart is redrawn at the next paint, with the label
        /// format that the window sets after this call.
        /// </summary>
        public new void Update()
        {
            ScaleAxes();
            Invalidate();
        }

        private void ScaleAxes()
        {
            var x = Series.SelectMany(s => s.XValues).ToList();
            var y = Series.SelectMany(s => s.YValues).ToList();
            if (x.Count == 0)
                return;
            Axes.Bottom.Minimum = x.Min();
            Axes.Bottom.Maximum = x.Max();
            Axes.Left.Minimum = y.Min();
            Axes.Left.Maximum = y.Max();
        }

        /// <summary>
        /// The plot area has fixed pixel margins and ignores the Panel's MarginTop, MarginRight and
        /// MarginBottom, which in TeeChart set the space around the chart.
        /// </summary>
        private Rectangle PlotArea => new Rectangle(60, 12, Math.Max(1, ClientSize.Width - 100), Math.Max(1, ClientSize.Height - 37));

        internal PointF ToScreen(double x, double y)
        {
            Rectangle r = PlotArea;
            return new PointF(Map(x, Axes.Bottom, r.Left, r.Right), Map(y, Axes.Left, r.Bottom, r.Top));
        }

        private static float Map(double value, Axis axis, float from, float to) =>
            (float)(from + (to - from) * (axis.Maximum > axis.Minimum ? (value - axis.Minimum) / (axis.Maximum - axis.Minimum) : 0.5));

        private static double Unmap(float position, Axis axis, float from, float to) =>
            axis.Minimum + (axis.Maximum - axis.Minimum) * (position - from) / (to - from);

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left)
                dragFrom = dragTo = e.Location;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragFrom == null)
                return;
            dragTo = e.Location;
            Invalidate();
        }

        /// <summary>
        /// A drag to the right and down shows the dragged rectangle; a drag to the left or up
        /// shows the data again.
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragFrom == null || e.Button != MouseButtons.Left)
                return;
            Point a = dragFrom.Value, b = e.Location;
            Rectangle r = PlotArea;
            dragFrom = null;
            Invalidate();
            if (b.X > a.X && b.Y > a.Y)
            {
                double left = Unmap(a.X, Axes.Bottom, r.Left, r.Right), right = Unmap(b.X, Axes.Bottom, r.Left, r.Right);
                double bottom = Unmap(b.Y, Axes.Left, r.Bottom, r.Top), top = Unmap(a.Y, Axes.Left, r.Bottom, r.Top);
                Axes.Bottom.Minimum = left;
                Axes.Bottom.Maximum = right;
                Axes.Left.Minimum = bottom;
                Axes.Left.Maximum = top;
                Zoomed?.Invoke(this, EventArgs.Empty);
            }
            else if (b.X < a.X || b.Y < a.Y)
            {
                Update();
                UndoneZoom?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// This stub draws only the grid, the axis values, the frame, the lines and the drag
        /// rectangle; the header, legend, axis titles, walls and 3D aspect that the designer sets
        /// are never drawn, unlike TeeChart, which draws them.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            Rectangle r = PlotArea;
            int xTicks = Math.Max(1, r.Width / 100), yTicks = Math.Max(1, r.Height / 50);
            using (var grid = new Pen(Color.Silver) { DashStyle = Axes.Bottom.Grid.Style })
            {
                for (int i = 0; i <= xTicks; i++)
                {
                    float px = r.Left + r.Width * i / (float)xTicks;
                    double value = Axes.Bottom.Minimum + (Axes.Bottom.Maximum - Axes.Bottom.Minimum) * i / xTicks;
                    string text = DateTime.FromOADate(value).ToString(Axes.Bottom.Labels.DateTimeFormat);
                    g.DrawLine(grid, px, r.Top, px, r.Bottom);
                    g.DrawString(text, Font, Brushes.Black, px - g.MeasureString(text, Font).Width / 2, r.Bottom + 3);
                }
                for (int i = 0; i <= yTicks; i++)
                {
                    float py = r.Bottom - r.Height * i / (float)yTicks;
                    string text = (Axes.Left.Minimum + (Axes.Left.Maximum - Axes.Left.Minimum) * i / yTicks).ToString("G4");
                    g.DrawLine(grid, r.Left, py, r.Right, py);
                    g.DrawString(text, Font, Brushes.Black, r.Left - g.MeasureString(text, Font).Width - 3, py - Font.Height / 2);
                }
            }
            g.DrawRectangle(Pens.Black, r);
            g.SetClip(r);
            foreach (Styles.Series s in Series)
                if (s.XValues.Count > 1)
                    using (var pen = new Pen(s.Color))
                        g.DrawLines(pen, s.XValues.Select((x, i) => ToScreen(x, s.YValues[i])).ToArray());
            g.ResetClip();
            if (dragFrom != null)
                using (var pen = new Pen(Color.Black) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dot })
                    g.DrawRectangle(pen, Math.Min(dragFrom.Value.X, dragTo.X), Math.Min(dragFrom.Value.Y, dragTo.Y),
                        Math.Abs(dragTo.X - dragFrom.Value.X), Math.Abs(dragTo.Y - dragFrom.Value.Y));
        }
    }

    public class SeriesCollection : Collection<Styles.Series>
    {
        private readonly TChart chart;

        internal SeriesCollection(TChart chart)
        {
            this.chart = chart;
        }

        protected override void InsertItem(int index, Styles.Series item)
        {
            item.Chart = chart;
            base.InsertItem(index, item);
        }
    }
}
