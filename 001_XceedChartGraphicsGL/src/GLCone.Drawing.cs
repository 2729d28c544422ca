using System;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLCone
	{
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			float fIncrementAngle = GetIncrementAngleFromLOD();

			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				GLCylinder.WireEllipse(Center, Dimensions, Center.y - Dimensions.y * 0.5f, fIncrementAngle);
				EnableLineDepthPass();
			}

			GLCylinder.WireEllipse(Center, Dimensions, Center.y - Dimensions.y * 0.5f, fIncrementAngle);
		}

		// ==========================================================================
		// etc...
		// ==========================================================================

		protected void DrawConeAndBase()
		{
			DrawCone();
			DrawBase();
		}

		protected void DrawCone()
		{
			DrawConeSide(Center, Dimensions, Dimensions.y * 0.5f + Center.y, Center.y - Dimensions.y * 0.5f, GetIncrementAngleFromLOD());
		}

		protected void DrawBase()
		{
			GLCylinder.DrawDisk(Center, Dimensions, Center.y - Dimensions.y * 0.5f, -1, GetIncrementAngleFromLOD());
		}

		protected void SetConeTextureFace()
		{
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
		}

		protected void SetBaseTextureFace()
		{
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 1);
		}

		/// <summary>
		/// The slanted side from the apex at fApexY to the elliptic rim at fBaseY, one triangle per
		/// step, each corner with the normal of the surface there. The apex may lie below the rim
		/// (inverted cone); the winding then turns so the side still faces outward.
		/// </summary>
		internal static unsafe void DrawConeSide(Vector vCenter, Vector vDimensions, float fApexY, float fBaseY, float fIncrementAngle)
		{
			int nSteps = (int)Math.Round(Math.PI * 2 / fIncrementAngle);
			float fHeight = Math.Abs(fApexY - fBaseY);
			float fRadiusX = vDimensions.x * 0.5f;
			float fRadiusZ = vDimensions.z * 0.5f;
			// the y part of the normal, up for an upright cone and down for an inverted one
			float fNormalY = (fApexY > fBaseY) ? fRadiusX * fRadiusZ : -fRadiusX * fRadiusZ;
			// apex, then the two rim corners; the apex takes the normal halfway between them
			float[] arrCornerSteps = (fApexY > fBaseY) ? new float[] { 0.5f, 0, 1 } : new float[] { 0.5f, 1, 0 };
			GLInternalVector vNormal;

			glBegin(4/*GL_TRIANGLES*/);
			for (int i = 0; i < nSteps; i++)
			{
				for (int nCorner = 0; nCorner < 3; nCorner++)
				{
					float fAngle = (i + arrCornerSteps[nCorner]) * fIncrementAngle;
					float fCos = (float)Math.Cos(fAngle);
					float fSin = (float)Math.Sin(fAngle);

					SetVector(&vNormal, fHeight * fRadiusZ * fCos, fNormalY, -fHeight * fRadiusX * fSin);
					NormalizeVector(&vNormal);
					EmitNormal(&vNormal);

					if (nCorner == 0)
						glVertex3f(vCenter.x, fApexY, vCenter.z);
					else
						glVertex3f(fRadiusX * fCos + vCenter.x, fBaseY, vCenter.z - fRadiusZ * fSin);
				}
			}
			glEnd();
		}
	}
}
