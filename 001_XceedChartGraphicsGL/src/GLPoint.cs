/*
 * Draws GL points: RenderBorder draws the single vertex v at PointSize, while BeginPoints and
 * EndPoints bracket points that callers emit themselves at a given size. On a device that draws
 * lines in two stages, both enable colour and depth together first.
 */
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GLPoint : GLPrimitive
  {
    public Vector v;
    protected float    m_fPointSize;

    public GLPoint ()
    {
      m_fPointSize = 1f;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override void RenderBorder ()
    {
      GL.glPointSize ( m_fPointSize );
      if ( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableColorAndDepth();
      }  
  
      GL.glBegin ( Module1.GL_POINTS );
        GL.glVertex3f (v.x, v.y, v.z );
      GL.glEnd();
    }

    public float PointSize
    {
      get
      { 
        return m_fPointSize;
      }
      set
      {
        m_fPointSize = value;
      }
    }

    /// <summary>
    /// PointSize is not used here; the size is passed in instead.
    /// </summary>
    public void BeginPoints ( float fPointSize )
    {
      GL.glPointSize ( fPointSize );
      if ( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableColorAndDepth();
      }  
  
      GL.glBegin ( Module1.GL_POINTS );
    }

    public void EndPoints ()
    {
      GL.glEnd();
    }
  }
}
