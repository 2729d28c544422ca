// The one short example of the OpenGL back end (see the README). It does the charting core's part
// and no more: it creates a device for the scene that its first argument names, renders it into a
// Bitmap with RenderToBitmap and saves that as a PNG.
// Usage: mono GLExample.exe <scene> <file.png> [width height]; with no arguments it lists the scenes.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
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
        Console.WriteLine("usage: GLExample <scene> <file.png> [width height]");
        Console.WriteLine("scenes: " + string.Join(" ", Scenes.All.Keys));
        return 1;
      }
      Size size = args.Length > 3 ? new Size(int.Parse(args[2]), int.Parse(args[3])) : new Size(400, 300);
      GLDevice device = Scenes.All[args[0]]();
      using (Bitmap bitmap = new Bitmap(size.Width, size.Height, PixelFormat.Format24bppRgb))
      {
        device.RenderToBitmap(bitmap);
        bitmap.Save(args[1], ImageFormat.Png);
      }
      device.Dispose();
      return 0;
    }
  }
}
