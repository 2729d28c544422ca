/*
 * Draws a pie slice of thickness m_fDepth whose outer rim is rounded at the top and bottom, using
 * the torus segment it derives from for the rounded parts. SetEdgeRadii splits the theoretical
 * radius into radius1, how far the flat faces reach, and radius2, the rounding radius. Render then
 * draws the flat front and back faces, the two rounded edges with their end taps, the flat outer
 * side between them, and the flat cut sides at the begin and end angles. Rounded edges are drawn
 * by moving Center.z and switching the elevation range on the torus; Center.z is restored
 * afterwards. With a texture current, generation planes are set before each group.
 */
using System;
using System.Collections.Generic;
using Xceed.Chart.GraphicsCore;


namespace Xceed.Chart.GraphicsGL
{
  public class GLSmoothEdgePie : GLTorusSegment
  {
    public float                  m_fRadius; // theoritical radius. Differ from radius1 and radius2 which create a space for the edges
    /// <summary>
    /// Thickness along z; the faces lie half of it in front of and behind Center.z.
    /// </summary>
    public float                  m_fDepth;
    protected int                 m_nEdgePercent;

    public GLSmoothEdgePie ()
    {
      m_fDepth = 1f;
      m_fRadius = 1f;
      m_nEdgePercent = 25;
    }

