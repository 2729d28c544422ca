/*
 * Draws an upward-pointing triangle marker. The outline is scaled by Dimensions around Center and
 * passed to GLRectangle.DrawOutline with fUp -1, which mirrors y, so in a y-down 2D space the tip
 * ends up above the base.
 */
namespace Xceed.Chart.GraphicsGL
{
  public class GLTriangle2D : GLAxisParallelPrimitive
  {
    // A triangle in a unit box pointing up, counterclockwise (y up).
    internal static readonly float[] s_arrOutline = { -0.5f, -0.5f, 0.5f, -0.5f, 0, 0.5f };

    //CONSTRUCTORS

    public GLTriangle2D()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, -1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, -1, false );
    }
  }
}
