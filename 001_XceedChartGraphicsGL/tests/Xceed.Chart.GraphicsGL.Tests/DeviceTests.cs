/*
 * Checks GLDevice's own jobs on one fixed scene. Each test builds a fresh device through
 * Scenes.All and disposes it once the result is read. Image-map tests call CreateImageMap and then
 * UpdateImageMap at the scene's size before asking m_ImageMap for the object under a point or a
 * colour. Render tests draw into a Bitmap, a control or a window surface and read pixels back.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using GLExample;
using Xceed.Chart.Geometry;
using Xceed.Chart.GraphicsCore;
using Xunit;

namespace Xceed.Chart.GraphicsGL.Tests
{
  // The device's own jobs on the example's "device" scene (400 x 300): a red rectangle at
  // (20, 30)-(180, 270), blue cells of 10 x 24 from (200, 30), 16 to a row, on white.
  public class DeviceTests
  {
    static GLDevice Device()
    {
      return Scenes.All["device"]();
    }

    static void AssertColor(Color expected, Color actual)
    {
      // Comparing ToArgb values matters: Color.Equals also compares names, so Color.Red would not
      // equal a pixel of the same value read back by GetPixel.
      Assert.Equal(expected.ToArgb(), actual.ToArgb());
    }

    [Fact]
    public void ImageMapLeadsAPixelBackToItsObject()
    {
      GLDevice device = Device();
      device.CreateImageMap();
      device.UpdateImageMap(new Size(400, 300));
      // (100, 150) lies in the red rectangle. For (255, 65) the cells give column (255 - 200) / 10
      // = 5 and row (65 - 30) / 24 = 1, so the ID is 1 × 16 + 5 = 21. x = 190 falls in the gap
      // between the rectangle and the cells.
      Assert.Same(Scenes.Left, device.m_ImageMap.GetObjectFromPoint(new Point(100, 150), out int nID));
      Assert.Same(Scenes.Right, device.m_ImageMap.GetObjectFromPoint(new Point(255, 65), out nID));
      Assert.Equal(21, nID);
      Assert.Same(Scenes.Background, device.m_ImageMap.GetObjectFromPoint(new Point(190, 150), out nID));
      device.Dispose();
    }

    // A bar that fills the 3D view kept inside a frame 50 pixels wide: the image map, made before
    // any render, keeps the view inside the frame too (the bar spans 118 to 282 across).
    [Fact]
    public void ImageMapKeepsTheViewInsideTheFrame()
    {
      FillEffectBase red = new FillEffectBase(Color.Red);
      GLDevice device = new SceneDevice { Scene = d =>
      {
        // The background and its 50-pixel black border are drawn under a camera activated with no
        // view. The bar then goes under a head-on view with no rotation, elevation or perspective.
        d.Camera.Activate(null, false, false);
        d.SetEventSinkBackground(Scenes.Background);
        d.BackgroundRenderer.RenderBackground(new FillEffectBase(Color.White), new Frame { m_Border = new LinePropertiesBase(Color.Black, 50) });
        d.Camera.m_vecSceneDimensions = new Vector(80, 40, 40);
        d.Camera.Activate(new ViewBase { m_fRotation = 0, m_fElevation = 0, m_fPerspective = 0 }, true, false);
        d.ActivatePolygonRendering();
        d.SetEventSink(Scenes.Left, 0);
        d.ActivateFillEffect(red);
        d.Bar.Center = new Vector(0, 0, 0);
        d.Bar.Dimensions = new Vector(80, 40, 40);
        d.Bar.Render();
        d.DeactivatePolygonRendering();
      } };
      device.CreateImageMap();
      device.UpdateImageMap(new Size(400, 300));
      // x = 270 lies inside the bar's span. x = 300 is past the bar but still inside the frame's
      // inner edge at 400 - 50 = 350, so it hits the background sink.
      Assert.Same(Scenes.Left, device.m_ImageMap.GetObjectFromPoint(new Point(270, 150), out int nID));
      Assert.Same(Scenes.Background, device.m_ImageMap.GetObjectFromPoint(new Point(300, 150), out nID));
      device.Dispose();
    }

    // The colour of part 150 has a red byte of 0x98, which must not sign-extend.
    [Fact]
    public void HtmlMapHasTheAreaOfEachPart()
    {
      GLDevice device = Device();
      device.CreateImageMap();
      device.UpdateImageMap(new Size(400, 300));
      ArrayList shapes = device.m_ImageMap.GetColorToShapeArray(new HTMLMapContext());
      // Part 150 is the cell at row 150 / 16 = 9 and column 6, covering x 260..270 and y 246..270.
      // (265, 260) is inside it, (255, 260) is in the cell to its left and (265, 240) is in the
      // one above.
      foreach (ShapeToSink shape in shapes)
        if (device.m_ImageMap.GetObjectFromColor(shape.m_nColor, out int nID) == Scenes.Right && nID == 150)
          Assert.True(shape.m_Shape.IsVisible(265, 260) && !shape.m_Shape.IsVisible(255, 260) && !shape.m_Shape.IsVisible(265, 240));
      // The loop asserts only when it meets part 150, so this count keeps the test from passing on
      // a map with fewer parts.
      Assert.True(shapes.Count > 150);
      device.Dispose();
    }

    [Fact]
    public void GrayBitmapHasTheLuminanceOfEachColour()
    {
      using (Bitmap bitmap = new Bitmap(400, 300, PixelFormat.Format24bppRgb))
      {
        GLDevice device = Device();
        device.RenderToGrayBitmap(bitmap);
        device.Dispose();
        // Pure red gives 0.299 × 255 ≈ 76 and pure blue 0.114 × 255 ≈ 29, the usual luminance
        // weights; white stays 255.
        AssertColor(Color.FromArgb(76, 76, 76), bitmap.GetPixel(100, 150));
        AssertColor(Color.FromArgb(29, 29, 29), bitmap.GetPixel(300, 150));
        AssertColor(Color.White, bitmap.GetPixel(190, 150));
      }
    }

    [Fact]
    public void ControlPaintsTheRenderedImage()
    {
      using (Form form = new Form { ClientSize = new Size(400, 300) })
      using (Bitmap bitmap = new Bitmap(400, 300))
      {
        Control control = new Control { Dock = DockStyle.Fill };
        form.Controls.Add(control);
        GLDevice device = Device();
        // With true the device paints the control through a bitmap surface. DoEvents below lets
        // the form's pending paint run before DrawToBitmap copies the control.
        device.Init(true, control, control.ClientSize, 24, false);
        form.Show();
        Application.DoEvents();
        control.DrawToBitmap(bitmap, new Rectangle(0, 0, 400, 300));
        device.Dispose();
        AssertColor(Color.Red, bitmap.GetPixel(100, 150));
        AssertColor(Color.Blue, bitmap.GetPixel(300, 150));
        AssertColor(Color.White, bitmap.GetPixel(190, 150));
      }
    }

    [Fact]
    public unsafe void WindowSurfaceShowsTheFrame()
    {
      using (Form form = new Form { ClientSize = new Size(400, 300) })
      {
        Control control = new Control { Dock = DockStyle.Fill };
        form.Controls.Add(control);
        GLDevice device = Device();
        device.Init(false, control, control.ClientSize, 24, false);
        form.Show();
        // Refresh paints the control at once, so the window surface holds the frame before it is
        // read.
        control.Refresh();
        // GetPixelColor fills three bytes, read here in red, green, blue order; stackalloc is why
        // the test is unsafe.
        byte* arrColor = stackalloc byte[3];
        ((GLRenderSurface)device.m_RenderSurface).GetPixelColor(100, 150, arrColor);
        Assert.True(arrColor[0] == 255 && arrColor[1] == 0 && arrColor[2] == 0);
        ((GLRenderSurface)device.m_RenderSurface).GetPixelColor(300, 150, arrColor);
        Assert.True(arrColor[0] == 0 && arrColor[1] == 0 && arrColor[2] == 255);
        device.Dispose();
      }
    }

    [Fact]
    public void PrintingLeavesTheDeviceOnABitmapSurface()
    {
      using (Control control = new Control { Size = new Size(200, 100) })
      using (Bitmap bitmap = new Bitmap(400, 300, PixelFormat.Format24bppRgb))
      {
        GLDevice device = Device();
        device.Init(false, control, control.ClientSize, 24, false);
        device.RenderToBitmapAndLeaveSurface(bitmap);
        Assert.True(device.IsBitmapRenderSurface());
        // The control is 200 x 100 but the bitmap is 400 x 300, so the surface left behind takes
        // the bitmap's size, not the control's.
        Assert.Equal(bitmap.Size, device.m_RenderSurface.SurfaceDimensions);
        device.Dispose();
        AssertColor(Color.Red, bitmap.GetPixel(100, 150));
        AssertColor(Color.Blue, bitmap.GetPixel(300, 150));
      }
    }

    // A bitmap surface that paints a control is made again from its info as a bitmap surface.
    [Fact]
    public void SurfaceInfoOfABitmapSurfaceMakesABitmapSurface()
    {
      using (Control control = new Control { Size = new Size(200, 100) })
      {
        GLDevice device = Device();
        device.Init(true, control, control.ClientSize, 24, false);
        GLRenderSurfaceInfo info = new GLRenderSurfaceInfo();
        ((GLRenderSurface)device.m_RenderSurface).GetSurfaceInfo(ref info);
        GLRenderSurface surface = GLRenderSurface.FromSurfaceInfo(device, ref info);
        Assert.IsType<GLBitmapRenderSurface>(surface);
        surface.Dispose();
        device.Dispose();
      }
    }

    // Tiles of 201 x 151 give the picture that one bitmap gives, with what the GDI device draws
    // (the texts' backplanes and the text over the image) in its place. GL's linear sampling of the
    // turned text may round a level apart where the viewport has moved.
    [Fact]
    public void LargeBitmapRenderedInTilesIsWhole()
    {
      using (Bitmap whole = Render.Scene("texts", 401, 301))
      using (Bitmap tiled = new Bitmap(401, 301, PixelFormat.Format24bppRgb))
      {
        GLDevice device = Scenes.All["texts"]();
        device.RenderLargeBitmapsOnPortions = true;
        device.MaxBitmapWidth = 201;
        device.MaxBitmapHeight = 151;
        // 401 wide in tiles of at most 201 needs at least two columns (201 + 200). 301 high in
        // tiles of at most 151 needs two rows (151 + 150). The seams between tiles are compared
        // against the single-bitmap render.
        device.RenderToBitmap(tiled);
        device.Dispose();
        for (int y = 0; y < 301; y++)
          for (int x = 0; x < 401; x++)
          {
            Color w = whole.GetPixel(x, y), t = tiled.GetPixel(x, y);
            Assert.True(Math.Abs(w.R - t.R) + Math.Abs(w.G - t.G) + Math.Abs(w.B - t.B) <= 3, x + ", " + y + ": " + w + " != " + t);
          }
      }
    }

    [Fact]
    public void TransparentBackgroundGivesAlpha()
    {
      // A 32-bit ARGB bitmap keeps the alpha channel that a 24-bit one would drop. That lets the
      // background read as alpha 0 while the red shape stays opaque.
      using (Bitmap bitmap = new Bitmap(400, 300, PixelFormat.Format32bppArgb))
      {
        GLDevice device = Device();
        device.m_bTransparentBackground = true;
        device.RenderToBitmap(bitmap);
        device.Dispose();
        AssertColor(Color.Red, bitmap.GetPixel(100, 150));
        Assert.Equal(0, bitmap.GetPixel(190, 150).A);
      }
    }
  }
}
