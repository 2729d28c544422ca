// The one short example of the OpenGL back end (see the README). It does the charting core's part
// and no more: it creates a device for the scene that its first argument names, renders it into a
// Bitmap with RenderToBitmap and saves that as a PNG. A mode renders another way: gray
// (RenderToGrayBitmap), print (RenderToBitmapAndLeaveSurface), tiles (in quarters),
// transparent (with alpha), map (also prints the image map's objects and areas).
// Usage: mono GLExample.exe <scene> <file.png> [width height [mode]]; with no arguments it lists the scenes.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using Xceed.Chart.Geometry;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;

namespace GLExample
{
  // A device that draws its scene in OnRender, as the charting core's devices do.
  public class SceneDevice : GLDevice
  {
    public Action<SceneDevice> Scene;

    public override void OnRender()
    {
      Scene(this);
    }
  }

  // The scenes by name. Each job's scenes are added in a file of their own.
  public static partial class Scenes
  {
    public static readonly Dictionary<string, Func<GLDevice>> All = new Dictionary<string, Func<GLDevice>>();

    static Scenes()
    {
      All["preview"] = () =>
      {
        GLPreviewScene scene = new GLPreviewScene();
        scene.SetPreview(new Preview());
        return scene;
      };
      Add3DShapes();
      Add2DShapes();
      AddDeviceJobs();
    }

    static partial void Add3DShapes();
    static partial void Add2DShapes();
    static partial void AddDeviceJobs();

    public static void Add(string name, Action<SceneDevice> scene)
    {
      All[name] = () => new SceneDevice { Scene = scene };
    }
  }

  static class Program
  {
    static int Main(string[] args)
    {
      if (args.Length < 2 || !Scenes.All.ContainsKey(args[0]))
      {
        Console.WriteLine("usage: GLExample <scene> <file.png> [width height [gray|print|tiles|transparent|map]]");
        Console.WriteLine("scenes: " + string.Join(" ", Scenes.All.Keys));
        return 1;
      }
      Size size = args.Length > 3 ? new Size(int.Parse(args[2]), int.Parse(args[3])) : new Size(400, 300);
      string mode = args.Length > 4 ? args[4] : "";
      GLDevice device = Scenes.All[args[0]]();
      device.m_bTransparentBackground = mode == "transparent";
      if (mode == "tiles")
      {
        device.RenderLargeBitmapsOnPortions = true;
        device.MaxBitmapWidth = (size.Width + 1) / 2;
        device.MaxBitmapHeight = (size.Height + 1) / 2;
      }
      using (Bitmap bitmap = new Bitmap(size.Width, size.Height, mode == "transparent" ? PixelFormat.Format32bppArgb : PixelFormat.Format24bppRgb))
      {
        if (mode == "gray")
          device.RenderToGrayBitmap(bitmap);
        else if (mode == "print")
          device.RenderToBitmapAndLeaveSurface(bitmap);
        else
          device.RenderToBitmap(bitmap);
        bitmap.Save(args[1], ImageFormat.Png);
      }
      if (mode == "map")
      {
        device.CreateImageMap();
        device.UpdateImageMap(size);
        foreach (ShapeToSink shape in device.m_ImageMap.GetColorToShapeArray(new HTMLMapContext()))
          Console.WriteLine(device.m_ImageMap.GetObjectFromColor(shape.m_nColor, out int nID) + " " + nID + ": " + shape.m_Shape.GetBounds());
      }
      device.Dispose();
      return 0;
    }
  }
}
