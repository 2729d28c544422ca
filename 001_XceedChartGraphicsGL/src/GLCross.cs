namespace Xceed.Chart.GraphicsGL
{
  public class GLCross : GLAxisParallelPrimitive
  {
    //CONSTRUCTORS

    public GLCross()
    {
    }
  }
}
