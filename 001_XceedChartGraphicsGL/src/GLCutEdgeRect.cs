using System;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Rectangle with its corners cut. EdgePercent is stored exactly as given, without clamping.
  /// </summary>
  public class GLCutEdgeRect : GLAxisParallelPrimitive
  {
    protected float m_fEdgePercent;

    //CONSTRUCTORS

    public GLCutEdgeRect()
    {
      m_fEdgePercent = 25; //Default
    }

    //PROPERTIES

    ///<summary>
    ///Specifies the size of the edge cut of the rectangle in percent (0 = No cut).
    /// Default is 25%
    ///</summary>
    public float EdgePercent
    {
      get
      {
        return m_fEdgePercent;
      }
      set
      {
        m_fEdgePercent = value;
      }
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), 1, 1, 1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), 1, 1, 1, false );
    }

    /// <summary>
    /// The two points on each side where the cuts begin, counterclockwise from the bottom side.
    /// </summary>
    protected float[] GetOutline()
    {
      float fEdge = CalcEdgeSize();
      float x = Dimensions.x * 0.5f;
      float y = Dimensions.y * 0.5f;

      return new float[] { fEdge - x, -y, x - fEdge, -y, x, fEdge - y, x, y - fEdge,
                           x - fEdge, y, fEdge - x, y, -x, y - fEdge, -x, fEdge - y };
    }

    protected float CalcEdgeSize()
    {
      float fMin = Math.Min( Dimensions.x, Dimensions.y ) * 0.5f;
      // The cut length is EdgePercent percent of the shorter side, capped at half of it. For
      // example, 25% of a 10x20 rectangle is 25 * 5 * 0.02 = 2.5.
      float fProcentLength = ( m_fEdgePercent * fMin ) * 0.02f;

      if( fProcentLength > fMin )
      {
        return fMin;
      }
      return fProcentLength;
    }
  }
}
