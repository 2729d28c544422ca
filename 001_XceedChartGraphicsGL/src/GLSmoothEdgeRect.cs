using System;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// Cut-edge rectangle with rounded corners. The corner arcs use LevelOfDetail steps per half
  /// turn.
  /// </summary>
  public class GLSmoothEdgeRect : GLCutEdgeRect
  {
    protected int m_nLevelOfDetail;

    //CONSTRUCTORS

    public GLSmoothEdgeRect()
      : base()
    {
      m_nLevelOfDetail = 32; //Default
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
    }

    #region EditorBrowsableState.Never Properties

    /// <summary>
    /// Clamped to 1..64. The step is PI / LOD, so the default of 32 gives about 0.098 rad per step.
    /// </summary>
    public int LevelOfDetail
    {
      get
      {
        return m_nLevelOfDetail;
      }
      set
      {
        if( value <= 0 )
        {
          value = 1;
        }
        else if( value > 64 )
        {
          value = 64;
        }
        m_nLevelOfDetail = value;
      }
    }
    #endregion

    protected float GetIncrementAngleFromLOD()
    {
      return ( (float)Math.PI / ( m_nLevelOfDetail ) );
    }
  }
}
