// The scenes of the device's own jobs (image map, gray, print, tiles, transparency, display).
using System.Drawing;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;

namespace GLExample
{
  // An object of a chart, which the image map leads back to.
  public class Sink : IObjectEventSink
  {
    public string Name;
    public override string ToString() { return Name; }
  }

  public static partial class Scenes
  {
    public static readonly Sink Background = new Sink { Name = "background" }, Left = new Sink { Name = "left" }, Right = new Sink { Name = "right" };
    static readonly FillEffectBase White = new FillEffectBase(Color.White), Red = new FillEffectBase(Color.Red), Blue = new FillEffectBase(Color.Blue);

    // A white background with a red rectangle on the left, and on the right a blue one made of
    // 16 x 10 cells, each a part (ID) of its object; the image map tells all of them apart.
    static partial void AddDeviceJobs()
    {
      Add("device", d =>
      {
        Size size = d.m_RenderSurface.SurfaceDimensions;
        float w = size.Width / 40f, h = size.Height / 30f;
        d.Camera.Activate(null, false, false);
        d.SetEventSinkBackground(Background);
        d.BackgroundRenderer.RenderBackground(White, null);
        d.Activate2DRendering();
        d.Activate2DPolygons(false);
        Rect(d, Left, 0, Red, 2 * w, 3 * h, 16 * w, 24 * h);
        for (int i = 0; i < 160; i++)
          Rect(d, Right, i, Blue, (20 + i % 16) * w, (3 + i / 16 * 2.4f) * h, w, 2.4f * h);
        d.Deactivate2DPolygons();
        d.Deactivate2DRendering();
      });
    }

    static void Rect(SceneDevice d, IObjectEventSink sink, int nID, FillEffectBase fe, float x, float y, float w, float h)
    {
      d.SetEventSink(sink, nID);
      d.ActivateFillEffect(fe);
      d.Quad.v1 = new Vector(x, y, 0);
      d.Quad.v2 = new Vector(x, y + h, 0);
      d.Quad.v3 = new Vector(x + w, y + h, 0);
      d.Quad.v4 = new Vector(x + w, y, 0);
      d.Quad.Render();
    }
  }
}
