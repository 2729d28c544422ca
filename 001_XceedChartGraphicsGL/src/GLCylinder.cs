/*
 * Draws a tube and, when m_bDrawTaps is set, its taps, using the level of detail as the angle
 * step. Render first flushes any pending vertex arrays. Without a texture it draws the parts
 * directly. With a texture it sets a separate texture face before the tube and before the taps.
 * RenderBorder draws the wire outline, once or in two passes.
 */
using static Xceed.Chart.GraphicsGL.Module1;
using System.ComponentModel;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLCylinder : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		public GLCylinder()
		{
			m_nLevelOfDetail = 16;
			m_bDrawTaps = true;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			// we must draw any pending arrays in here
			// because of texturing and polymorphism...

			m_pArray.FlushArrays();

			// Without a texture both parts share the current state; with one, each part gets its
			// own texture face before it is drawn, so the taps do not reuse the tube's mapping.
			if(m_pDevice.CurrentTexture == null)
			{
				DrawTube();
				if (m_bDrawTaps)	DrawTaps();
			}
			else
			{
				SetTubeTextureFace();
				DrawTube();

				if (m_bDrawTaps)
				{
					SetTapsTextureFace();
					DrawTaps();
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			float fIncrementAngle = GetIncrementAngleFromLOD();

			// In two-stage mode the first pass writes only colour, with depth writes off, and the
			// pass after EnableLineDepthPass writes only depth. Otherwise one pass runs with
			// whatever masks are already set.
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				WireBorders( fIncrementAngle );
				EnableLineDepthPass();
			}

			WireBorders(fIncrementAngle);
		}

		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{ return m_nLevelOfDetail; }
			set
			{
				// Clamps to 1..255. Zero or a negative value becomes 1, so
				// GetIncrementAngleFromLOD never divides by zero.
				if ( value <= 0 )
					value = 1;
				else
				if ( value > 255 )
					value = 255;
				m_nLevelOfDetail = value;
			}
		}

		// ==========================================================================
		// etc...
		// ==========================================================================

		protected float	GetIncrementAngleFromLOD()
		{
			// The level is the number of steps per half turn. For example, the default 16 gives
			// π/16 ≈ 0.196 rad per step.
			return (float)System.Math.PI / m_nLevelOfDetail;
		}

		// ==========================================================================
		// members
		// ==========================================================================

		protected int	m_nLevelOfDetail;		// level of detail...
		/// <summary>
		/// Read by Render; when false only the tube is drawn.
		/// </summary>
		public bool		m_bDrawTaps;
	}
}
