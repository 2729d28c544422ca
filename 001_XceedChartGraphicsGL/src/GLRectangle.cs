using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Axis-parallel rectangle primitive that the framed rectangle variants derive from.
  /// </summary>
  public class GLRectangle : GLAxisParallelPrimitive
  {
    // The corners of a unit square around the centre, counterclockwise with y up.
    internal static readonly float[] s_arrOutline = { -0.5f, -0.5f, 0.5f, -0.5f, 0.5f, 0.5f, -0.5f, 0.5f };

    //CONSTRUCTORS

    public GLRectangle()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, false );
    }

    /// <summary>
    /// Lays the current texture (if it has a mapping) over the box of vDimensions around vCenter,
    /// the image's lower-left corner at the box's; y grows upward (fUp 1) or, in 2D, downward
    /// (fUp -1).
    /// </summary>
    internal static void SetTextureFace( GLDevice pDevice, Vector vCenter, Vector vDimensions, float fUp )
    {
      if( null != pDevice.CurrentTexture && null != pDevice.TextureMapper )
      {
        Vector vLowerLeft = new Vector( vCenter.x - vDimensions.x * 0.5f, vCenter.y - fUp * vDimensions.y * 0.5f, vCenter.z );
        Vector vUpperLeft = new Vector( vLowerLeft.x, vCenter.y + fUp * vDimensions.y * 0.5f, vCenter.z );
        Vector vLowerRight = new Vector( vCenter.x + vDimensions.x * 0.5f, vLowerLeft.y, vCenter.z );
        pDevice.CurrentTexture.SetTextureGenerationPlanes( ref vLowerLeft, ref vUpperLeft, ref vLowerRight );
      }
    }

    /// <summary>
    /// Draws a flat shape around vCenter, in the x/y plane at its depth. arrOutline holds the x, y
    /// pairs of its outline, counterclockwise, all of it seen from the centre; they are scaled by
    /// fScaleX and fScaleY, y up or down as fUp says. Filled, the shape is a fan from the centre
    /// facing +z, with the texture over its box; otherwise its outline is drawn, twice when lines
    /// are drawn on two stages.
    /// </summary>
    internal static void DrawOutline( GLDevice pDevice, Vector vCenter, Vector vDimensions, float[] arrOutline,
                                      float fScaleX, float fScaleY, float fUp, bool bFill )
    {
      int nPasses = 1;

      if( bFill )
      {
        SetTextureFace( pDevice, vCenter, vDimensions, fUp );
        Module1.glNormal3f( 0, 0, 1 );
      }
      else if( pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableLineColorPass();
        nPasses = 2;
      }

      for( int nPass = 0; nPass < nPasses; nPass++ )
      {
        if( nPass == 1 )
          EnableLineDepthPass();

        Module1.glBegin( bFill ? 6u/*GL_TRIANGLE_FAN*/ : 2u/*GL_LINE_LOOP*/ );
        if( bFill )
          Module1.glVertex3f( vCenter.x, vCenter.y, vCenter.z );
        // The first point comes again at the end, which closes the fan.
        for( int i = 0; i <= arrOutline.Length; i += 2 )
          Module1.glVertex3f( vCenter.x + arrOutline[i % arrOutline.Length] * fScaleX,
                              vCenter.y + fUp * arrOutline[i % arrOutline.Length + 1] * fScaleY, vCenter.z );
        Module1.glEnd();
      }
    }
  }
}
