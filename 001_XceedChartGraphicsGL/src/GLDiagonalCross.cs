namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Diagonal cross marker primitive.
  /// </summary>
  public class GLDiagonalCross : GLAxisParallelPrimitive
  {
    // A cross from corner to corner of a unit box, counterclockwise from the notch on the right.
    internal static readonly float[] s_arrOutline = { 0.2f, 0, 0.5f, 0.3f, 0.3f, 0.5f, 0, 0.2f, -0.3f, 0.5f, -0.5f, 0.3f,
                                                      -0.2f, 0, -0.5f, -0.3f, -0.3f, -0.5f, 0, -0.2f, 0.3f, -0.5f, 0.5f, -0.3f };

    //CONSTRUCTORS

    public GLDiagonalCross()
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