    public int EdgePercent
    {
      get
      {
        return m_nEdgePercent;
      }
      set
      {
        // Clamped to 0..50, so 70 becomes 50 and -5 becomes 0.
        if ( value < 0 )
        {
          value = 0;
        }
        else if ( value > 50 )
        {
          value = 50;
        }
        m_nEdgePercent = value;
      }
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override unsafe void Render()
    {
      GLInternalVector v1, v2, v3;
      float fIncrementAngle = GetIncrementAngleFromLOD();
      bool bTexture = m_pDevice.CurrentTexture != null;

      // Must run first, since the faces and sides use radius1 and radius2.
      SetEdgeRadii();

      if ( bTexture )
      {
        m_pArray.FlushArrays();
        // The faces take planes from a box of 2r by 2r by the depth around the centre.
        GLCylinder.SetBoxTextureFace ( m_pDevice, Center, new Vector ( m_fRadius * 2, m_fRadius * 2, m_fDepth ), 0 );
      }
      DrawFaces ( fIncrementAngle );
      DrawEdges ( fIncrementAngle );

      if ( bTexture )
      {
        // The outer side takes planes from the rim point at the begin angle and the one at the
        // middle angle; v2 is filled in by SetOuterSidesTextureFace.
        GetVectorFromAngle ( &v1, m_fBeginAngle );
        GetVectorFromAngle ( &v3, ( m_fBeginAngle + m_fEndAngle ) * 0.5f );
        SetOuterSidesTextureFace ( &v1, &v2, &v3 );
      }
      DrawOuterSide ( fIncrementAngle );

      for ( int nSide = 0; nSide < 2; nSide++ )
      {
        // Each cut side takes planes from the centre and the rim point at its own angle.
        if ( bTexture )
        {
          v1.x = Center.x;
          v1.y = Center.y;
          v1.z = Center.z;
          GetVectorFromAngle ( &v3, ( nSide == 0 ) ? m_fBeginAngle : m_fEndAngle );
          SetOuterSidesTextureFace ( &v1, &v2, &v3 );
        }
        if ( nSide == 0 )
          DrawBeginAngleInnerSides();
        else
          DrawEndAngleInnerSides();
      }
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      float fIncrementAngle = GetIncrementAngleFromLOD();

      SetEdgeRadii();

      if ( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableLineColorPass();
        WirePieBorders ( fIncrementAngle );
        EnableLineDepthPass();
      }

      WirePieBorders ( fIncrementAngle );
    }

    /// <summary>
    /// The rounded edges take EdgePercent of the smaller of depth and radius, as the edges of the
    /// bars; radius1 is where they start on the faces.
    /// </summary>
    protected void SetEdgeRadii()
    {
      // Example: radius 10, depth 4 and 25 percent give radius2 = 1 and radius1 = 9. At 50
      // percent, radius2 is half the depth, so the flat outer side has no height.
      this.m_fRadius2 = m_nEdgePercent * Math.Min ( m_fDepth, m_fRadius ) * 0.01f;
      this.m_fRadius1 = m_fRadius - this.m_fRadius2;
    }

    /// <summary>
    /// Makes the torus segment the top (nEdge 1, +z) or bottom (-1) rounded edge: its elevations,
    /// and its centre radius2 inside the face that it rounds, from fCenterZ, the pie's centre.
    /// </summary>
    protected void SetEdge ( int nEdge, float fCenterZ )
    {
      if ( nEdge > 0 )
        SetTopEdgeElevations();
      else
        SetBottomEdgeElevations();
      // Example: with a pie centre at 0, depth 4 and radius2 1, the top edge's torus is centred at
      // z = 1 and the bottom one at z = -1.
      Center.z = fCenterZ + ( m_fDepth * 0.5f - this.m_fRadius2 ) * nEdge;
    }

    /// <summary>
    /// The angles that DrawSmoothEdge steps through, from the begin to the end angle.
    /// </summary>
    protected List<float> GetContourAngles ( float fIncrementAngle )
    {
      List<float> arrAngles = new List<float>();

      // Example: begin 0, end 1 and step 0.4 give 0, 0.4, 0.8 and 1. When begin is not below end,
      // only the end angle is returned.
      for ( float fAngle = m_fBeginAngle; fAngle < m_fEndAngle; fAngle += fIncrementAngle )
        arrAngles.Add ( fAngle );
      arrAngles.Add ( m_fEndAngle );
      return arrAngles;
    }

    /// <summary>
    /// The front and back faces out to radius1, as fans from the centre.
    /// </summary>
    protected unsafe void DrawFaces ( float fIncrementAngle )
    {
      GLInternalVector v;
      List<float> arrAngles = GetContourAngles ( fIncrementAngle );

      for ( int nFace = 1; nFace >= -1; nFace -= 2 )
      {
        // nFace 1 is the front face at +z and -1 the back. The back takes the angles in reverse,
        // so its fan winds the other way.
        float fZ = Center.z + m_fDepth * 0.5f * nFace;

        GL.glNormal3f ( 0, 0, nFace );
        GL.glBegin ( Module1.GL_TRIANGLE_FAN );
          GL.glVertex3f ( Center.x, Center.y, fZ );
          for ( int i = 0; i < arrAngles.Count; i++ )
          {
            GetFaceVectorFromAngle ( &v, arrAngles[( nFace > 0 ) ? i : arrAngles.Count - 1 - i] );
            GL.glVertex3f ( v.x, v.y, fZ );
          }
        GL.glEnd();
      }
    }

    /// <summary>
    /// The top and bottom rounded edges, each with the taps that close it at the begin and end
    /// angles.
    /// </summary>
    protected void DrawEdges ( float fIncrementAngle )
    {
      // SetEdge overwrites Center.z, so the pie's centre is kept here and put back after both
      // edges.
      float fCenterZ = Center.z;

      for ( int nEdge = 1; nEdge >= -1; nEdge -= 2 )
      {
        SetEdge ( nEdge, fCenterZ );
        DrawSmoothEdge ( fIncrementAngle );
        DrawBeginAngleTap();
        DrawEndAngleTap();
      }
      Center.z = fCenterZ;
    }

    /// <summary>
    /// The outer side at the theoretical radius, between the rounded edges.
    /// </summary>
    protected unsafe void DrawOuterSide ( float fIncrementAngle )
    {
      GLInternalVector v;
      // The band at the full radius runs between the centres of the two rounded edges, fEdgeZ
      // above and below Center.z, and its normals point straight out from the axis.
      float fEdgeZ = m_fDepth * 0.5f - this.m_fRadius2;

      // Each contour angle adds an upper and a lower vertex to the strip.
      GL.glBegin ( 5/*GL_TRIANGLE_STRIP*/ );
      foreach ( float fAngle in GetContourAngles ( fIncrementAngle ) )
      {
        GetVectorFromAngle ( &v, fAngle );
        GL.glNormal3f ( (float)Math.Cos ( fAngle ), (float)Math.Sin ( fAngle ), 0f );
        GL.glVertex3f ( v.x, v.y, v.z + fEdgeZ );
        GL.glVertex3f ( v.x, v.y, v.z - fEdgeZ );
      }
      GL.glEnd();
    }

    /// <summary>
    /// The rims of the front and back faces, and the outline of the cut at the begin and end
    /// angles: from the centre of the front face out over the rounded edges and the outer side to
    /// the centre of the back face.
    /// </summary>
    protected unsafe void WirePieBorders ( float fIncrementAngle )
    {
      GLInternalVector v, n;
      float fDepth = m_fDepth * 0.5f;
      float fCenterZ = Center.z;

      // These are the rims of the faces at radius1, half the depth in front and behind.
      for ( int nFace = 1; nFace >= -1; nFace -= 2 )
      {
        GL.glBegin ( 3/*GL_LINE_STRIP*/ );
        foreach ( float fAngle in GetContourAngles ( fIncrementAngle ) )
        {
          GetFaceVectorFromAngle ( &v, fAngle );
          GL.glVertex3f ( v.x, v.y, v.z + fDepth * nFace );
        }
        GL.glEnd();
      }

      // Each side outline starts at the front face centre, runs through the top edge's elevation
      // steps and then the bottom edge's at the side's angle, and reaches the back face centre;
      // the loop then closes along the axis.
      for ( int nSide = 0; nSide < 2; nSide++ )
      {
        GL.glBegin ( 2/*GL_LINE_LOOP*/ );
        GL.glVertex3f ( Center.x, Center.y, fCenterZ + fDepth );
        for ( int nEdge = 1; nEdge >= -1; nEdge -= 2 )
        {
          SetEdge ( nEdge, fCenterZ );
          int nSteps = GetElevationSteps();
          float fStep = ( m_fElevationAngleEnd - m_fElevationAngleBegin ) / nSteps;

          for ( int i = 0; i <= nSteps; i++ )
          {
            GetTorusVector ( &v, &n, ( nSide == 0 ) ? m_fBeginAngle : m_fEndAngle, fStep * i + m_fElevationAngleBegin );
            GL.glVertex3f ( v.x, v.y, v.z );
          }
        }
        // SetEdge moved Center.z, so it is restored here so that later drawing uses the pie's
        // centre.
        Center.z = fCenterZ;
        GL.glVertex3f ( Center.x, Center.y, fCenterZ - fDepth );
        GL.glEnd();
      }
    }

    protected unsafe void DrawSmoothEdge ( float fIncrementAngle )
    {
      // Quads go in steps of fIncrementAngle, with a last, possibly shorter step to the end angle.
      // Begin 0, end 1 and step 0.4 draw 0..0.4, 0.4..0.8 and 0.8..1; a step at least as wide as
      // the slice draws one segment.
      float fBeginContourAngle = m_fBeginAngle;
      float fEndContourAngle = fBeginContourAngle + fIncrementAngle;

      if ( fEndContourAngle < m_fEndAngle )
      {
        while ( fEndContourAngle < m_fEndAngle )
        {
          DrawSegmentQuads ( fBeginContourAngle, fEndContourAngle );
          fBeginContourAngle = fEndContourAngle;
          fEndContourAngle += fIncrementAngle;
        }
      }

      DrawSegmentQuads ( fBeginContourAngle, m_fEndAngle );
    }

    protected void DrawBeginAngleInnerSides()
    {
      // This is the cut side at the begin angle. Three quads from the axis out to radius1 cover
      // the top edge zone, the middle band and the bottom edge zone, and one quad from radius1 to
      // the full radius covers only the middle band; the corners beside the rounded edges are not
      // covered here.
      float fRadiusInnerEdgeZMin, fRadiusInnerEdgeZMax, fRadius1ZMin, fRadius1ZMax;
      GLInternalVector  vRadius1, vRadius2;
      float fDepth = m_fDepth * 0.5f;
      float fHalfCurrentAngle, fCos, fSin;

      fCos    = (float)Math.Cos ( m_fBeginAngle );      
      fSin    = (float)Math.Sin ( m_fBeginAngle );      

      fRadius1ZMax = Center.z + fDepth;
      fRadiusInnerEdgeZMax = Center.z + ( fDepth - this.m_fRadius2 );
      fRadiusInnerEdgeZMin = Center.z - ( fDepth - this.m_fRadius2 );
      fRadius1ZMin = Center.z - fDepth;
      vRadius1.x = Center.x + this.m_fRadius1 * fCos;
      vRadius1.y = Center.y + this.m_fRadius1 * fSin;
      vRadius2.x = Center.x + this.m_fRadius * fCos;
      vRadius2.y = Center.y + this.m_fRadius * fSin;
      // The normal is the begin angle turned back a quarter turn, pointing away from the slice: a
      // begin angle of 0 gives (0, -1, 0).
      fHalfCurrentAngle = m_fBeginAngle - 0.5f * (float)Math.PI;

      GL.glNormal3f ( (float)Math.Cos ( fHalfCurrentAngle ), (float)Math.Sin ( fHalfCurrentAngle ), 0f );
      GL.glBegin ( Module1.GL_QUADS );
        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadius1ZMax );
        GL.glVertex3f ( Center.x, Center.y, fRadius1ZMax );

        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMax );

