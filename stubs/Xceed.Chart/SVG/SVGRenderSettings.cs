// Stand-in for the charting component's SVG output (see the README): the settings a device
// writes an SVG document with. The devices here write no SVG, so it holds none.
namespace Xceed.Chart.GraphicsCore.SVG
{
    public class SVGRenderSettings
    {
    }
}
