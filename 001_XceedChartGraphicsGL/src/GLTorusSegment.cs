/*
 * Holds the angles and detail of a torus segment and drives its drawing in slices. Render walks
 * from m_fBeginAngle to m_fEndAngle in steps of π / LevelOfDetail, calling DrawSegmentQuads for
 * each slice. A final DrawSegmentQuads call covers the remainder up to the end angle, and then the
 * begin and end caps are drawn. With a current texture, Render first calls m_pArray.FlushArrays
 * and SetTorusTextureFace, and it calls SetTapTextureFace before each cap.
 */
using System;

namespace Xceed.Chart.GraphicsGL
{
  public partial class GLTorusSegment : GLSegmentPrimitive
  {
    public float m_fRadius1;
    public float m_fRadius2;
    protected int m_nLevelOfDetail;
    protected float m_fElevationAngleBegin;
    protected float m_fElevationAngleEnd;

    public GLTorusSegment()
      : base()
    {
      m_fRadius1 = 0.5f;
      m_fRadius2 = 0.5f;
      m_fBeginAngle = 0.0f;
      m_fEndAngle = (float)Math.PI * 2;
      m_fElevationAngleBegin = 0;
      m_fElevationAngleEnd = (float)Math.PI * 2;
      // The defaults are both radii 0.5, a full turn for both angle pairs, and detail 34, which
      // gives steps of π/34.
      m_nLevelOfDetail = 34;
    }

    public int LevelOfDetail
    {
      get
      {
        return m_nLevelOfDetail;
      }
      set
      {
        // Detail is clamped to 1..200, so the step stays between π and π/200.
        if( value <= 0 )
        {
          value = 1;
        }
        else if( value > 200 )
        {
          value = 200;
        }
        m_nLevelOfDetail = value;
      }
    }


    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      float fNewBegin, fNewEnd, fAngleIncrement;
      fAngleIncrement = GetIncrementAngleFromLOD();
      fNewBegin = m_fBeginAngle;
      fNewEnd = m_fBeginAngle + fAngleIncrement;
      if( m_pDevice.CurrentTexture == null )
      {
        // For example, begin 0 and end 0.25 with detail 34 (a step of about 0.092): the loop draws
        // 0–0.092 and 0.092–0.185, and the last call draws 0.185–0.25. A range shorter than one
        // step is drawn as a single slice.
        if( fNewEnd < m_fEndAngle )
          do
          {
            DrawSegmentQuads( fNewBegin, fNewEnd );
            fNewBegin = fNewEnd;
            fNewEnd += fAngleIncrement;
          }
          while( fNewEnd < m_fEndAngle );
        DrawSegmentQuads( fNewBegin, m_fEndAngle );
        DrawBeginAngleTap();
        DrawEndAngleTap();

      }
      else
      {
        m_pArray.FlushArrays();
        SetTorusTextureFace();
        if( fNewEnd < m_fEndAngle )
        {
          do
          {
            DrawSegmentQuads( fNewBegin, fNewEnd );
            fNewBegin = fNewEnd;
            fNewEnd += fAngleIncrement;
          }
          while( fNewEnd < m_fEndAngle );
        }
        DrawSegmentQuads( fNewBegin, m_fEndAngle );

        SetTapTextureFace( m_fBeginAngle );
        DrawBeginAngleTap();
        SetTapTextureFace( m_fEndAngle );
        DrawEndAngleTap();
      }
    }
    protected float GetIncrementAngleFromLOD()
    {
      return ( (float)Math.PI / m_nLevelOfDetail );
    }
    #region EditorBrowsableState.Never Methods

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public void SetElevationAngles( float fBegin, float fEnd )
    {
      // Both angles are stored as given, with no clamping or ordering.
      m_fElevationAngleBegin = fBegin;
      m_fElevationAngleEnd = fEnd;
    }

    #endregion
  }
}
