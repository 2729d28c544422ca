namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Axis-parallel rectangle primitive that the framed rectangle variants derive from.
  /// </summary>
  public class GLRectangle : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLRectangle()
    {
    }
  }
}
