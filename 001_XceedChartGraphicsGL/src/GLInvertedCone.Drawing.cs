/*
 * Draws the inverted cone with the static helpers of GLCylinder and GLCone. The side spans the
 * full height around Center, while the base disk and the wire border both lie at the top, Center.y
 * + Dimensions.y / 2. Every part uses the angle step from the level of detail.
 */
using System.ComponentModel;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLInvertedCone
	{
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			float fIncrementAngle = GetIncrementAngleFromLOD();

			// With two-stage lines, the outline is drawn once in the colour pass, then again after
			// the depth pass is enabled.
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				GLCylinder.WireEllipse(Center, Dimensions, Dimensions.y * 0.5f + Center.y, fIncrementAngle);
				EnableLineDepthPass();
			}

			GLCylinder.WireEllipse(Center, Dimensions, Dimensions.y * 0.5f + Center.y, fIncrementAngle);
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
			GLCone.DrawConeSide(Center, Dimensions, Center.y - Dimensions.y * 0.5f, Dimensions.y * 0.5f + Center.y, GetIncrementAngleFromLOD());
		}

		protected void DrawBase()
		{
			GLCylinder.DrawDisk(Center, Dimensions, Dimensions.y * 0.5f + Center.y, 1, GetIncrementAngleFromLOD());
		}

		protected void SetConeTextureFace()
		{
			// Box face 0 gives the side its texture planes; SetBaseTextureFace uses face 1.
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
		}

		protected void SetBaseTextureFace()
		{
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 1);
		}
	}
}
