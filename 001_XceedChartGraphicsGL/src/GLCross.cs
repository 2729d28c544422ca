/*
 * Draws a plus-shaped marker. The twelve-point outline s_arrOutline is scaled by Dimensions around
 * Center with y up, at Center's depth, and handed to GLRectangle.DrawOutline. Render fills it as a
 * fan from the centre, and RenderBorder draws it as a line loop.
 */
namespace Xceed.Chart.GraphicsGL
{
  public class GLCross : GLAxisParallelPrimitive
  {
    // An upright cross one unit across with arms 0.3 wide, counterclockwise from the bottom arm.
    internal static readonly float[] s_arrOutline = { 0.15f, -0.5f, 0.15f, -0.15f, 0.5f, -0.15f, 0.5f, 0.15f, 0.15f, 0.15f, 0.15f, 0.5f,
                                                      -0.15f, 0.5f, -0.15f, 0.15f, -0.5f, 0.15f, -0.5f, -0.15f, -0.15f, -0.15f, -0.15f, -0.5f };

    //CONSTRUCTORS

    public GLCross()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, true );
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      GLRectangle.DrawOutline( m_pDevice, Center, Dimensions, s_arrOutline, Dimensions.x, Dimensions.y, 1, false );
    }
  }
}
