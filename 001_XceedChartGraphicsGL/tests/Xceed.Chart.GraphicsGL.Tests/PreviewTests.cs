/*
 * Renders the example's preview scene at 400 x 300 and checks sampled pixels against colour ranges
 * rather than exact values: a light top and a darker, bluish bottom for the background gradient,
 * each shape's dominant channel, and equal grey channels on the wall and floor.
 */
using System.Drawing;
using Xunit;

namespace Xceed.Chart.GraphicsGL.Tests
{
  public class PreviewTests
  {
    [Fact]
    public void PreviewSceneDrawsItsShapesFloorAndWallOnItsBackgroundGradient()
    {
      using (Bitmap bitmap = Render.Scene("preview"))
      {
        Color top = bitmap.GetPixel(200, 2), bottom = bitmap.GetPixel(200, 297);
        Assert.True(top.B > 240 && top.R > 240);
        Assert.True(bottom.R < 200 && bottom.B > bottom.R);
        // The red pyramid, the green sphere and the blue bar before the grey wall, on the grey floor.
        Color pyramid = bitmap.GetPixel(120, 150), sphere = bitmap.GetPixel(200, 140), bar = bitmap.GetPixel(280, 140);
        Assert.True(pyramid.R > 150 && pyramid.G < 30 && pyramid.B < 30);
        Assert.True(sphere.G > 80 && sphere.R < 40 && sphere.B < 40);
        Assert.True(bar.B > 120 && bar.R < 30 && bar.G < 30);
        foreach (Color grey in new[] { bitmap.GetPixel(180, 100), bitmap.GetPixel(220, 220) })
          Assert.True(grey.R > 120 && grey.R == grey.G && grey.G == grey.B);
      }
    }
  }
}
