/*
 * Draws the quad v1..v4 so that both of its faces are emitted. With device normals on, the quad is
 * split along the v2–v4 diagonal into the triangles v1,v2,v4 and v4,v2,v3. Each triangle is sent
 * twice: once with a normal from the cross product of its edges out of v2, then with that normal
 * inverted and the winding reversed. With normals off, the four corners go out as one quad in
 * v1..v4 order and a second in v4..v1 order, with no normal set.
 */
using System;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GL2SidedQuad : GLQuad
  {
    //CONSTRUCTORS

    public GL2SidedQuad()
    {
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      if( m_pDevice.m_bRenderNormals )
      {
        Vector vNormal = new Vector();

        Vector v2ToV4 = new Vector();
        Vector v2ToV1 = new Vector();
        Vector v2ToV3 = new Vector();
        // Edges out of v2 feed both cross products, and v2ToV4 is the diagonal the two triangles
        // share.
        v2ToV4.Subtract( ref v4, ref v2 );
        v2ToV1.Subtract( ref v1, ref v2 );
        v2ToV3.Subtract( ref v3, ref v2 );

        C_OpenGl.glBegin( (uint)All.Triangles );
        vNormal = v2ToV4.CrossProduct( ref v2ToV1 );
        vNormal.Normalize();
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );
        // The back copy gets the negated normal and the opposite winding, so lighting on the back
        // face uses a normal that points toward it.
        vNormal.Invert();
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );
        vNormal = v2ToV3.CrossProduct( ref v2ToV4 );
        vNormal.Normalize();
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        vNormal.Invert();
        C_OpenGl.glNormal3f( vNormal.x, vNormal.y, vNormal.z );
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glEnd();
      }
      else
      {
        C_OpenGl.glBegin( (uint)All.Quads );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );

        // The same corners in reverse order make the back face.
        C_OpenGl.glVertex3f( v4.x, v4.y, v4.z );
        C_OpenGl.glVertex3f( v3.x, v3.y, v3.z );
        C_OpenGl.glVertex3f( v2.x, v2.y, v2.z );
        C_OpenGl.glVertex3f( v1.x, v1.y, v1.z );
        C_OpenGl.glEnd();
      }
    }
  }
}
