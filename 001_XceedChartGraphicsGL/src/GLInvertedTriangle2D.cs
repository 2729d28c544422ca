namespace Xceed.Chart.GraphicsGL
{
  public class GLInvertedTriangle2D : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLInvertedTriangle2D()
    {
    }
  }
}
