namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Diagonal cross marker primitive.
  /// </summary>
  public class GLDiagonalCross : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLDiagonalCross()
    {
    }
  }
}
