using System;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLCylinder
	{
		// ==========================================================================
		// etc...
		// ==========================================================================

		/// <summary>
		/// The side of the cylinder, a strip around the y axis; angle 0 is +x and the angle grows
		/// toward -z, so the strip faces outward.
		/// </summary>
		protected void DrawTube()
		{
			float fIncrementAngle = GetIncrementAngleFromLOD();
			float fTop = Dimensions.y * 0.5f + Center.y;
			float fBottom = Center.y - Dimensions.y * 0.5f;

			glBegin(5/*GL_TRIANGLE_STRIP*/);
			for (int i = 0; i <= m_nLevelOfDetail * 2; i++)
			{
				float fCos = (float)Math.Cos(i * fIncrementAngle);
				float fSin = (float)Math.Sin(i * fIncrementAngle);
				float fX = Dimensions.x * 0.5f * fCos + Center.x;
				float fZ = Center.z - Dimensions.z * 0.5f * fSin;

				glNormal3f(fCos, 0, -fSin);
				glVertex3f(fX, fTop, fZ);
				glVertex3f(fX, fBottom, fZ);
			}
			glEnd();
		}

		protected void DrawTaps()
		{
			float fIncrementAngle = GetIncrementAngleFromLOD();

			DrawDisk(Center, Dimensions, Dimensions.y * 0.5f + Center.y, 1, fIncrementAngle);
			DrawDisk(Center, Dimensions, Center.y - Dimensions.y * 0.5f, -1, fIncrementAngle);
		}

		protected void SetTubeTextureFace()
		{
			SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
		}

		protected void SetTapsTextureFace()
		{
			SetBoxTextureFace(m_pDevice, Center, Dimensions, 1);
		}

		protected void WireBorders(float fIncrementAngle)
		{
			WireEllipse(Center, Dimensions, Dimensions.y * 0.5f + Center.y, fIncrementAngle);
			WireEllipse(Center, Dimensions, Center.y - Dimensions.y * 0.5f, fIncrementAngle);
		}

		/// <summary>
		/// Flat ellipse in the x/z plane at height fY, with the radii of vDimensions. A positive
		/// fNormalY faces it up, a negative one down; the fan winds to match.
		/// </summary>
		internal static void DrawDisk(Vector vCenter, Vector vDimensions, float fY, float fNormalY, float fIncrementAngle)
		{
			int nSteps = (int)Math.Round(Math.PI * 2 / fIncrementAngle);

			glNormal3f(0, fNormalY, 0);
			glBegin(6/*GL_TRIANGLE_FAN*/);
			glVertex3f(vCenter.x, fY, vCenter.z);
			for (int i = 0; i <= nSteps; i++)
			{
				float fAngle = ((fNormalY > 0) ? i : -i) * fIncrementAngle;
				glVertex3f(vDimensions.x * 0.5f * (float)Math.Cos(fAngle) + vCenter.x, fY,
					vCenter.z - vDimensions.z * 0.5f * (float)Math.Sin(fAngle));
			}
			glEnd();
		}

		internal static void WireEllipse(Vector vCenter, Vector vDimensions, float fY, float fIncrementAngle)
		{
			int nSteps = (int)Math.Round(Math.PI * 2 / fIncrementAngle);

			glBegin(GL_LINE_LOOP);
			for (int i = 0; i < nSteps; i++)
			{
				glVertex3f(vDimensions.x * 0.5f * (float)Math.Cos(i * fIncrementAngle) + vCenter.x, fY,
					vCenter.z - vDimensions.z * 0.5f * (float)Math.Sin(i * fIncrementAngle));
			}
			glEnd();
		}

		/// <summary>
		/// Texture planes over the box of vCenter and vDimensions, from its front bottom left corner:
		/// face 0 maps x and y (front), face 1 maps x and the depth toward the back (top), face 2
		/// maps the depth toward the back and y (sides).
		/// </summary>
		internal static unsafe void SetBoxTextureFace(GLDevice pDevice, Vector vCenter, Vector vDimensions, int nFace)
		{
			GLInternalVector v1, v2, v3;

			SetVector(&v1, vCenter.x - vDimensions.x * 0.5f, vCenter.y - vDimensions.y * 0.5f, vDimensions.z * 0.5f + vCenter.z);
			v2 = v1;
			v3 = v1;

			if (nFace == 1)
				v2.z -= vDimensions.z;
			else
				v2.y += vDimensions.y;

			if (nFace == 2)
				v3.z -= vDimensions.z;
			else
				v3.x += vDimensions.x;

			pDevice.CurrentTexture.SetTextureGenerationPlanes(&v1, &v2, &v3);
		}
	}
}
