/*
 * Draws a rectangle with rounded corners. GetRoundedOutline gives its outline already in real
 * sizes, and GLRectangle.DrawOutline fills it as a fan from the centre or draws it as a loop, with
 * y up and scale 1. The corner radius comes from the inherited CalcEdgeSize. LevelOfDetail,
 * clamped to 1..64 with a default of 32, sets how many steps each corner takes.
 */
using System;

namespace Xceed.Chart.GraphicsGL
{
  public class GLSmoothEdgeRect : GLCutEdgeRect
  {
    protected int m_nLevelOfDetail;

    //CONSTRUCTORS

    public GLSmoothEdgeRect()
      : base()
    {
      m_nLevelOfDetail = 32; //Default
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetRoundedOutline(), 1, 1, 1, true );
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetRoundedOutline(), 1, 1, 1, false );
    }

    /// <summary>
    /// A quarter circle at each corner, as wide as the edge, counterclockwise from the right side;
    /// each takes half of LevelOfDetail steps.
    /// </summary>
    protected float[] GetRoundedOutline()
    {
      float fRadius = CalcEdgeSize();
      // x and y are the centre offsets of the corner arcs. For example, a 100 by 60 box at the
      // default 25% has radius 15, so the arcs sit at ±35, ±15.
      float x = Dimensions.x * 0.5f - fRadius;
      float y = Dimensions.y * 0.5f - fRadius;
      // For example, detail 32 gives 16 steps, which means 17 points per corner and 68 in all;
      // detail 1 still gets one step.
      int nSteps = Math.Max( 1, m_nLevelOfDetail / 2 );
      float[] arrOutline = new float[( nSteps + 1 ) * 8];
      int n = 0;

      for( int nCorner = 0; nCorner < 4; nCorner++ )
      {
        for( int i = 0; i <= nSteps; i++ )
        {
          // Corner 0 at (+x, +y) spans angles 0 to π/2, and each following corner goes on a
          // quarter turn, so the straight sides join consecutive arcs.
          double fAngle = ( nCorner + i / (double)nSteps ) * Math.PI * 0.5;
          arrOutline[n++] = ( ( nCorner == 0 || nCorner == 3 ) ? x : -x ) + fRadius * (float)Math.Cos( fAngle );
          arrOutline[n++] = ( ( nCorner < 2 ) ? y : -y ) + fRadius * (float)Math.Sin( fAngle );
        }
      }
      return arrOutline;
    }

    #region EditorBrowsableState.Never Properties

    public int LevelOfDetail
    {
      get
      {
        return m_nLevelOfDetail;
      }
      set
      {
        if( value <= 0 )
        {
          value = 1;
        }
        else if( value > 64 )
        {
          value = 64;
        }
        m_nLevelOfDetail = value;
      }
    }
    #endregion

    protected float GetIncrementAngleFromLOD()
    {
      return ( (float)Math.PI / ( m_nLevelOfDetail ) );
    }
  }
}
