// The 3D shapes that GLDevice creates, a scene for each family: the bodies in their fills, then
// their borders in yellow (a colour that no body has), drawn as GLPreviewScene.OnRender draws its
// scene; lines and points are drawn in their own colours.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;

namespace GLExample
{
  public static partial class Scenes
  {
    /// <summary>
    /// One shared border style, yellow and 2 wide, for every body. Lines and points get their own
    /// 3-wide style from Lines instead.
    /// </summary>
    static readonly LinePropertiesBase Border = new LinePropertiesBase(Color.Yellow, 2);

    static partial void Add3DShapes()
    {
      // Three bars, each 15 wide and 30 tall, with centres at x = -27, 0 and 27; the 12 units left
      // between neighbours keep their borders apart.
      Add3D("bars", d => new[] {
        Body(Plain(Color.Red), Place(d.Bar, -27, 15, 30)),
        Body(Gradient(Color.Green, Color.Lime), Place(d.CutEdgeBar, 0, 15, 30)),
        Body(Plain(Color.Blue), Place(d.SmoothEdgeBar, 27, 15, 30)) });

      // Cut is applied after Place on the same instance, so the 30-tall intersected pyramid keeps
      // only the slab between heights -10 and 5.
      Add3D("pyramids", d => new[] {
        Body(Plain(Color.Red), Place(d.Pyramid, -27, 18, 30)),
        Body(Gradient(Color.Green, Color.Lime), Place(d.InvertedPyramid, 0, 18, 30)),
        Body(Plain(Color.Blue), Cut(Place(d.IntersectedPyramid, 27, 18, 30), -10, 5)) });

      // Four shapes 14 wide set every 20 units, from x = -30 to 30, leaving a 6-unit gap between
      // neighbours.
      Add3D("cones", d => new[] {
        Body(Plain(Color.Red), Place(d.Cone, -30, 14, 30)),
        Body(Gradient(Color.Green, Color.Lime), Place(d.InvertedCone, -10, 14, 30)),
        Body(Plain(Color.Blue), Cut(Place(d.IntersectedCone, 10, 14, 30), -15, 5)),
        Body(Plain(Color.Magenta), Place(d.Cylinder, 30, 14, 30)) });

      // Each sphere is 16 in all three directions, and spheres are set every 20 units along x.
      Add3D("spheres", d => new[] {
        Body(Plain(Color.Red), Place(d.Sphere1, -30, 16, 16)),
        Body(Gradient(Color.Green, Color.Lime), Place(d.Sphere2, -10, 16, 16)),
        Body(Plain(Color.Blue), Place(d.Sphere3, 10, 16, 16)),
        Body(Plain(Color.Magenta), Place(d.Sphere, 30, 16, 16)) });

      // Pies and the torus segment are sized through their own fields rather than Place; both pies
      // take the same SetAngles arguments, so they differ only in edge style.
      Add3D("pies", d =>
      {
        d.Pie.Center = new Vector(-27, 0, 0);
        d.Pie.m_fRadius = 12;
        d.Pie.m_fDepth = 8;
        d.Pie.SetAngles(0.5f, 5.5f);
        d.SmoothEdgePie.Center = new Vector(0, 0, 0);
        d.SmoothEdgePie.m_fRadius = 12;
        d.SmoothEdgePie.m_fDepth = 8;
        d.SmoothEdgePie.SetAngles(0.5f, 5.5f);
        d.TorusSegment.Center = new Vector(27, 0, 0);
        d.TorusSegment.m_fRadius1 = 9;
        d.TorusSegment.m_fRadius2 = 3;
        d.TorusSegment.SetAngles(-(float)Math.PI / 2, (float)Math.PI);
        return new[] {
          Body(Plain(Color.Red), d.Pie),
          Body(Gradient(Color.Green, Color.Lime), d.SmoothEdgePie),
          Body(Plain(Color.Blue), d.TorusSegment) };
      });

      // Line and Point go through Lines, so their fill is null: the fill pass skips them, and they
      // are drawn only in the line pass, in their own colour.
      Add3D("lines", d =>
      {
        d.Line.v1 = new Vector(-35, -15, 0);
        d.Line.v2 = new Vector(-25, 15, 0);
        d.Point.v = new Vector(-10, 0, 0);
        d.Point.PointSize = 10;
        return new[] {
          Lines(Color.Red, d.Line),
          Lines(Color.Green, d.Point),
          Lines(Color.Blue, () =>
          {
            // 100 vertical segments 0.1 apart, from x = 4 to 13.9, each running from y = -15 to
            // 15.
            for (int i = 0; i < 100; i++)
              d.LineArray.AddLine(4 + i * 0.1f, -15, 0, 4 + i * 0.1f, 15, 0);
            d.LineArray.RenderBorder();
          }),
          Lines(Color.Magenta, () =>
          {
            // 101 points from x = 25 to 35. The y value flips every 10 points: i = 0..9 lie at -15
            // and i = 10..19 at 15, so the strip rises or falls steeply every 1 unit of x.
            for (int i = 0; i <= 100; i++)
              d.LineStrip.AddPoint(25 + i * 0.1f, (i % 20 < 10) ? -15 : 15, 0);
            d.LineStrip.RenderBorder();
          }) };
      });

      Add3D("surfaces", d =>
      {
        // These two wind counter-clockwise, unlike the two-sided ones below, so their front faces
        // are seen.
        d.Quad.v1 = new Vector(-37, -10, 0);
        d.Quad.v2 = new Vector(-27, -10, 0);
        d.Quad.v3 = new Vector(-27, 10, 0);
        d.Quad.v4 = new Vector(-37, 10, 0);
        d.Triangle.v1 = new Vector(-21, -10, 0);
        d.Triangle.v2 = new Vector(-11, -10, 0);
        d.Triangle.v3 = new Vector(-16, 10, 0);
        // The two-sided ones wind clockwise: their back is seen.
        d.Quad2S.v1 = new Vector(-5, -10, 0);
        d.Quad2S.v2 = new Vector(-5, 10, 0);
        d.Quad2S.v3 = new Vector(5, 10, 0);
        d.Quad2S.v4 = new Vector(5, -10, 0);
        d.Triangle2S.v1 = new Vector(11, -10, 0);
        d.Triangle2S.v2 = new Vector(16, 10, 0);
        d.Triangle2S.v3 = new Vector(21, -10, 0);
        return new[] {
          Body(Plain(Color.Red), d.Quad),
          Body(Plain(Color.Green), d.Triangle),
          Body(Plain(Color.Blue), d.Quad2S),
          Body(Plain(Color.Magenta), d.Triangle2S),
          (Plain(Color.Cyan), Border, (Action<bool>)(bBorder =>
          {
            // A fan, as the surface charts draw with GLSurfacePolygon, and its outline.
            if (bBorder)
              d.SurfacePolygon.BeginLines();
            else
              GLSurfacePolygon.BeginFan();
            GLSurfacePolygon.Normal(0, 0, 1);
            // 8 vertices every 45 degrees on a circle of radius 5 round (32, 0). The fan fills the
            // octagon through them.
            for (int i = 0; i < 8; i++)
            {
              GLSurfacePolygon.Vertex(32 + 5 * (float)Math.Cos(i * Math.PI / 4), 5 * (float)Math.Sin(i * Math.PI / 4), 0);
              // For the outline each vertex is paired with the next, giving 8 segments; at i = 7
              // the second point is at angle 2π, the same as the first vertex (37, 0), which
              // closes the octagon.
              if (bBorder)
                GLSurfacePolygon.Vertex(32 + 5 * (float)Math.Cos((i + 1) * Math.PI / 4), 5 * (float)Math.Sin((i + 1) * Math.PI / 4), 0);
            }
            GLSurfacePolygon.End();
          })) };
      });
    }

