/*
 * Draws the rounded rectangle for a y-down 2D space as separate pieces rather than one outline.
 * Render sets one texture face over the whole box, then fills a middle band, two side bands and
 * four quarter-circle fans, so the texture runs across all of them. RenderBorder emits the four
 * arcs inside a single line loop. Both use DrawCircleSegment or DrawBorderSegment, with the radius
 * from CalcEdgeSize and a step of π / LevelOfDetail.
 */
using System;
using System.Drawing;

namespace Xceed.Chart.GraphicsGL
{
  public class GLSmoothEdgeRect2D : GLSmoothEdgeRect
  {
    //CONSTRUCTORS

    public GLSmoothEdgeRect2D()
    {
    }

    //METHODS

    /// <summary>
    /// The texture goes over the whole rectangle. The middle is three bands, between and beside
    /// the corners, and each corner a quarter circle as wide as the edge.
    /// </summary>
    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override unsafe void Render()
    {
      float fRadius = CalcEdgeSize();
      float fIncrement = GetIncrementAngleFromLOD();
      RectangleF rc = new RectangleF( Center.x - Dimensions.x * 0.5f, Center.y - Dimensions.y * 0.5f, Dimensions.x, Dimensions.y );
      GLRectangle2D pRectangle = m_pDevice.Rectangle2D;
      GLInternalVector vc;

      GLRectangle.SetTextureFace( m_pDevice, Center, Dimensions, -1 );
      // The middle band spans the full height between the arc centres' x positions, and the side
      // bands fill the remaining height between the corners.
      pRectangle.RenderNoTextureUpdate( RectangleF.FromLTRB( rc.Left + fRadius, rc.Top, rc.Right - fRadius, rc.Bottom ), Center.z );
      pRectangle.RenderNoTextureUpdate( RectangleF.FromLTRB( rc.Left, rc.Top + fRadius, rc.Left + fRadius, rc.Bottom - fRadius ), Center.z );
      pRectangle.RenderNoTextureUpdate( RectangleF.FromLTRB( rc.Right - fRadius, rc.Top + fRadius, rc.Right, rc.Bottom - fRadius ), Center.z );

      // Corner centres lie one radius in from each corner. Each change below moves the centre
      // along one axis only, going from top-right to top-left, bottom-left and bottom-right in
      // turn.
      Module1.SetVector( &vc, rc.Right - fRadius, rc.Top + fRadius, Center.z );
      DrawCircleSegment( &vc, 0, (float)Math.PI * 0.5f, fIncrement, fRadius );
      vc.x = rc.Left + fRadius;
      DrawCircleSegment( &vc, (float)Math.PI * 0.5f, (float)Math.PI, fIncrement, fRadius );
      vc.y = rc.Bottom - fRadius;
      DrawCircleSegment( &vc, (float)Math.PI, (float)Math.PI * 1.5f, fIncrement, fRadius );
      vc.x = rc.Right - fRadius;
      DrawCircleSegment( &vc, (float)Math.PI * 1.5f, (float)Math.PI * 2, fIncrement, fRadius );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override unsafe void RenderBorder()
    {
      float fRadius = CalcEdgeSize();
      float fIncrement = GetIncrementAngleFromLOD();
      GLInternalVector vc;

      Module1.SetVector( &vc, Center.x + Dimensions.x * 0.5f - fRadius, Center.y - Dimensions.y * 0.5f + fRadius, Center.z );
      Module1.glBegin( Module1.GL_LINE_LOOP );
      // DrawBorderSegment emits vertices only, so it must run between this glBegin and glEnd.
      DrawBorderSegment( &vc, 0, (float)Math.PI * 0.5f, fIncrement, fRadius );
      vc.x = Center.x - Dimensions.x * 0.5f + fRadius;
      DrawBorderSegment( &vc, (float)Math.PI * 0.5f, (float)Math.PI, fIncrement, fRadius );
      vc.y = Center.y + Dimensions.y * 0.5f - fRadius;
      DrawBorderSegment( &vc, (float)Math.PI, (float)Math.PI * 1.5f, fIncrement, fRadius );
      vc.x = Center.x + Dimensions.x * 0.5f - fRadius;
      DrawBorderSegment( &vc, (float)Math.PI * 1.5f, (float)Math.PI * 2, fIncrement, fRadius );
      Module1.glEnd();
    }

    protected unsafe void DrawCircleSegment( GLInternalVector* vc, float fBeginAngle, float fEndAngle, float fIncrement, float fRad )
    {
      C_OpenGl.glBegin( (uint)All.TriangleFan );
      C_OpenGl.glVertex3f( vc->x, vc->y, vc->z );
      float y, x;
      if( fBeginAngle < fEndAngle )
      {
        do
        {
          x = (float)Math.Cos( fBeginAngle ) * fRad + vc->x;
          // y is subtracted because y grows downward here, so angles 0 to π/2 run from the right
          // of the corner to its top.
          y = vc->y - (float)Math.Sin( fBeginAngle ) * fRad;
          C_OpenGl.glVertex3f( x, y, vc->z );
          fBeginAngle += fIncrement;
        }
        while( fBeginAngle < fEndAngle );
      }
      // Whatever the step, the arc ends exactly at fEndAngle, and if fBeginAngle is not below
      // fEndAngle only this point is drawn. For example, detail 32 steps by π/32, giving about 16
      // points per quarter circle.
      x = (float)Math.Cos( fEndAngle ) * fRad + vc->x;
      y = vc->y - (float)Math.Sin( fEndAngle ) * fRad;
      C_OpenGl.glVertex3f( x, y, vc->z );
      C_OpenGl.glEnd();
    }

    protected unsafe void DrawBorderSegment( GLInternalVector* vc, float fBeginAngle, float fEndAngle, float fIncrement, float fRad )
    {
      float y, x;

      if( fBeginAngle < fEndAngle )
      {
        do
        {
          x = (float)Math.Cos( fBeginAngle ) * fRad + vc->x;
          y = vc->y - (float)Math.Sin( fBeginAngle ) * fRad;
          C_OpenGl.glVertex3f( x, y, vc->z );
          fBeginAngle = fBeginAngle + fIncrement;
        }
        while( fBeginAngle < fEndAngle );
      }
      // As in DrawCircleSegment, the last point sits exactly at fEndAngle, which is where the
      // straight side to the next arc begins.
      x = (float)Math.Cos( fEndAngle ) * fRad + vc->x;
      y = vc->y - (float)Math.Sin( fEndAngle ) * fRad;
      C_OpenGl.glVertex3f( x, y, vc->z );
    }
  }
}
