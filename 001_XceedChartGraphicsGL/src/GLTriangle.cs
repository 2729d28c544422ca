/*
 * Draws a triangle from v1, v2, v3, both as filled geometry, with a face normal when the device
 * asks for normals, and as a closed line-loop outline that is drawn twice in two-stage line mode.
 */
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
	public class GLTriangle : GLPrimitive
	{
		public Vector v1;
		public Vector v2;
		public Vector v3;
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override void Render()
		{
			Vector vNormalVector = new Vector();
			// The normal is set before glBegin; OpenGL keeps it as current state and applies it to
			// all three vertices.
			if(m_pDevice.m_bRenderNormals)
			{
				vNormalVector.CalculateNormal(ref v1, ref v2, ref v3);
				Module1.glNormal3f(vNormalVector.x, vNormalVector.y, vNormalVector.z);
			}

			Module1.glBegin(4/*GL_TRIANGLES*/);
			Module1.glVertex3f(v1.x,v1.y,v1.z);
			Module1.glVertex3f(v2.x,v2.y,v2.z);
			Module1.glVertex3f(v3.x,v3.y,v3.z);
			Module1.glEnd();
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				// Two-stage mode draws the outline once in the color pass. It then selects the
				// depth pass, and the shared draw below repeats it.
				GLTriangle.EnableLineColorPass();
				Module1.glBegin(Module1.GL_LINE_LOOP);
				Module1.glVertex3f(v1.x,v1.y,v1.z);
				Module1.glVertex3f(v2.x,v2.y,v2.z);
				Module1.glVertex3f(v3.x,v3.y,v3.z);
				Module1.glEnd();
				GLTriangle.EnableLineDepthPass();
			}
			Module1.glBegin(Module1.GL_LINE_LOOP);
			Module1.glVertex3f(v1.x,v1.y,v1.z);
			Module1.glVertex3f(v2.x,v2.y,v2.z);
			Module1.glVertex3f(v3.x,v3.y,v3.z);
			Module1.glEnd();
		}
	}
}