        GL.glVertex3f ( Center.x, Center.y, fRadius1ZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadius1ZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMin );
    
      // radius1 to radius2
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius2.x, vRadius2.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius2.x, vRadius2.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
      GL.glEnd();
    }

    protected void DrawEndAngleInnerSides()
    {
      float fRadiusInnerEdgeZMin, fRadiusInnerEdgeZMax, fRadius1ZMin, fRadius1ZMax;
      float fCos, fSin;
      GLInternalVector vRadius1, vRadius2;
      float fDepth = m_fDepth * 0.5f;
      float fHalfCurrentAngle;

      fCos = (float)Math.Cos ( m_fEndAngle );      
      fSin = (float)Math.Sin ( m_fEndAngle );      
      

      fRadius1ZMax = Center.z + fDepth;
      fRadiusInnerEdgeZMax = Center.z + ( fDepth - this.m_fRadius2 );
      fRadiusInnerEdgeZMin = Center.z - ( fDepth - this.m_fRadius2 );
      fRadius1ZMin = Center.z - fDepth;
      vRadius1.x = Center.x + this.m_fRadius1 * fCos;
      vRadius1.y = Center.y + this.m_fRadius1 * fSin;
      vRadius2.x = Center.x + this.m_fRadius * fCos;
      vRadius2.y = Center.y + this.m_fRadius * fSin;

      
      // The end side turns a quarter turn forward: an end angle of π/2 gives a normal of (-1, 0,
      // 0). Its quads list their corners in the opposite order to the begin side.
      fHalfCurrentAngle = m_fEndAngle + 0.5f * (float)Math.PI;
      GL.glNormal3f ( (float)Math.Cos ( fHalfCurrentAngle ), (float)Math.Sin ( fHalfCurrentAngle ), 0f );
      GL.glBegin ( Module1.GL_QUADS );
        GL.glVertex3f ( Center.x, Center.y, fRadius1ZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadius1ZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMax );

        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMin );

