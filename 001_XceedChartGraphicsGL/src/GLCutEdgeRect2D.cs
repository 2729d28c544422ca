namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// 2D variant of the cut-edge rectangle.
  /// </summary>
  public class GLCutEdgeRect2D : GLCutEdgeRect
  {
    //CONSTRUCTORS

    public GLCutEdgeRect2D()
    {
    }
  }
}
