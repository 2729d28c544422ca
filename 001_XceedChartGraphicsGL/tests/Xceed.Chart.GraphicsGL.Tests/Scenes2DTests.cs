using System;
using System.Drawing;
using Xunit;

namespace Xceed.Chart.GraphicsGL.Tests
{
  // The 2D jobs, through the example's scenes (see Scenes2D.cs for where they draw what).
  public class Scenes2DTests
  {
    // R(ed), W(hite), B(lue) or ? (anything else).
    static string Kind(Color c)
    {
      if (c.R > 120 && c.G < 60 && c.B < 60) return "R";
      if (c.R > 230 && c.G > 230 && c.B > 230) return "W";
      return c.B > 200 && c.R < 60 ? "B" : "?";
    }

    static void Near(Color expected, Color actual)
    {
      Assert.True(Math.Abs(expected.R - actual.R) + Math.Abs(expected.G - actual.G) + Math.Abs(expected.B - actual.B) < 30, expected + " != " + actual);
    }

    // The box of the dark pixels in the area (the grey ones too with bGrey).
    static Rectangle Ink(Bitmap b, int x, int y, int w, int h, bool bGrey = false)
    {
      Rectangle ink = Rectangle.Empty;
      for (int i = x; i < x + w; i++)
        for (int j = y; j < y + h; j++)
        {
          Color c = b.GetPixel(i, j);
          if (c.R + c.G + c.B < (bGrey ? 500 : 300))
            ink = ink.IsEmpty ? new Rectangle(i, j, 1, 1) : Rectangle.Union(ink, new Rectangle(i, j, 1, 1));
        }
      return ink;
    }

    [Fact]
    public void ShapesAndMarkersFillTheirOutlinesAndDrawTheirBorders()
    {
      using (Bitmap b = Render.Scene("shapes"))
      {
        // What lies up and left, and down and left, of each shape's centre (3D row, then 2D).
        string[] corners = { "RR", "WW", "WW", "WW", "WW", "WW", "RR", "RR", "WW", "WW", "WW", "WW", "WR", "RW" };
        for (int i = 0; i < 14; i++)
        {
          int x = 29 + 57 * (i % 7), y = (i < 7) ? 75 : 225, d = (i == 6) ? 16 : 22;
          Assert.Equal("R" + corners[i], Kind(b.GetPixel(x, y)) + Kind(b.GetPixel(x - d, y - d)) + Kind(b.GetPixel(x - d, y + d)));
        }
        // The star points up; the borders are blue.
        Assert.Equal("RW", Kind(b.GetPixel(257, 55)) + Kind(b.GetPixel(257, 95)));
        Assert.Equal("BBB", Kind(b.GetPixel(4, 75)) + Kind(b.GetPixel(5, 225)) + Kind(b.GetPixel(29, 249)));
      }
    }

    [Fact]
    public void FramesDrawBevelsBordersAndImageFrames()
    {
      using (Bitmap b = Render.Scene("frames"))
      {
        Color light = Color.FromArgb(63, 255, 63), dark = Color.FromArgb(0, 44, 0);
        Color[] outsideIn = { light, light, Color.Yellow, Color.Yellow, Color.Yellow, dark, dark, Color.Black, Color.White };
        for (int i = 0; i < outsideIn.Length; i++)
        {
          Near(outsideIn[i], b.GetPixel(i, 150));
          Near(outsideIn[i], b.GetPixel(200, i));
        }
        // The raised bevel is shaded at the right, the sunken one lit.
        Near(dark, b.GetPixel(399, 150));
        Near(light, b.GetPixel(394, 150));

        // The band round the image frame, up to its end and round the rounded corner (where the
        // corner's texture must not wrap), the tube with its light effect, the middle, the shadow
        // under the tube.
        Near(Color.Orange, b.GetPixel(45, 150));
        Near(Color.White, b.GetPixel(363, 150));
        Near(Color.Orange, b.GetPixel(55, 57));
        Near(Color.Blue, b.GetPixel(56, 150));
        Near(Color.FromArgb(110, 110, 255), b.GetPixel(62, 150));
        Near(Color.White, b.GetPixel(200, 150));
        Assert.True(b.GetPixel(200, 238).R < 200);

        // The band covers the pixels that GDI fills for its rectangle (40, 40, 320, 220): columns
        // 40 to 359 and rows 40 to 259.
        Near(Color.Orange, b.GetPixel(40, 40));
        Near(Color.Orange, b.GetPixel(359, 259));
        Near(Color.White, b.GetPixel(39, 150));
        Near(Color.White, b.GetPixel(200, 39));
        Near(Color.White, b.GetPixel(360, 150));
        Near(Color.White, b.GetPixel(200, 260));
      }
    }

