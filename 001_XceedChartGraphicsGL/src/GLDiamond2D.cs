namespace Xceed.Chart.GraphicsGL
{
  public class GLDiamond2D : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLDiamond2D()
    {
    }
  }
}
