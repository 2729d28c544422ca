// Stand-in for the parts of the chart control of the log graphs window (see the README): axes,
// walls, panel, legend and text blocks. Only the axis range and the date label format act;
// the rest are plain properties that the designer sets.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Steema.TeeChart
{
    public class Aspect
    {
        public double ElevationFloat { get; set; }
        public double RotationFloat { get; set; }
        public bool View3D { get; set; }
    }

    public class Axes
    {
        public Axis Bottom { get; } = new Axis();
        public Axis Depth { get; } = new Axis();
        public Axis DepthTop { get; } = new Axis();
        public Axis Left { get; } = new Axis();
        public Axis Right { get; } = new Axis();
        public Axis Top { get; } = new Axis();
    }

    public class Axis
    {
        public bool Automatic { get; set; }
        public AxisGrid Grid { get; } = new AxisGrid();
        public AxisLabels Labels { get; } = new AxisLabels();
        public Drawing.TextShape Title { get; } = new Drawing.TextShape();

        /// <summary>
        /// The range shown, for the X axis in OLE Automation dates; set from the data on Update.
        /// </summary>
        public double Minimum { get; set; }
        public double Maximum { get; set; }
    }

    public class AxisGrid
    {
        public DashStyle Style { get; set; }
        public double ZPosition { get; set; }
    }

    public class AxisLabels : Drawing.TextShape
    {
        public string DateTimeFormat { get; set; } = "";
    }

    public class Legend : Drawing.TextShape
    {
        public Drawing.TextShape Title { get; } = new Drawing.TextShape();
    }

    public class ChartPanel : Drawing.Shape
    {
        public double MarginBottom { get; set; }
        public double MarginRight { get; set; }
        public double MarginTop { get; set; }
    }

    public class Walls
    {
        public Wall Back { get; } = new Wall();
        public Wall Bottom { get; } = new Wall();
        public Wall Left { get; } = new Wall();
        public Wall Right { get; } = new Wall();
    }

    public class Wall : Drawing.Shape
    {
        public bool AutoHide { get; set; }
    }
}

namespace Steema.TeeChart.Drawing
{
    public class Shape
    {
        public bool Visible { get; set; } = true;
        public Shadow Shadow { get; } = new Shadow();
        public ChartPen Pen { get; } = new ChartPen();
    }

    public class TextShape : Shape
    {
        public ChartFont Font { get; } = new ChartFont();
        public string[] Lines { get; set; }
    }

    public class ChartFont
    {
        public bool Bold { get; set; }
        public GraphicsUnit Unit { get; set; }
        public Shadow Shadow { get; } = new Shadow();
    }

    public class ChartPen
    {
        public bool Visible { get; set; } = true;
    }

    public class Shadow
    {
        public bool Visible { get; set; }
    }
}
