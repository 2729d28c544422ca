/*
 * Draws the triangle v1,v2,v3 as two coincident triangles of opposite winding, v1,v2,v3 and
 * v1,v3,v2. With device normals on, the first gets the normal CalculateNormal returns for the
 * three corners and the second gets that normal inverted; otherwise no normal is sent.
 */
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GL2SidedTriangle : GLTriangle
  {
    //CONSTRUCTORS

    public GL2SidedTriangle()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      Vector vNormal = new Vector();

      if( m_pDevice.m_bRenderNormals )
      {
        vNormal.CalculateNormal( ref v1, ref v2, ref v3 );
        // Set before glBegin, this normal applies to the first triangle's vertices.
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );

        C_OpenGl.glBegin( (uint)All.Triangles );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );

        vNormal.Invert();
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glEnd();
      }
      else
      {
        C_OpenGl.glBegin( (uint)All.Triangles );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );

        
        // Reversed winding with no normal gives the back face.
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glEnd();
      }
    }
  }
}
