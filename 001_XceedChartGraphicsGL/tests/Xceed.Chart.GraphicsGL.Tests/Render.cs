using System.Drawing;
using System.Drawing.Imaging;
using GLExample;

namespace Xceed.Chart.GraphicsGL.Tests
{
  // Renders the example's scenes through RenderToBitmap, as the charting core does.
  static class Render
  {
    public static Bitmap Scene(string name, int width = 400, int height = 300)
    {
      Bitmap bitmap = new Bitmap(width, height, PixelFormat.Format24bppRgb);
      GLDevice device = Scenes.All[name]();
      device.RenderToBitmap(bitmap);
      device.Dispose();
      return bitmap;
    }
  }
}
