// The scenes of the 2D jobs (see Program.cs): shapes and markers, frames, backgrounds, backplanes,
// textures and texts, each drawn through the device's renderers and primitives as the charting
// core draws them.
using System.Drawing;
using System.Drawing.Drawing2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;

namespace GLExample
{
  public static partial class Scenes
  {
    static partial void Add2DShapes()
    {
      AddShapes();
      AddFrames();
      AddBackgrounds();
      AddBackplanes();
      AddTextures();
      AddTexts();
    }

    static void AddShapes()
    {
      // Seven shapes of the 3D scene in a row at the top, seen from the front (3 pixels a unit),
      // and the seven 2D shapes in a row at the bottom: red, with blue borders, 48 pixels wide.
      Add("shapes", d =>
      {
        FillEffectBase fill = new FillEffectBase(Color.Red);
        LinePropertiesBase border = new LinePropertiesBase(Color.Blue, 1);
        GLSmoothEdgeRect smoothEdgeRect = new GLSmoothEdgeRect();
        smoothEdgeRect.Init(d);
        GLAxisParallelPrimitive[] shapes3D = { d.Rectangle, d.Ellipse, d.CutEdgeRect, smoothEdgeRect, d.Star, d.Cross, d.DiagonalCross };
        GLAxisParallelPrimitive[] shapes2D = { d.Rectangle2D, d.Ellipse2D, d.CutEdgeRect2D, d.SmoothEdgeRect2D, d.Diamond2D, d.Triangle2D, d.InvertedTriangle2D };

        d.Camera.Activate(null, false, false);
        d.BackgroundRenderer.RenderBackground(new FillEffectBase(Color.White), null);
        d.Camera.m_vecSceneDimensions = new Vector(100, 0, 0);
        d.Camera.Activate(new ViewBase { m_fRotation = 0, m_fElevation = 0, m_fPerspective = 0 }, false, false);
        d.ActivateLightModel(new LightModel());
        d.ActivatePolygonRendering();
        d.ActivateFillEffect(fill);
        d.ActivateOffsetNF(border);
        for (int i = 0; i < 7; i++)
        {
          shapes3D[i].Center = new Vector(19 * i - 57, 25, 0);
          shapes3D[i].Dimensions = new Vector(16, 16, 0);
          shapes3D[i].Render();
        }
        d.DeactivatePolygonRendering();
        d.ActivateLineRendering();
        d.ActivateLineProperties(border);
        foreach (GLAxisParallelPrimitive shape in shapes3D)
          shape.RenderBorder();
        d.DeactivateLineRendering();

        d.Activate2DRendering();
        d.Camera.Activate(null, false, false);
        d.Activate2DPolygons(false);
        d.ActivateFillEffect(fill);
        for (int i = 0; i < 7; i++)
        {
          shapes2D[i].Center = new Vector(57 * i + 29, 225, 0);
          shapes2D[i].Dimensions = new Vector(48, 48, 0);
          shapes2D[i].Render();
        }
        d.Deactivate2DPolygons();
        d.Activate2DLines(false);
        d.ActivateLineProperties(border);
        foreach (GLAxisParallelPrimitive shape in shapes2D)
          shape.RenderBorder();
        d.Deactivate2DLines();
        d.Deactivate2DRendering();
      });
    }

    static void AddFrames()
    {
      // A standard frame round the surface (green bevels, raised outside and sunken inside,
      // round a yellow gap, and a black border), and in it a blue image frame (a rounded tube
      // with a shadow and a light effect) on an orange band from (40, 40) to (360, 260).
      Add("frames", d =>
      {
        StandardFrameBase frame = new StandardFrameBase { m_Color = Color.Green, m_BevelDistanceColor = Color.Yellow };
        ImageFrameBase imageFrame = new ImageFrameBase { m_FillEffect = new FillEffectBase(Color.Blue), m_BackgroundColor = Color.Orange };
        imageFrame.m_Shadow.m_nType = ShadowType.Solid;

        Begin2D(d, new FillEffectBase(Color.White), frame);
        GLImageFrameRectangle frameRectangle = d.ImageFrameRectangle;
        frameRectangle.m_pImageFrameProperties = imageFrame;
        frameRectangle.m_bDrawFrameBackground = true;
        frameRectangle.m_BackgroundRect = new RectangleF(40, 40, 320, 220);
        frameRectangle.Center = new Vector(195, 145, 0);
        frameRectangle.Dimensions = new Vector(280, 180, 0);
        frameRectangle.Render();
        End2D(d, frame);
      });
    }

