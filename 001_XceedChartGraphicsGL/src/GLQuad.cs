/*
 * Draws a four-sided face from v1..v4, given in order around its outline, as two triangles sharing
 * the v2–v4 diagonal, and draws its outline as a closed line loop. When the device asks for
 * normals, each triangle gets its own normal. FloorSpecialRender separately draws a bevelled
 * floor: an outer rim at y2 sloping down to an inset, lower centre.
 */
using System;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
namespace Xceed.Chart.GraphicsGL
{
	public class GLQuad : GLPrimitive
	{
		public Vector v1;
		public Vector v2;
		public Vector v3;
		public Vector v4;

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override void Render()
		{
			if(m_pDevice.m_bRenderNormals)
			{
				Vector vCross = new Vector();
				Vector v2ToV1 = new Vector();
				Vector v2ToV3 = new Vector();
				Vector v2ToV4 = new Vector();

				// Edges run from v2 to the other corners. Their cross products give each triangle
				// its own normal, so a quad that is not flat still gets a matching normal for each
				// half.
				v2ToV4.Subtract(ref v4, ref v2);
				v2ToV1.Subtract(ref v1, ref v2);
				v2ToV3.Subtract(ref v3, ref v2);
				Module1.glBegin(4/*GL_TRIANGLES*/);

				vCross = v2ToV4.CrossProduct(ref v2ToV1);
				vCross.Normalize();
				Module1.glNormal3f(vCross.x, vCross.y, vCross.z);
				Module1.glVertex3f(v1.x, v1.y, v1.z);
				Module1.glVertex3f(v2.x, v2.y, v2.z);
				Module1.glVertex3f(v4.x, v4.y, v4.z);

				vCross = v2ToV3.CrossProduct(ref v2ToV4);
				vCross.Normalize();
				Module1.glNormal3f(vCross.x, vCross.y, vCross.z);
				Module1.glVertex3f(v4.x, v4.y, v4.z);
				Module1.glVertex3f(v2.x, v2.y, v2.z);
				Module1.glVertex3f(v3.x, v3.y, v3.z);
				
				Module1.glEnd();
			}
			else
			{
				// The strip order v1, v2, v4, v3 yields the same two triangles, (v1,v2,v4) and
				// (v2,v4,v3), as the normal branch, without per-triangle normals.
				Module1.glBegin(5/*GL_TRIANGLE_STRIP*/);
				Module1.glVertex3f(v1.x, v1.y, v1.z);
				Module1.glVertex3f(v2.x, v2.y, v2.z);
				Module1.glVertex3f(v4.x, v4.y, v4.z);
				Module1.glVertex3f(v3.x, v3.y, v3.z);
				Module1.glEnd();
			}
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				GLQuad.EnableLineColorPass();
				// GL_LINE_LOOP closes from v4 back to v1, so only the four corners are sent.
				Module1.glBegin(Module1.GL_LINE_LOOP);
				Module1.glVertex3f(v1.x, v1.y, v1.z);
				Module1.glVertex3f(v2.x, v2.y, v2.z);
				Module1.glVertex3f(v3.x, v3.y, v3.z);
				Module1.glVertex3f(v4.x, v4.y, v4.z);
				Module1.glEnd();
				GLQuad.EnableLineDepthPass();
			}
				
			Module1.glBegin(Module1.GL_LINE_LOOP);
			Module1.glVertex3f(v1.x, v1.y, v1.z);
			Module1.glVertex3f(v2.x, v2.y, v2.z);
			Module1.glVertex3f(v3.x, v3.y, v3.z);
			Module1.glVertex3f(v4.x, v4.y, v4.z);
			Module1.glEnd();
		}


		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public void FloorSpecialRender(float x2, float x3, float z2, float z3, float y2, float y1)
		{
			// The inner rectangle is inset 0.1 on each side and sits 0.18 below y2, but never
			// below y1. For example, y2 = 1 and y1 = 0.9 give 0.82, which is raised to 0.9.
			float x1 = x2 + 0.1f;
			float x4 = x3 - 0.1f; 
			float z1 = z2 + 0.1f;
			float z4 = z3 - 0.1f;
			float y3 = y2 - 0.18f;
			if(y3 < y1)
				y3 = y1;
			Module1.glPolygonOffset((float)0.8, (float)1);
			// One upward normal serves all five quads, including the four sloped ones.
			Module1.glNormal3f((float)0.0,(float)1.0,(float)0.0);
			Module1.glBegin(7/*GL_QUADS*/);
			// Four sloped quads join each outer edge at y2 to the matching inner edge at y3, in
			// turn on the z3, x3, z2 and x2 sides.
			Module1.glVertex3f(x2,y2,z3);
			Module1.glVertex3f(x3,y2,z3);
			Module1.glVertex3f(x4, y3, z4);
			Module1.glVertex3f(x1, y3, z4);

			Module1.glVertex3f(x3,y2,z3);
			Module1.glVertex3f(x3,y2,z2);
			Module1.glVertex3f(x4, y3, z1);
			Module1.glVertex3f(x4, y3, z4);

			Module1.glVertex3f(x3,y2,z2);
			Module1.glVertex3f(x2,y2,z2);
			Module1.glVertex3f(x1, y3, z1);
			Module1.glVertex3f(x4, y3, z1);

			Module1.glVertex3f(x2,y2,z2);
			Module1.glVertex3f(x2,y2,z3);
			Module1.glVertex3f(x1, y3, z4);
			Module1.glVertex3f(x1, y3, z1);

			//central
			Module1.glVertex3f(x1, y3, z4);
			Module1.glVertex3f(x4, y3, z4);
			Module1.glVertex3f(x4, y3, z1);
			Module1.glVertex3f(x1, y3, z1);
			Module1.glEnd();
		}
	}
}