    [Fact]
    public void BackgroundsFillTheSurface()
    {
      using (Bitmap b = Render.Scene("background-plain"))
        Near(Color.Green, b.GetPixel(200, 150));
      using (Bitmap b = Render.Scene("background-gradient"))
      {
        Near(Color.Red, b.GetPixel(0, 150));
        Near(Color.FromArgb(127, 0, 128), b.GetPixel(200, 10));
        Near(Color.Blue, b.GetPixel(399, 290));
      }
      using (Bitmap b = Render.Scene("background-texture"))
      {
        Near(Color.Red, b.GetPixel(100, 75));
        Near(Color.Lime, b.GetPixel(300, 75));
        Near(Color.Blue, b.GetPixel(100, 225));
        Near(Color.Yellow, b.GetPixel(300, 225));
      }
      using (Bitmap b = Render.Scene("background-imageframe"))
      {
        Near(Color.Orange, b.GetPixel(1, 1));
        Near(Color.Orange, b.GetPixel(200, 150));
        Assert.Equal("B", Kind(b.GetPixel(200, 2)));
      }
    }

    [Fact]
    public void BackplanesDrawTheirStylesAndFrames()
    {
      using (Bitmap b = Render.Scene("backplanes"))
      {
        for (int i = 0; i < 6; i++)
          Near(Color.LightBlue, b.GetPixel(65 + 130 * (i % 3), 75 + 150 * (i / 3)));
        // The rectangle's bevel frame and border; the ellipse's empty corner; the circle above
        // its bounds; the cut-edge rectangle's border and empty corner, and the smooth-edge one's.
        Assert.True(b.GetPixel(17, 75).R < 200);
        Near(Color.Black, b.GetPixel(19, 75));
        Near(Color.White, b.GetPixel(145, 46));
        Near(Color.LightBlue, b.GetPixel(325, 25));
        Near(Color.Black, b.GetPixel(12, 225));
        Near(Color.White, b.GetPixel(14, 195));
        Near(Color.White, b.GetPixel(144, 195));
        // The shadow of the one drawn through a texture.
        Near(Color.FromArgb(127, 127, 127), b.GetPixel(380, 225));
      }
    }

    [Fact]
    public void FillEffectsBecomeCachedTexturesAndDynamicTexturesReupload()
    {
      using (Bitmap b = Render.Scene("textures"))
      {
        Assert.Equal("RB", Kind(b.GetPixel(60, 80)) + Kind(b.GetPixel(60, 220)));
        Near(Color.Red, b.GetPixel(150, 150));
        Near(Color.Red, b.GetPixel(250, 150));
        Near(Color.Lime, b.GetPixel(350, 150));
      }
    }

    [Fact]
    public void TextsAreMeasuredAlignedAndDrawn()
    {
      using (Bitmap b = Render.Scene("texts"))
      {
        // The glyph text kerns its pairs, so it ends well inside its backplane, which is measured
        // without kerning.
        int nBackplaneEnd = 10;
        while (b.GetPixel(nBackplaneEnd, 12).ToArgb() == Color.Yellow.ToArgb())
          nBackplaneEnd++;
        Rectangle ink = Ink(b, 10, 10, 200, 30);
        Assert.InRange(ink.Left, 12, 18);
        Assert.InRange(nBackplaneEnd - ink.Right, 8, 20);

        ink = Ink(b, 100, 85, 200, 55);
        Assert.InRange(ink.Left + ink.Right, 398, 406);
        Assert.InRange(ink.Height, 30, 45);
        Assert.InRange(Ink(b, 300, 145, 100, 30).Right, 385, 391);
        // The text with a shadow, which reaches further right and down.
        ink = Ink(b, 140, 215, 120, 35);
        Rectangle shadow = Ink(b, 140, 215, 120, 35, true);
        Assert.InRange(ink.Left + ink.Right, 396, 408);
        Assert.True(shadow.Right - ink.Right >= 2 && shadow.Bottom - ink.Bottom >= 2);
        ink = Ink(b, 360, 180, 40, 115);
        Assert.True(ink.Height > 2 * ink.Width && ink.Bottom <= 291);
        Assert.InRange(Ink(b, 0, 255, 200, 35).Left, 10, 20);
      }
    }

    // A new 2D scale makes the fonts again, so the first line of text grows with it.
    [Fact]
    public void TextsFollowTheDevicesScale()
    {
      using (Bitmap b1 = new Bitmap(400, 300, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
      using (Bitmap b2 = new Bitmap(400, 300, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
      {
        GLDevice device = GLExample.Scenes.All["texts"]();
        device.RenderToBitmap(b1);
        device.Scale2DObjects = 1.5f;
        device.RenderToBitmap(b2);
        device.Dispose();
        Assert.InRange(Ink(b2, 0, 0, 400, 45).Width, Ink(b1, 0, 0, 400, 45).Width * 4 / 3, 300);
      }
    }
  }
}
