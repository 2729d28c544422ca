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
