// Stand-in for the charting component's fill effect (see the README): the colour that walls, bars
// and label text are filled with.
using System.Drawing;

namespace Xceed.Chart.GraphicsCore
{
    public class FillEffect
    {
        public Color Color { get; set; }
    }
}
