// Stand-in for the charting component's labels (see the README): a text drawn in its colour and
// font at its margins, in percent of the control's width and height.
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Standard
{
    public enum HorzAlign
    {
        Left,
    }

    public class LabelInteractivity
    {
        public string Tooltip { get; set; } = "";
    }

    public class LabelTextProps
    {
        public HorzAlign HorzAlign { get; set; }
        public FillEffect FillEffect { get; } = new FillEffect { Color = Color.Black };
        public Font Font { get; set; } = new Font(FontFamily.GenericSansSerif, 12);
    }

    public class ChartLabel
    {
        public string Text { get; set; } = "";
        public LabelInteractivity Interactivity { get; } = new LabelInteractivity();
        public LabelTextProps TextProps { get; } = new LabelTextProps();
        public float HorizontalMargin { get; set; }
        public float VerticalMargin { get; set; }

        internal void Draw(Graphics g, Size size)
        {
            using (var brush = new SolidBrush(TextProps.FillEffect.Color))
                g.DrawString(Text, TextProps.Font, brush, size.Width * HorizontalMargin / 100, size.Height * VerticalMargin / 100);
        }
    }
}
