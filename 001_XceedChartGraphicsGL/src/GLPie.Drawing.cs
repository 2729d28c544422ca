using System;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLPie
	{
		/// <summary>
		/// The slice lies in the x/y plane around Center and is m_fDepth thick along z: a front
		/// (+z) and a back face, the outer side along the rim and the two inner sides at the begin
		/// and end angles.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override unsafe void Render()
		{
			GLInternalVector v1, v2, v3;

			if(m_pDevice.CurrentTexture == null)
			{
				DrawFaces();
				DrawOuterSide(m_fBeginAngle, m_fEndAngle);
				DrawInnerSide(m_fBeginAngle, true);
				DrawInnerSide(m_fEndAngle, false);
				return;
			}

			m_pArray.FlushArrays();

			GLCylinder.SetBoxTextureFace(m_pDevice, Center, new Vector(m_fRadius * 2, m_fRadius * 2, m_fDepth), 0);
			DrawFaces();

			// A rim of more than half a turn is mapped in two halves, so its chord never vanishes.
			float fMiddleAngle = (m_fEndAngle - m_fBeginAngle > Math.PI) ? (m_fBeginAngle + m_fEndAngle) * 0.5f : m_fEndAngle;
			for (float fAngle = m_fBeginAngle; fAngle < m_fEndAngle; fAngle = fMiddleAngle, fMiddleAngle = m_fEndAngle)
			{
				GetVectorFromAngle(&v1, fAngle);
				GetVectorFromAngle(&v3, fMiddleAngle);
				SetOuterSidesTextureFace(&v1, &v2, &v3);
				DrawOuterSide(fAngle, fMiddleAngle);
			}

			for (int nSide = 0; nSide < 2; nSide++)
			{
				SetVector(&v1, ref Center);
				GetVectorFromAngle(&v3, (nSide == 0) ? m_fBeginAngle : m_fEndAngle);
				SetOuterSidesTextureFace(&v1, &v2, &v3);
				DrawInnerSide((nSide == 0) ? m_fBeginAngle : m_fEndAngle, nSide == 0);
			}
		}

		/// <summary>
		/// The front and back faces as fans from the centre, wound to face +z and -z.
		/// </summary>
		protected unsafe void DrawFaces()
		{
			GLInternalVector v;
			int nSteps = GetAngleSteps(m_fBeginAngle, m_fEndAngle, GetIncrementAngleFromLOD());
			float fStep = (m_fEndAngle - m_fBeginAngle) / nSteps;

			for (int nFace = 1; nFace >= -1; nFace -= 2)
			{
				float fZ = m_fDepth * 0.5f * nFace;

				glNormal3f(0, 0, nFace);
				glBegin(6/*GL_TRIANGLE_FAN*/);
				glVertex3f(Center.x, Center.y, Center.z + fZ);
				for (int i = 0; i <= nSteps; i++)
				{
					GetVectorFromAngle(&v, (nFace > 0) ? fStep * i + m_fBeginAngle : m_fEndAngle - fStep * i);
					glVertex3f(v.x, v.y, v.z + fZ);
				}
				glEnd();
			}
		}

		protected unsafe void DrawOuterSide(float fBeginAngle, float fEndAngle)
		{
			GLInternalVector v;
			int nSteps = GetAngleSteps(fBeginAngle, fEndAngle, GetIncrementAngleFromLOD());
			float fStep = (fEndAngle - fBeginAngle) / nSteps;
			float fDepth = m_fDepth * 0.5f;

			glBegin(5/*GL_TRIANGLE_STRIP*/);
			for (int i = 0; i <= nSteps; i++)
			{
				float fAngle = fStep * i + fBeginAngle;

				GetVectorFromAngle(&v, fAngle);
				glNormal3f((float)Math.Cos(fAngle), (float)Math.Sin(fAngle), 0);
				glVertex3f(v.x, v.y, v.z + fDepth);
				glVertex3f(v.x, v.y, v.z - fDepth);
			}
			glEnd();
		}

		/// <summary>
		/// The flat side from the centre to the rim at fAngle; the begin side faces back along the
		/// sweep and the end side forward.
		/// </summary>
		protected unsafe void DrawInnerSide(float fAngle, bool bBegin)
		{
			GLInternalVector v;
			float fDepth = bBegin ? m_fDepth * -0.5f : m_fDepth * 0.5f;
			float fCos = (float)Math.Cos(fAngle);
			float fSin = (float)Math.Sin(fAngle);

			GetVectorFromAngle(&v, fAngle);

			glNormal3f(bBegin ? fSin : -fSin, bBegin ? -fCos : fCos, 0);
			glBegin(7/*GL_QUADS*/);
			glVertex3f(Center.x, Center.y, Center.z + fDepth);
			glVertex3f(v.x, v.y, v.z + fDepth);
			glVertex3f(v.x, v.y, v.z - fDepth);
			glVertex3f(Center.x, Center.y, Center.z - fDepth);
			glEnd();
		}

		/// <summary>
		/// The outline of the front and back faces and the edges joining them at the centre and at
		/// both ends of the rim.
		/// </summary>
		protected unsafe void WireBorders(float fIncrementAngle)
		{
			GLInternalVector v;
			int nSteps = GetAngleSteps(m_fBeginAngle, m_fEndAngle, fIncrementAngle);
			float fStep = (m_fEndAngle - m_fBeginAngle) / nSteps;
			float fDepth = m_fDepth * 0.5f;

			for (int nFace = 1; nFace >= -1; nFace -= 2)
			{
				glBegin(GL_LINE_LOOP);
				glVertex3f(Center.x, Center.y, Center.z + fDepth * nFace);
				for (int i = 0; i <= nSteps; i++)
				{
					GetVectorFromAngle(&v, fStep * i + m_fBeginAngle);
					glVertex3f(v.x, v.y, v.z + fDepth * nFace);
				}
				glEnd();
			}

			glBegin(GL_LINES);
			glVertex3f(Center.x, Center.y, Center.z + fDepth);
			glVertex3f(Center.x, Center.y, Center.z - fDepth);
			for (int nSide = 0; nSide < 2; nSide++)
			{
				GetVectorFromAngle(&v, (nSide == 0) ? m_fBeginAngle : m_fEndAngle);
				glVertex3f(v.x, v.y, v.z + fDepth);
				glVertex3f(v.x, v.y, v.z - fDepth);
			}
			glEnd();
		}
	}
}
