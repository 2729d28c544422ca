/*
 * Draws one line segment from v1 to v2 with immediate-mode OpenGL. The device flag
 * m_bRenderLinesOnTwoStages decides whether extra pass setup or a second pass is added.
 */
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
	public class GLLine : GLPrimitive
	{
		public Vector v1;
		public Vector v2;

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			// In two-stage mode this method selects a combined color and depth setup and then
			// draws only once, unlike the two-pass border methods.
			if(m_pDevice.m_bRenderLinesOnTwoStages)
				GLLine.EnableColorAndDepth();
			Module1.glBegin(Module1.GL_LINES);
			Module1.glVertex3f(v1.x,v1.y,v1.z);
			Module1.glVertex3f(v2.x,v2.y,v2.z);
			Module1.glEnd();
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public void RenderBorderSinglePass()
		{
			Module1.glBegin(Module1.GL_LINES);
			Module1.glVertex3f(v1.x,v1.y,v1.z);
			Module1.glVertex3f(v2.x,v2.y,v2.z);
			Module1.glEnd();
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public void RenderBorderOverlap()
		{
			// Squeezing depth into 0..0.999 draws the line slightly nearer than surfaces at the
			// same depth, so they do not hide it. The range must go back to 0..1 at the end.
			Module1.glDepthRange((double)0, 0.999f);

            if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				// In two-stage mode the segment is drawn once in the color pass. The depth pass is
				// then selected, and the shared draw below repeats it.
				GLLine.EnableLineColorPass();
				Module1.glBegin(Module1.GL_LINES);
				Module1.glVertex3f(v1.x,v1.y,v1.z);
				Module1.glVertex3f(v2.x,v2.y,v2.z);
				Module1.glEnd();
				GLLine.EnableLineDepthPass();
			}
			Module1.glBegin(Module1.GL_LINES);
			Module1.glVertex3f(v1.x,v1.y,v1.z);
			Module1.glVertex3f(v2.x,v2.y,v2.z);
			Module1.glEnd();

			Module1.glDepthRange((double)0, (double)1);
		}
	}
}
