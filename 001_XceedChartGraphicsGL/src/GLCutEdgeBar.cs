/*
 * Draws a 3D bar whose four vertical corners are cut off at 45 degrees and whose top and bottom
 * may be cut in towards a smaller face, as immediate-mode GL quads plus slanted faces passed to
 * GLPyramid.DrawFace. InitRenderInfo turns Center, Dimensions, the edge percent and the two edge
 * flags into coordinate planes, and InitCorners turns those into 32 corner vertices on the stack.
 * Render and RenderBorder both run these two steps first. Render draws the walls and faces in
 * three groups, switching the texture generation planes between them when a texture is current,
 * and then draws the cuts; RenderBorder draws the wire outline.
 */
using System;
using Xceed.Chart.GraphicsCore;
using System.Runtime.InteropServices;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Coordinate planes of the bar: x1 is the left side, x5 the right, and x2, x4 lie fEdge inside
  /// them; y1 is the bottom, y6 the top, y2 lies fBottomEdge above the bottom and y5 fTopEdge below
  /// the top; z1 is the front, z5 the back, and z2, z4 lie fEdge inside them.
  /// </summary>
  [StructLayout(LayoutKind.Sequential)]
  public unsafe struct GLEdgeBarRenderInfo
  {
    // x right
    public float x1,x2,x4,x5;
    // y top
    public float y1,y2,y5,y6;
    // z front
    public float z1,z2,z4,z5;

    public float fEdge;
    public float fTopEdge;
    public float fBottomEdge;
  }

  public class GLCutEdgeBar : GLEdgeBar
  {
    public GLCutEdgeBar()
    {
      // Defaults are cuts of 25 percent of the shorter horizontal side, at both the top and the
      // bottom.
      m_nEdgePercent = 25;
      m_bHasTopEdge = true;
      m_bHasBottomEdge = true;
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override unsafe void Render()
    {
      GLEdgeBarRenderInfo r;
      GLInternalVector* v = stackalloc GLInternalVector[32];
      bool bTexture = m_pDevice.CurrentTexture != null;

      InitRenderInfo ( &r );
      InitCorners ( &r, v );

      // Each group of walls takes the texture planes of the box face it turns to.
      if ( bTexture )
      {
        m_pArray.FlushArrays();
        GLCylinder.SetBoxTextureFace ( m_pDevice, Center, Dimensions, 0 );
      }
      GL.glBegin ( GL_QUADS );
        FrontFace ( &r );
        BackFace ( &r );
        FrontMiddleEdges ( &r );
        BackMiddleEdges ( &r );
      GL.glEnd();

      if ( bTexture )
        GLCylinder.SetBoxTextureFace ( m_pDevice, Center, Dimensions, 2 );
      GL.glBegin ( GL_QUADS );
        LeftFace ( &r );
        RightFace ( &r );
      GL.glEnd();

      if ( bTexture )
        GLCylinder.SetBoxTextureFace ( m_pDevice, Center, Dimensions, 1 );
      GL.glBegin ( GL_QUADS );
        TopFace ( &r );
        BottomFace ( &r );
      GL.glEnd();

      // The cut edges from the walls to the top and bottom faces; where a face has no edge they
      // lie flat and fill it out to the walls.
      for ( int k = 0; k < 8; k++ )
      {
        int n = ( k + 1 ) % 8;
        GLPyramid.DrawFace ( m_pDevice, Center, Dimensions, 1, v, k, n, n + 8, k + 8 );
        GLPyramid.DrawFace ( m_pDevice, Center, Dimensions, 1, v, n + 16, k + 16, k + 24, n + 24 );
      }
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override unsafe void RenderBorder()
    {
      GLEdgeBarRenderInfo r;
      GLInternalVector* v = stackalloc GLInternalVector[32];

      InitRenderInfo ( &r );
      InitCorners ( &r, v );

      // With two-stage lines the wire is drawn once after EnableLineColorPass and again after
      // EnableLineDepthPass; otherwise it is drawn once.
      if ( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableLineColorPass();
        WireBorders ( &r, v );
        EnableLineDepthPass();
      }

      WireBorders ( &r, v );
    }

    /// <summary>
    /// The corners of the octagon that the walls stand on, round from the front left, at the top
    /// (0..7) and bottom (16..23) of the walls, and the corners of the top (8..15) and bottom
    /// (24..31) faces that each is cut towards.
    /// </summary>
    protected unsafe void InitCorners ( GLEdgeBarRenderInfo* r, GLInternalVector* v )
    {
      // The octagon runs front left (x2, z1), front right (x4, z1), right front (x5, z2), right
      // back (x5, z4), back right (x4, z5), back left (x2, z5), left back (x1, z4), left front
      // (x1, z2).
      float[] arrX = { r->x2, r->x4, r->x5, r->x5, r->x4, r->x2, r->x1, r->x1 };
      float[] arrZ = { r->z1, r->z1, r->z2, r->z4, r->z5, r->z5, r->z4, r->z2 };

      for ( int k = 0; k < 8; k++ )
      {
        // Clamping into x2..x4 and z4..z2 moves each corner onto the inner rectangle of the top or
        // bottom face. Corner 2 at (x5, z2) becomes (x4, z2), while corners 0 and 1 already lie on
        // it, so the face corners come in equal pairs.
        float fX = Math.Min ( Math.Max ( arrX[k], r->x2 ), r->x4 );
        float fZ = Math.Min ( Math.Max ( arrZ[k], r->z4 ), r->z2 );

        SetVector ( v + k, arrX[k], r->y5, arrZ[k] );
        SetVector ( v + k + 8, fX, r->y6, fZ );
        SetVector ( v + k + 16, arrX[k], r->y2, arrZ[k] );
        SetVector ( v + k + 24, fX, r->y1, fZ );
      }
    }

    /// <summary>
    /// The octagons at the top and bottom of the walls and the outlines of the top and bottom faces
    /// where they have an edge, the vertical edges between the walls and the edges of the cuts.
    /// </summary>
    protected unsafe void WireBorders ( GLEdgeBarRenderInfo* r, GLInternalVector* v )
    {
      for ( int nLoop = 0; nLoop < 32; nLoop += 8 )
      {
        // Without a top or bottom edge, that face lies flat inside the wall octagon, so its
        // outline would cross the face; it is skipped.
        if ( ( nLoop == 8 && r->fTopEdge == 0 ) || ( nLoop == 24 && r->fBottomEdge == 0 ) )
          continue;

        GL.glBegin ( GL_LINE_LOOP );
        for ( int k = 0; k < 8; k++ )
          EmitVertex ( v + nLoop + k );
        GL.glEnd();
      }

      // Vertical wall edges are always drawn; the slanted lines from a wall corner to its face
      // corner are drawn only where that edge exists.
      GL.glBegin ( GL_LINES );
      for ( int k = 0; k < 8; k++ )
      {
        EmitVertex ( v + k );
        EmitVertex ( v + k + 16 );
        if ( r->fTopEdge > 0 )
        {
          EmitVertex ( v + k );
          EmitVertex ( v + k + 8 );
        }
        if ( r->fBottomEdge > 0 )
        {
          EmitVertex ( v + k + 16 );
          EmitVertex ( v + k + 24 );
        }
      }
      GL.glEnd();
    }

    protected unsafe void InitRenderInfo ( GLEdgeBarRenderInfo* r )
    {
      float fBottomEdge, fTopEdge, fEdge;
      float fShorterSide;

      // fEdge is m_nEdgePercent of the shorter of width and depth. Example: Dimensions (4, 10, 2)
      // at 25 percent give fEdge 0.5, and top and bottom edges of 0.5 each.
      if ( Dimensions.x < Dimensions.z )
      {
        fShorterSide = Dimensions.x;
      }
      else
      {
        fShorterSide = Dimensions.z;
      }

      fEdge = m_nEdgePercent * fShorterSide * 0.01f;
      r->fEdge = fEdge;

      if ( m_bHasTopEdge )
      {
        fTopEdge = fEdge;
      }
      else
      {
        fTopEdge = 0;
      }
      r->fTopEdge = fTopEdge;

      if ( m_bHasBottomEdge )
      {
        fBottomEdge = r->fEdge;
      }
      else
      {
        fBottomEdge = 0;
      }
      r->fBottomEdge= fBottomEdge;
      // If the vertical cuts together exceed the height, a single cut takes the whole height and
      // two cuts share it equally; with a height of 0.6 in the example above, both become 0.3.
      // r->fEdge itself is kept, so the horizontal cuts do not shrink.
      if ( fBottomEdge + fTopEdge > Dimensions.y )
      {
        if ( fTopEdge == 0 )
        {
          r->fBottomEdge = Dimensions.y;
        }
        else if ( fBottomEdge == 0 )
        {
          r->fTopEdge = Dimensions.y;
        }else
        {
          fEdge = Dimensions.y * 0.5f;
          r->fBottomEdge = fEdge;
          r->fTopEdge = fEdge;
        }
      }

      // Front is +z: z1 is the greater z value and z5 the smaller.
      r->x1 = Center.x - Dimensions.x * 0.5f;            
      r->x5 = (float)Dimensions.x * 0.5f + Center.x;
      r->x2 = r->fEdge + r->x1;
      r->x4 = r->x5 - r->fEdge;

      r->y1 = Center.y - Dimensions.y * 0.5f;
      r->y6 = Dimensions.y * 0.5f + Center.y;
      r->y2 = r->fBottomEdge + r->y1;
      r->y5 = r->y6 - r->fTopEdge;

      r->z1 = Dimensions.z * 0.5f + Center.z;
      r->z5 = Center.z - Dimensions.z * 0.5f;
      r->z2 = r->z1 - r->fEdge;
      r->z4 = r->fEdge + r->z5;      
    }

    protected unsafe void TopFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( 0, 1, 0 );
      GL.glVertex3f ( r->x2, r->y6, r->z2 );
      GL.glVertex3f ( r->x4, r->y6, r->z2 );
      GL.glVertex3f ( r->x4, r->y6, r->z4 );
      GL.glVertex3f ( r->x2, r->y6, r->z4 );
    }

    protected unsafe void BottomFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( 0, -1, 0 );
      GL.glVertex3f ( r->x4, r->y1, r->z2 );
      GL.glVertex3f ( r->x2, r->y1, r->z2 );
      GL.glVertex3f ( r->x2, r->y1, r->z4 );
      GL.glVertex3f ( r->x4, r->y1, r->z4 );
    }

    /// <summary>
    /// The flat walls span only y2..y5; the cuts fill the height above and below.
    /// </summary>
    protected unsafe void FrontFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( 0, 0, 1 );
      GL.glVertex3f ( r->x2, r->y2, r->z1 );
      GL.glVertex3f ( r->x4, r->y2, r->z1 );
      GL.glVertex3f ( r->x4, r->y5, r->z1 );
      GL.glVertex3f ( r->x2, r->y5, r->z1 );
    }

    protected unsafe void LeftFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( -1, 0, 0 );
      GL.glVertex3f ( r->x1, r->y2, r->z4 );
      GL.glVertex3f ( r->x1, r->y2, r->z2 );
      GL.glVertex3f ( r->x1, r->y5, r->z2 );
      GL.glVertex3f ( r->x1, r->y5, r->z4 );
    }

    protected unsafe void BackFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( 0, 0, -1 );
      GL.glVertex3f ( r->x4, r->y2, r->z5 );
      GL.glVertex3f ( r->x2, r->y2, r->z5 );
      GL.glVertex3f ( r->x2, r->y5, r->z5 );
      GL.glVertex3f ( r->x4, r->y5, r->z5 );
    }

    protected unsafe void RightFace( GLEdgeBarRenderInfo* r)
    {
      GL.glNormal3f ( 1, 0, 0 );
      GL.glVertex3f ( r->x5, r->y2, r->z2 );
      GL.glVertex3f ( r->x5, r->y2, r->z4 );
      GL.glVertex3f ( r->x5, r->y5, r->z4 );
      GL.glVertex3f ( r->x5, r->y5, r->z2 );
    }

    /// <summary>
    /// These are the diagonal walls at the front corners. Their normals lie at 45 degrees, and
    /// components of half the square root of two give them unit length.
    /// </summary>
    protected unsafe void FrontMiddleEdges( GLEdgeBarRenderInfo* r)
    {
      float fNormal = 0.5f * (float)Math.Sqrt ( 2 );
      GL.glNormal3f ( -fNormal, 0, fNormal );
      GL.glVertex3f ( r->x1, r->y2, r->z2 );
      GL.glVertex3f ( r->x2, r->y2, r->z1 );
      GL.glVertex3f ( r->x2, r->y5, r->z1 );
      GL.glVertex3f ( r->x1, r->y5, r->z2 );

      GL.glNormal3f ( fNormal, 0, fNormal );
      GL.glVertex3f ( r->x4, r->y2, r->z1 );
      GL.glVertex3f ( r->x5, r->y2, r->z2 );
      GL.glVertex3f ( r->x5, r->y5, r->z2 );
      GL.glVertex3f ( r->x4, r->y5, r->z1 );
    }

    protected unsafe void BackMiddleEdges( GLEdgeBarRenderInfo* r)
    {
      float fNormal = 0.5f * (float)Math.Sqrt ( 2 );
      GL.glNormal3f ( fNormal, 0, -fNormal );
      GL.glVertex3f ( r->x5, r->y2, r->z4 );
      GL.glVertex3f ( r->x4, r->y2, r->z5 );
      GL.glVertex3f ( r->x4, r->y5, r->z5 );
      GL.glVertex3f ( r->x5, r->y5, r->z4 );

      GL.glNormal3f ( -fNormal, 0, -fNormal );
      GL.glVertex3f ( r->x2, r->y2, r->z5 );
      GL.glVertex3f ( r->x1, r->y2, r->z4 );
      GL.glVertex3f ( r->x1, r->y5, r->z4 );
      GL.glVertex3f ( r->x2, r->y5, r->z5 );
    }
  }

}
