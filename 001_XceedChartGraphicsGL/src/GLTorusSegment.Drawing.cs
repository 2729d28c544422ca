using System;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
  public partial class GLTorusSegment
  {
    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      float fIncrementAngle = GetIncrementAngleFromLOD();

      if( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableLineColorPass();
        WireBorders( fIncrementAngle );
        EnableLineDepthPass();
      }

      WireBorders( fIncrementAngle );
    }

    /// <summary>
    /// A point of the tube and its normal. fAngle turns about z around Center (0 is +x, PI/2 is
    /// +y) and fElevation turns about the tube: 0 is outward, 3PI/2 is toward +z and PI/2 toward
    /// -z, so the elevations SetTopEdgeElevations gives round the +z side.
    /// </summary>
    protected unsafe void GetTorusVector( GLInternalVector* v, GLInternalVector* n, float fAngle, float fElevation )
    {
      float fCos = (float)Math.Cos( fAngle );
      float fSin = (float)Math.Sin( fAngle );
      float fElevationCos = (float)Math.Cos( fElevation );
      float fElevationSin = (float)Math.Sin( fElevation );
      float fRadius = m_fRadius2 * fElevationCos + m_fRadius1;

      SetVector( n, fElevationCos * fCos, fElevationCos * fSin, -fElevationSin );
      SetVector( v, fRadius * fCos + Center.x, fRadius * fSin + Center.y, Center.z - m_fRadius2 * fElevationSin );
    }

    /// <summary>
    /// Steps of at most one increment that cover the elevation range.
    /// </summary>
    protected int GetElevationSteps()
    {
      return GetAngleSteps( m_fElevationAngleBegin, m_fElevationAngleEnd, GetIncrementAngleFromLOD() );
    }

    /// <summary>
    /// One strip of the tube between two angles, over the elevation range.
    /// </summary>
    protected unsafe void DrawSegmentQuads( float fBeginAngle, float fEndAngle )
    {
      GLInternalVector v, n;
      int nSteps = GetElevationSteps();
      float fStep = ( m_fElevationAngleEnd - m_fElevationAngleBegin ) / nSteps;

      glBegin( 5/*GL_TRIANGLE_STRIP*/ );
      for( int i = 0; i <= nSteps; i++ )
      {
        GetTorusVector( &v, &n, fEndAngle, fStep * i + m_fElevationAngleBegin );
        EmitNormal( &n );
        EmitVertex( &v );
        GetTorusVector( &v, &n, fBeginAngle, fStep * i + m_fElevationAngleBegin );
        EmitNormal( &n );
        EmitVertex( &v );
      }
      glEnd();
    }

    protected void DrawBeginAngleTap()
    {
      DrawTap( m_fBeginAngle, true );
    }

    protected void DrawEndAngleTap()
    {
      DrawTap( m_fEndAngle, false );
    }

    /// <summary>
    /// The flat cut of the tube at fAngle, facing back along the sweep at the begin angle and
    /// forward at the end angle.
    /// </summary>
    protected unsafe void DrawTap( float fAngle, bool bBegin )
    {
      GLInternalVector v, n;
      int nSteps = GetElevationSteps();
      float fStep = ( m_fElevationAngleEnd - m_fElevationAngleBegin ) / nSteps;
      float fCos = (float)Math.Cos( fAngle );
      float fSin = (float)Math.Sin( fAngle );

      if( bBegin )
        glNormal3f( fSin, -fCos, 0 );
      else
        glNormal3f( -fSin, fCos, 0 );

      glBegin( 6/*GL_TRIANGLE_FAN*/ );
      glVertex3f( m_fRadius1 * fCos + Center.x, m_fRadius1 * fSin + Center.y, Center.z );
      for( int i = 0; i <= nSteps; i++ )
      {
        GetTorusVector( &v, &n, fAngle, bBegin ? m_fElevationAngleEnd - fStep * i : fStep * i + m_fElevationAngleBegin );
        EmitVertex( &v );
      }
      glEnd();
    }

    protected void SetTorusTextureFace()
    {
      float fSize = ( m_fRadius1 + m_fRadius2 ) * 2;

      GLCylinder.SetBoxTextureFace( m_pDevice, Center, new Vector( fSize, fSize, m_fRadius2 * 2 ), 0 );
    }

    /// <summary>
    /// Texture planes in the plane of the cut at fAngle: outward along the radius and up along z.
    /// </summary>
    protected unsafe void SetTapTextureFace( float fAngle )
    {
      GLInternalVector v1, v2, v3;
      float fCos = (float)Math.Cos( fAngle );
      float fSin = (float)Math.Sin( fAngle );
      float fInner = m_fRadius1 - m_fRadius2;
      float fOuter = m_fRadius1 + m_fRadius2;

      SetVector( &v1, fInner * fCos + Center.x, fInner * fSin + Center.y, Center.z - m_fRadius2 );
      v2 = v1;
      v2.z += m_fRadius2 * 2;
      SetVector( &v3, fOuter * fCos + Center.x, fOuter * fSin + Center.y, Center.z - m_fRadius2 );

      m_pDevice.CurrentTexture.SetTextureGenerationPlanes( &v1, &v2, &v3 );
    }

    /// <summary>
    /// Outlines of the open ends: the cuts at the begin and end angles unless the sweep is a full
    /// turn, and the rims at the first and last elevation unless the tube is closed.
    /// </summary>
    protected unsafe void WireBorders( float fIncrementAngle )
    {
      GLInternalVector v, n;
      int nSteps = GetElevationSteps();
      float fStep = ( m_fElevationAngleEnd - m_fElevationAngleBegin ) / nSteps;
      int nAngleSteps = GetAngleSteps( m_fBeginAngle, m_fEndAngle, fIncrementAngle );
      float fAngleStep = ( m_fEndAngle - m_fBeginAngle ) / nAngleSteps;

      if( m_fEndAngle - m_fBeginAngle < (float)Math.PI * 2 )
      {
        for( int nTap = 0; nTap < 2; nTap++ )
        {
          glBegin( 3/*GL_LINE_STRIP*/ );
          for( int i = 0; i <= nSteps; i++ )
          {
            GetTorusVector( &v, &n, ( nTap == 0 ) ? m_fBeginAngle : m_fEndAngle, fStep * i + m_fElevationAngleBegin );
            EmitVertex( &v );
          }
          glEnd();
        }
      }

      if( m_fElevationAngleEnd - m_fElevationAngleBegin < (float)Math.PI * 2 )
      {
        for( int nRim = 0; nRim < 2; nRim++ )
        {
          glBegin( 3/*GL_LINE_STRIP*/ );
          for( int i = 0; i <= nAngleSteps; i++ )
          {
            GetTorusVector( &v, &n, fAngleStep * i + m_fBeginAngle, ( nRim == 0 ) ? m_fElevationAngleBegin : m_fElevationAngleEnd );
            EmitVertex( &v );
          }
          glEnd();
        }
      }
    }
  }
}