    static void AddBackgrounds()
    {
      // A plain colour, a horizontal gradient from red to blue, a picture (red and green over
      // blue and yellow) stretched over the surface and a metal image frame (blue, orange round
      // it). A transparent background is the example's transparent mode.
      Bitmap picture = new Bitmap(2, 2);
      picture.SetPixel(0, 0, Color.Red);
      picture.SetPixel(1, 0, Color.Lime);
      picture.SetPixel(0, 1, Color.Blue);
      picture.SetPixel(1, 1, Color.Yellow);
      ImageFrameBase imageFrame = new ImageFrameBase { m_nType = ImageFrameType.Metal, m_FillEffect = new FillEffectBase(Color.Blue), m_BackgroundColor = Color.Orange };

      Add("background-plain", d => End2D(Begin2D(d, new FillEffectBase(Color.Green), null), null));
      Add("background-gradient", d => End2D(Begin2D(d, new FillEffectBase(Color.Red, Color.Blue, LinearGradientMode.Horizontal), null), null));
      Add("background-texture", d => End2D(Begin2D(d, new FillEffectBase(picture, Color.White), null), null));
      Add("background-imageframe", d => End2D(Begin2D(d, new FillEffectBase(Color.Green), imageFrame), imageFrame));
    }

    static void AddBackplanes()
    {
      // Backplanes of the five styles (a rectangle, an ellipse, a circle, a cut-edge and a
      // smooth-edge rectangle) in light blue with their frames, and a rectangle with a shadow,
      // which is drawn through a texture: each round 100 by 60 pixels, in two rows.
      Add("backplanes", d =>
      {
        Begin2D(d, new FillEffectBase(Color.White), null);
        for (int i = 0; i < 6; i++)
        {
          BackplaneBase backplane = new BackplaneBase { m_bVisible = true, m_nStyle = (BackplaneStyle)(i % 5), m_FillEffect = new FillEffectBase(Color.LightBlue) };
          if (i == 5)
            backplane.m_Shadow.m_nType = ShadowType.Solid;
          d.BackplaneRenderer.Render(backplane, new RectangleF(130 * (i % 3) + 15, 150 * (i / 3) + 45, 100, 60), 0.5f, false);
        }
        End2D(d, null);
      });
    }

    static void AddTextures()
    {
      // Fills drawn from textures, 80 pixels wide in a row: an ellipse with a gradient from red at
      // the top to blue at the bottom; a rectangle with a red picture; then, the picture painted
      // green, a rectangle with a new fill of it, which finds the texture of the red picture by
      // its key; and a rectangle with a dynamic texture made of a red bitmap, then of a green one.
      Add("textures", d =>
      {
        Bitmap picture = Solid(Color.Red);
        GLDynamicTexture dynamicTexture = new GLDynamicTexture(d);
        Rectangle rcPicture = new Rectangle(0, 0, 4, 4);

        Begin2D(d, new FillEffectBase(Color.White), null);
        d.Activate2DPolygons(false);
        d.ActivateFillEffect(new FillEffectBase(Color.Red, Color.Blue, LinearGradientMode.Vertical));
        d.Ellipse2D.Center = new Vector(60, 150, 0);
        d.Ellipse2D.Dimensions = new Vector(80, 160, 0);
        d.Ellipse2D.Render();
        d.ActivateFillEffect(new FillEffectBase(picture, Color.White));
        d.Rectangle2D.Render(new RectangleF(110, 70, 80, 160), 0);
        using (Graphics g = Graphics.FromImage(picture))
          g.Clear(Color.Lime);
        d.ActivateFillEffect(new FillEffectBase(picture, Color.White));
        d.Rectangle2D.Render(new RectangleF(210, 70, 80, 160), 0);

        dynamicTexture.CreateFromBitmap(Solid(Color.Red), ref rcPicture, false, Color.Black);
        dynamicTexture.CreateFromBitmap(Solid(Color.Lime), ref rcPicture, false, Color.Black);
        d.SetTexture(dynamicTexture, new FillEffectMapping(), true);
        d.SetColor(1, 1, 1, 1);
        d.Rectangle2D.Render(new RectangleF(310, 70, 80, 160), 0);
        d.Deactivate2DPolygons();
        End2D(d, null);
        dynamicTexture.Dispose();
      });
    }