    // Draws the shapes as GLPreviewScene.OnRender does, on a white background: the bodies with
    // the offset of their lines, then the borders. A shape's action draws its body when given
    // false and its border when given true; lines and points have no fill.
    static void Add3D(string name, Func<GLDevice, (FillEffectBase Fill, LinePropertiesBase Line, Action<bool> Draw)[]> shapes)
    {
      // Built once per scene name and reused by every render of that scene.
      ViewBase view = new ViewBase();
      LightModel lightModel = new LightModel();
      FillEffectBase background = Plain(Color.White);

      Add(name, device =>
      {
        // Called inside the render so that the device's own primitives are positioned just before
        // they are drawn; the scene sets them again on every render.
        var list = shapes(device);

        device.Camera.Activate(null, false, false);
        device.BackgroundRenderer.RenderBackground(background, null);
        device.Camera.m_vecSceneDimensions = new Vector(80, 40, 40);
        device.Camera.Activate(view, true, true);
        device.ActivateLightModel(lightModel);

        device.ActivatePolygonRendering();
        foreach (var shape in list)
        {
          // Only Lines entries have a null fill.
          if (shape.Fill == null)
            continue;
          device.ActivateFillEffect(shape.Fill);
          // Each body takes the offset for the line properties that its border uses in the second
          // pass.
          device.ActivateOffsetNF(shape.Line);
          shape.Draw(false);
        }
        device.DeactivatePolygonRendering();

        device.ActivateLineRendering();
        // Every entry, the fill-less ones included, is drawn here, after all bodies.
        foreach (var shape in list)
        {
          device.ActivateLineProperties(shape.Line);
          shape.Draw(true);
        }
        device.DeactivateLineRendering();
      });
    }

    static (FillEffectBase, LinePropertiesBase, Action<bool>) Body(FillEffectBase fill, GLPrimitive primitive)
    {
      // The flag picks the border or the body of the same primitive.
      return (fill, Border, bBorder => { if (bBorder) primitive.RenderBorder(); else primitive.Render(); });
    }

    static (FillEffectBase, LinePropertiesBase, Action<bool>) Lines(Color color, GLPrimitive primitive)
    {
      // The primitive's RenderBorder method is passed as the draw action.
      return Lines(color, primitive.RenderBorder);
    }

    static (FillEffectBase, LinePropertiesBase, Action<bool>) Lines(Color color, Action draw)
    {
      // The flag is ignored, because this entry is reached only in the line pass.
      return (null, new LinePropertiesBase(color, 3), bBorder => draw());
    }

    static FillEffectBase Plain(Color color)
    {
      return new FillEffectBase(color);
    }

    static FillEffectBase Gradient(Color begin, Color end)
    {
      // Vertical runs from the begin colour at the top to the end colour at the bottom.
      return new FillEffectBase(begin, end, LinearGradientMode.Vertical);
    }

    // Keeps of the shape the slab between the heights y1 and y2.
    static T Cut<T>(T primitive, float y1, float y2) where T : GLIntersectedPrimitive
    {
      // Returns the same instance, so it can wrap Place, as in Cut(Place(...), -10, 5).
      primitive.m_fIntersectCoord1 = y1;
      primitive.m_fIntersectCoord2 = y2;
      return primitive;
    }

    // Stands the shape on the scene's middle plane at x, square across.
    static T Place<T>(T primitive, float x, float width, float height) where T : GLAxisParallelPrimitive
    {
      primitive.Center = new Vector(x, 0, 0);
      // Depth equals width; for example a bar placed with 15 and 30 gets dimensions (15, 30, 15).
      primitive.Dimensions = new Vector(width, height, width);
      return primitive;
    }
  }
}
