/*
 * Draws the cut-edge rectangle with the base class's outline but fUp -1, which mirrors its y and
 * its texture face for a y-down 2D space. The scale is 1 because GetOutline already holds real
 * sizes.
 */
namespace Xceed.Chart.GraphicsGL
{
  public class GLCutEdgeRect2D : GLCutEdgeRect
  {
    //CONSTRUCTORS

    public GLCutEdgeRect2D()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), 1, 1, -1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), 1, 1, -1, false );
    }
  }
}
