/*
 * Describes an axis-parallel ellipse as a polygon. GetOutline returns 2 * LevelOfDetail points
 * around a circle of diameter 1, which Render and RenderBorder scale by Dimensions and pass to
 * GLRectangle.DrawOutline with y up. GetVectorFromAngle gives a single point of the same ellipse
 * in world space, and GetIncrementAngleFromLOD gives the angle between neighbouring points.
 */
using System;

namespace Xceed.Chart.GraphicsGL
{
  public class GLEllipse : GLAxisParallelPrimitive
  {
    internal int m_nLevelOfDetail;

    //CONSTRUCTORS

    public GLEllipse()
      : base()
    {
      m_nLevelOfDetail = 32;
    }

    public int LevelOfDetail
    {
      get
      {
        return m_nLevelOfDetail;
      }
      set
      {
        // Out-of-range detail is clamped to 1..512 rather than rejected.
        if( value <= 0 )
        {
          value = 1;
        }
        else if( value > 512 )
        {
          value = 512;
        }
        m_nLevelOfDetail = value;
      }
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), Dimensions.x, Dimensions.y, 1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), Dimensions.x, Dimensions.y, 1, false );
    }

    /// <summary>
    /// The outline of a circle one unit across, in 2 * LevelOfDetail steps.
    /// </summary>
    internal float[] GetOutline()
    {
      float fIncrementAngle = GetIncrementAngleFromLOD();
      // Each of the 2 * LevelOfDetail points takes an x and a y. For example, the default 32 gives
      // 64 points π/32 apart, stored in 128 floats.
      float[] arrOutline = new float[m_nLevelOfDetail * 4];

      for( int i = 0; i < m_nLevelOfDetail * 2; i++ )
      {
        arrOutline[i * 2] = 0.5f * (float)Math.Cos( i * fIncrementAngle );
        arrOutline[i * 2 + 1] = 0.5f * (float)Math.Sin( i * fIncrementAngle );
      }
      return arrOutline;
    }

    internal unsafe void GetVectorFromAngle( GLInternalVector* v, float fAngle )
    {
      // Half of each dimension is the radius on that axis.
      v->x = 0.5f * Dimensions.x * (float)Math.Cos( fAngle ) + Center.x;
      v->y = 0.5f * Dimensions.y * (float)Math.Sin( fAngle ) + Center.y;
      v->z = Center.z;
    }

    internal float GetIncrementAngleFromLOD()
    {
      return ( ( (float)Math.PI ) / m_nLevelOfDetail );
    }
  }
}
