namespace Xceed.Chart.GraphicsGL
{
  public class GLTriangle2D : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLTriangle2D()
    {
    }
  }
}
