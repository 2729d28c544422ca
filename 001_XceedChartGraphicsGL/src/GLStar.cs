namespace Xceed.Chart.GraphicsGL
{
  public class GLStar : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLStar()
    {
    }
  }
}
