/*
 * Thin static wrappers over immediate-mode GL for drawing surfaces: beginning lines, triangles or
 * fans, emitting vertices and normals, setting colours and ending. Only BeginLines needs the
 * instance, to check the device's two-stage line flag.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GLSurfacePolygon : GLPrimitive
  {
    public GLSurfacePolygon ()
    {

    }

    public void BeginLines ()
    {
      if ( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        EnableColorAndDepth();
      }

      GL.glBegin ( Module1.GL_LINES );
    }  

    public static void BeginTriangles ()
    {
      GL.glBegin ( Module1.GL_TRIANGLES );
    }

    public static void BeginFan ()
    {
      GL.glBegin ( Module1.GL_TRIANGLE_FAN );
    }

    public static void End ()
    {
      GL.glEnd ();
    }

    public static void Vertex ( float x, float y, float z )
    {
      GL.glVertex3f ( x, y, z );
    }

    public static void Vertex ( ref Vector v )
    {
      GL.glVertex3f ( v.x, v.y, v.z );
    }

    public static void Normal ( float x, float y, float z )
    {
      GL.glNormal3f ( x, y, z );
    }

    public static void Color ( Color c, float fAlpha )
    {
      // Channels are scaled from 0..255 to 0..1 by about 1/255, so 255 gives 1.0 and 128 about
      // 0.502. fAlpha is used as given, and c.A is ignored.
      GL.glColor4f ( (float)(c.R * 0.00392156886f), (float)(c.G * 0.00392156886f), (float)(c.B * 0.00392156886f), fAlpha );
    }

    public static void Color ( Color c )
    {
      GL.glColor4f ( (float)(c.R * 0.00392156886f), (float)(c.G * 0.00392156886f), (float)(c.B * 0.00392156886f), (float)(c.A * 0.00392156886f) );
    }
  }
}
