namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// 2D variant of the ellipse.
  /// </summary>
  public class GLEllipse2D : GLEllipse
  {
    //CONSTRUCTORS

    public GLEllipse2D()
    {
    }
  }
}
