namespace Xceed.Chart.GraphicsGL
{
  public class GLStar : GLAxisParallelPrimitive
  {
    // The points of a five-pointed star one unit across, the first pointing up, counterclockwise.
    internal static readonly float[] s_arrOutline = CreateOutline();

    //CONSTRUCTORS

    public GLStar()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, false );
    }

    static float[] CreateOutline()
    {
      float[] arrOutline = new float[20];

      // The tips lie on a circle, the notches between them on one 0.38 times as wide.
      for( int i = 0; i < 10; i++ )
      {
        float fRadius = ( i % 2 == 0 ) ? 0.5f : 0.19f;
        arrOutline[i * 2] = fRadius * (float)System.Math.Cos( System.Math.PI * ( 0.5 + i * 0.2 ) );
        arrOutline[i * 2 + 1] = fRadius * (float)System.Math.Sin( System.Math.PI * ( 0.5 + i * 0.2 ) );
      }
      return arrOutline;
    }
  }
}