    static void AddTexts()
    {
      // Black texts of 14 points. In the scene (not over an image): a simple one from the glyph
      // textures at the top left corner, on a yellow backplane; two lines centred on (200, 110);
      // one ending at (390, 160); one with a shadow, drawn by GDI into a texture, centred on
      // (200, 230); one turned upward from (390, 290). Over the image, which the bitmap's GDI
      // device draws: one from (10, 270).
      Add("texts", d =>
      {
        Font font = new Font(FontFamily.GenericSansSerif, 14);
        TextBase text = Text(font, StringAlignment.Near, StringAlignment.Near);
        text.m_Backplane.m_bVisible = true;
        text.m_Backplane.m_FillEffect = new FillEffectBase(Color.Yellow);
        text.m_Backplane.m_FrameType = FrameType.None;

        Begin2D(d, new FillEffectBase(Color.White), null);
        d.TextRenderer.Render(text, new PointF(10, 10), 0, "AVAVAVAVAVAV");
        d.TextRenderer.Render(Text(font, StringAlignment.Center, StringAlignment.Center), new PointF(200, 110), 0, "Two lines\nof text");
        d.TextRenderer.Render(Text(font, StringAlignment.Far, StringAlignment.Center), new PointF(390, 160), 0, "Far");
        text = Text(font, StringAlignment.Center, StringAlignment.Center);
        text.m_Shadow.m_nType = ShadowType.Solid;
        d.TextRenderer.Render(text, new PointF(200, 230), 0, "Shadow");
        text = Text(font, StringAlignment.Near, StringAlignment.Far);
        text.m_fOrientation = 90;
        d.TextRenderer.Render(text, new PointF(390, 290), 0, "Upward");
        text = Text(font, StringAlignment.Near, StringAlignment.Center);
        text.m_bTextOverlapsImage = true;
        d.TextRenderer.Render(text, new PointF(10, 270), 0, "Over the image");
        End2D(d, null);
      });
    }

    // The background with its frame, then the 2D state, as a chart starts its frame.
    static SceneDevice Begin2D(SceneDevice d, FillEffectBase fill, Frame frame)
    {
      d.Camera.Activate(null, false, false);
      d.BackgroundRenderer.RenderBackground(fill, frame);
      d.Activate2DRendering();
      d.Camera.Activate(null, false, false);
      return d;
    }

    static void End2D(SceneDevice d, Frame frame)
    {
      d.BackgroundRenderer.RenderFrameForeground(frame);
      d.Deactivate2DRendering();
    }

    static TextBase Text(Font font, StringAlignment alignment, StringAlignment lineAlignment)
    {
      TextBase text = new TextBase(font, Color.Black) { m_bTextOverlapsImage = false };
      text.m_StringFormat.Alignment = alignment;
      text.m_StringFormat.LineAlignment = lineAlignment;
      return text;
    }

    static Bitmap Solid(Color color)
    {
      Bitmap bitmap = new Bitmap(4, 4);
      using (Graphics g = Graphics.FromImage(bitmap))
        g.Clear(color);
      return bitmap;
    }
  }
}