        GL.glVertex3f ( Center.x, Center.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadius1ZMin );
        GL.glVertex3f ( Center.x, Center.y, fRadius1ZMin );

        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius2.x, vRadius2.y, fRadiusInnerEdgeZMax );
        GL.glVertex3f ( vRadius2.x, vRadius2.y, fRadiusInnerEdgeZMin );
        GL.glVertex3f ( vRadius1.x, vRadius1.y, fRadiusInnerEdgeZMin );      
      GL.glEnd();
    }

    protected unsafe void SetOuterSidesTextureFace ( GLInternalVector* v1, GLInternalVector* v2, GLInternalVector* v3 )
    {
      // v2 becomes v1 raised by half the depth, while v1 and v3 are lowered by half the depth in
      // place, so the caller's vectors are changed.
      float fDepth = this.m_fDepth * 0.5f;
      v2->x = v1->x;
      v2->y = v1->y;
      v2->z = v1->z + fDepth;
      v1->z = v1->z - fDepth;            
      v3->z = v3->z - fDepth;          

      this.m_pDevice.CurrentTexture.SetTextureGenerationPlanes ( v1,v2,v3 );
    }

    protected unsafe void GetFaceVectorFromAngle ( GLInternalVector* v, float fAngle )
    {
      // Point at radius1 and Center.z, where the flat faces end.
      v->x = Center.x + (float)Math.Cos( fAngle ) * this.m_fRadius1;
      v->y = Center.y + (float)Math.Sin( fAngle ) * this.m_fRadius1;
      v->z = this.Center.z;
    }

    protected unsafe void GetVectorFromAngle ( GLInternalVector* v, float fAngle )
    {
      // Point at the full theoretical radius and Center.z.
      v->x = Center.x + (float)Math.Cos( fAngle ) * this.m_fRadius;
      v->y = Center.y + (float)Math.Sin( fAngle ) * this.m_fRadius;
      v->z = this.Center.z;
    }

    protected void SetTopEdgeElevations()
    {
      // Each edge uses a quarter turn of the torus tube: the top one from 3π/2 to 2π, and the
      // bottom one from 0 to π/2.
      this.m_fElevationAngleBegin = (float) ( Math.PI + Math.PI * 0.5 );
      this.m_fElevationAngleEnd = (float) ( 2 * Math.PI );
    }

    protected void SetBottomEdgeElevations()
    {
      this.m_fElevationAngleBegin = 0.0f;
      this.m_fElevationAngleEnd = (float) ( Math.PI * 0.5 );
    }
  }
}
