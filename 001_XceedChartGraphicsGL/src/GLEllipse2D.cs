/*
 * Draws the base ellipse outline with fUp -1, which mirrors y and the texture face for a y-down 2D
 * space. Render fills it as a fan, and RenderBorder draws its loop.
 */
namespace Xceed.Chart.GraphicsGL
{
  public class GLEllipse2D : GLEllipse
  {
    //CONSTRUCTORS

    public GLEllipse2D()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), Dimensions.x, Dimensions.y, -1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, GetOutline(), Dimensions.x, Dimensions.y, -1, false );
    }
  }
}
