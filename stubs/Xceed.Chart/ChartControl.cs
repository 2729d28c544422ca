// Stand-in for the charting component's control (see the README): holds a page's charts and
// labels and draws them with System.Drawing; State saves and loads them.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart
{
    using Xceed.Chart.Core;
    using Xceed.Chart.Standard;

    public class ChartControl : Control
    {
        public ChartControl()
        {
            State = new ChartState(this);
            BackColor = Color.White;
            DoubleBuffered = true;
            ResizeRedraw = true;
        }

        public List<Chart> Charts { get; } = new List<Chart>();
        public List<ChartLabel> Labels { get; } = new List<ChartLabel>();
        public ChartState State { get; }

        // The charts stand side by side with their bottoms in line, each with room on its left for
        // the Y axis values and below for the X axis values; the labels go over them.
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            const int yRoom = 44, xRoom = 20, top = 10;
            float fixedWidth = 0, shared = 0, x = 0;
            foreach (Chart chart in Charts)
                if (chart.Width > 0) fixedWidth += chart.Width; else shared++;
            float width = ClientSize.Width - yRoom * Charts.Count - top, height = ClientSize.Height - xRoom - top;
            foreach (Chart chart in Charts)
            {
                float w = width * (chart.Width > 0 ? chart.Width : Math.Max(0, 100 - fixedWidth) / shared) / 100;
                float h = height * (chart.Height > 0 ? chart.Height : 100) / 100;
                x += yRoom;
                if (w >= 1 && h >= 1)
                    chart.Draw(e.Graphics, new RectangleF(x, top + height - h, w, h), Font);
                x += w;
            }
            foreach (ChartLabel label in Labels)
                label.Draw(e.Graphics, ClientSize);
        }
    }
}
