/*
 * Each test renders one 3D-shape scene and passes Check the x of each shape's column with a colour
 * test. Check counts matching pixels in a full-height strip around that x, and for solid bodies it
 * also counts yellow border pixels. It then requires every pixel of the left 85 columns, the top
 * 90 rows and the bottom 85 rows to be exactly white.
 */
using System;
using System.Drawing;
using Xunit;

namespace Xceed.Chart.GraphicsGL.Tests
{
  // The example's scenes of the 3D shapes (400×300): round the column of each shape's centre, its
  // body in its colour with its yellow border (or its lines or points in their colour), and nothing
  // left of, above or below the shapes.
  public class Shapes3DTests
  {
    /// <summary>
    /// A channel counts as dominant when it exceeds twice each other channel plus 40; Magenta and
    /// Cyan need two such channels over the third. For example (200, 60, 60) is Red, since 200 &gt;
    /// 2 × 60 + 40 = 160.
    /// </summary>
    static readonly Func<Color, bool> Red = c => c.R > 2 * c.G + 40 && c.R > 2 * c.B + 40,
      Green = c => c.G > 2 * c.R + 40 && c.G > 2 * c.B + 40, Blue = c => c.B > 2 * c.R + 40 && c.B > 2 * c.G + 40,
      Magenta = c => c.R > 2 * c.G + 40 && c.B > 2 * c.G + 40, Cyan = c => c.G > 2 * c.R + 40 && c.B > 2 * c.R + 40,
      Yellow = c => c.R > 200 && c.G > 200 && c.B < 80;

    [Fact]
    public void BarsDraw() => Check("bars", true, (126, Red), (200, Green), (278, Blue));

    [Fact]
    public void PyramidsDraw() => Check("pyramids", true, (128, Red), (197, Green), (277, Blue));

    [Fact]
    public void ConesAndCylinderDraw() => Check("cones", true, (120, Red), (172, Green), (227, Blue), (287, Magenta));

    [Fact]
    public void SpheresDraw() => Check("spheres", true, (120, Red), (172, Green), (227, Blue), (287, Magenta));

    [Fact]
    public void PiesAndTorusDraw() => Check("pies", true, (122, Red), (195, Green), (278, Blue));

    [Fact]
    public void LinesAndPointsDraw() => Check("lines", false, (120, Red), (172, Green), (225, Blue), (289, Magenta));

    [Fact]
    public void SurfacesDraw() => Check("surfaces", true, (115, Red), (156, Green), (199, Blue), (245, Magenta), (293, Cyan));

    static void Check(string scene, bool bBodies, params (int x, Func<Color, bool> body)[] shapes)
    {
      using (Bitmap bitmap = Render.Scene(scene))
      {
        foreach (var shape in shapes)
        {
          // The strip starts at x - 8 and is 17 columns wide, so x is its centre. Lines and points
          // need only 60 matching pixels against the bodies' 300, and they skip the border check.
          Assert.True(Count(bitmap, new Rectangle(shape.x - 8, 0, 17, 300), shape.body) > (bBodies ? 300 : 60), scene + " body at " + shape.x);
          Assert.True(!bBodies || Count(bitmap, new Rectangle(shape.x - 8, 0, 17, 300), Yellow) > 20, scene + " border at " + shape.x);
        }
        Func<Color, bool> drawn = c => c.ToArgb() != Color.White.ToArgb();
        Assert.Equal(0, Count(bitmap, new Rectangle(0, 0, 85, 300), drawn) + Count(bitmap, new Rectangle(0, 0, 400, 90), drawn)
          + Count(bitmap, new Rectangle(0, 215, 400, 85), drawn));
      }
    }

    static int Count(Bitmap bitmap, Rectangle rect, Func<Color, bool> match)
    {
      int n = 0;
      for (int x = rect.Left; x < rect.Right; x++)
        for (int y = rect.Top; y < rect.Bottom; y++)
          if (match(bitmap.GetPixel(x, y)))
            n++;
      return n;
    }
  }
}
