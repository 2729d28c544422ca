/*
 * Draws axis-parallel rectangles for 2D use. Render(RectangleF, float) first lays the current
 * texture over the rectangle through GLRectangle.SetTextureFace with fUp -1, then draws it with
 * RenderNoTextureUpdate as a four-vertex triangle strip. Callers that have already set a texture
 * face, such as GLSmoothEdgeRect2D, call RenderNoTextureUpdate directly so that one face spans
 * several pieces. RenderManualTextureCoords sends explicit texture coordinates instead, and
 * RenderBorder draws GLRectangle's outline.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual )]
  public class GLRectangle2D : GLAxisParallelPrimitive
  {
    //METHODS
    #region EditorBrowsableState.Never Methods

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      // The parameterless Render builds its rectangle from Center and Dimensions and draws at
      // Center.z.
      Render( new RectangleF( Center.x - Dimensions.x * 0.5f, Center.y - Dimensions.y * 0.5f, Dimensions.x, Dimensions.y ), Center.z );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GLRectangle.s_arrOutline, Dimensions.x, Dimensions.y, -1, false );
    }

    /// <summary>
    /// Draws the rectangle; a texture with a mapping is first laid over it, its lower-left corner
    /// at the rectangle's.
    /// </summary>
    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public void Render( RectangleF rcDraw, float fZ )
    {
      GLRectangle.SetTextureFace( m_pDevice, new Vector( rcDraw.X + rcDraw.Width * 0.5f, rcDraw.Y + rcDraw.Height * 0.5f, fZ ),
                                  new Vector( rcDraw.Width, rcDraw.Height, 0 ), -1 );
      RenderNoTextureUpdate( rcDraw, fZ );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public void RenderNoTextureUpdate( RectangleF rcDraw, float fZ )
    {
      // The strip order left-bottom, right-bottom, left-top, right-top gives the two triangles
      // that cover the rectangle.
      C_OpenGl.glBegin( (uint)All.TriangleStrip );
      C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Bottom, fZ );
      C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Bottom, fZ );
      C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Top, fZ );
      C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Top, fZ );
      C_OpenGl.glEnd();
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public void RenderManualTextureCoords( RectangleF rcDraw, RectangleF rcTexture, float fZ )
    {
      // Without a current texture no texture coordinates are sent, and the rectangle is drawn as
      // plain geometry.
      if( null == m_pDevice.CurrentTexture )
      {
        C_OpenGl.glBegin( (uint)All.TriangleStrip );
        C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Bottom, fZ );
        C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Bottom, fZ );
        C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Top, fZ );
        C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Top, fZ );
        C_OpenGl.glEnd();
      }
      else
      {
        float fInverseTextureWidth, fInverseTextureHeight, fTextureWidth, fTextureHeight;
        fTextureWidth = m_pDevice.CurrentTexture.TextureWidth;
        fTextureHeight = m_pDevice.CurrentTexture.TextureHeight;

        C_OpenGl.glBegin( (uint)All.TriangleStrip );
        // rcTexture is in texels, and multiplying by the reciprocal size maps it to texture
        // coordinates; for example, left 64 in a 256-wide texture gives 0.25.
        fInverseTextureHeight = 1f / fTextureHeight;
        fInverseTextureWidth = 1f / fTextureWidth;
        // Each texture corner pairs with the same corner of rcDraw, bottom with bottom, so the
        // image keeps its orientation.
        C_OpenGl.glTexCoord2f( rcTexture.Left * fInverseTextureWidth, rcTexture.Bottom * fInverseTextureHeight );
        C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Bottom, fZ );
        C_OpenGl.glTexCoord2f( rcTexture.Right * fInverseTextureWidth, rcTexture.Bottom * fInverseTextureHeight );
        C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Bottom, fZ );
        C_OpenGl.glTexCoord2f( rcTexture.Left * fInverseTextureWidth, rcTexture.Top * fInverseTextureHeight );
        C_OpenGl.glVertex3f( rcDraw.Left, rcDraw.Top, fZ );
        C_OpenGl.glTexCoord2f( rcTexture.Right * fInverseTextureWidth, rcTexture.Top * fInverseTextureHeight );
        C_OpenGl.glVertex3f( rcDraw.Right, rcDraw.Top, fZ );
        C_OpenGl.glEnd();
      }
    }
    #endregion
  }
}
