/*
 * Draws cones, inverted cones and cones cut between two heights. For the plain and inverted cone
 * the drawing helpers come from other parts of the partial classes. With a texture, the cone
 * surface and the base are drawn separately, each with its own texture face and an array flush
 * before it. LevelOfDetail is clamped and gives an angle step of π/LOD. GLIntersectedCone takes
 * its cut heights and radii from PrepareRenderInfo and draws a triangle-strip side plus two disks;
 * its border is the two cut ellipses.
 */
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	using System;
	using System.ComponentModel;
	using Xceed.Chart.GraphicsCore;

	public partial class GLCone : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		public GLCone()
		{
			m_nLevelOfDetail = 17;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			// Without a texture one call draws cone and base together. With a texture they are
			// split so the base gets its own planes.
			if(m_pDevice.CurrentTexture == null)
			{
				DrawConeAndBase();
			}
			else
			{
				// Arrays pending from earlier primitives are flushed before the cone's planes are
				// set. FlushArraysNC is then called between the cone and the base.
				m_pArray.FlushArrays();

				SetConeTextureFace();
				DrawCone();
				m_pArray.FlushArraysNC();
				SetBaseTextureFace();
				DrawBase();
			}
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{ return m_nLevelOfDetail; }
			set
			{
				// Clamps to 1..85; zero or below becomes 1, which keeps the angle step finite.
				if ( value <= 0 )
					value = 1;
				else
				if ( value > 85 )
					value = 85;
				m_nLevelOfDetail = value;
			}

		}
		// ==========================================================================
		// etc...
		// ==========================================================================

		protected float	GetIncrementAngleFromLOD()
		{
			// For example, 17 gives π/17 ≈ 0.185 rad per step.
			return (float)Math.PI / m_nLevelOfDetail;
		}
		// ==========================================================================
		// members
		// ==========================================================================

		protected int	m_nLevelOfDetail;
	}

	public partial class GLInvertedCone : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		public GLInvertedCone()
		{
			m_nLevelOfDetail = 16;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			if(m_pDevice.CurrentTexture == null)
			{
				DrawConeAndBase();
			}
			else
			{
				m_pArray.FlushArrays();

				SetConeTextureFace();
				DrawCone();
				m_pArray.FlushArraysNC();
				SetBaseTextureFace();
				DrawBase();
			}
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{return m_nLevelOfDetail; }
			set
			{
				if ( value <= 0 )
					value = 1;
				else
				if ( value > 85 )
					value = 85;
				m_nLevelOfDetail = value;
			}
		}
		// ==========================================================================
		// etc...
		// ==========================================================================

		protected float GetIncrementAngleFromLOD()
		{
			return (float)Math.PI / m_nLevelOfDetail;
		}
		// ==========================================================================
		// members
		// ==========================================================================

		protected int	m_nLevelOfDetail;
	}

	public class GLIntersectedCone : GLIntersectedPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		public GLIntersectedCone()
		{
			m_nLevelOfDetail = 17;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override unsafe void Render()
		{
			GLIntersectedPrimitiveInfo ri;
			// A full turn takes 2 × LevelOfDetail steps of this angle.
			float fIncrementAngle = GetIncrementAngleFromLOD();

			PrepareRenderInfo(&ri);

			// With a texture, the side uses box face 0 and both disks use face 1.
			if(m_pDevice.CurrentTexture != null)
			{
				m_pArray.FlushArrays();
				GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
			}
			DrawSide(&ri, fIncrementAngle);

			if(m_pDevice.CurrentTexture != null)
				GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 1);
			// The lower disk lies at m_fIntersect1 with radii from the Mul2 values; the upper one
			// lies at m_fIntersect2 with the Mul1 values. They are passed −1 and 1 respectively.
			GLCylinder.DrawDisk(Center, new Vector(ri.m_fIntersectMulX2 * 2, 0, ri.m_fIntersectMulZ2 * 2), ri.m_fIntersect1, -1, fIncrementAngle);
			GLCylinder.DrawDisk(Center, new Vector(ri.m_fIntersectMulX1 * 2, 0, ri.m_fIntersectMulZ1 * 2), ri.m_fIntersect2, 1, fIncrementAngle);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override unsafe void RenderBorder()
		{
			GLIntersectedPrimitiveInfo ri;
			float fIncrementAngle = GetIncrementAngleFromLOD();

			PrepareRenderInfo(&ri);

			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				WireBorders(&ri, fIncrementAngle);
				EnableLineDepthPass();
			}

			WireBorders(&ri, fIncrementAngle);
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{return m_nLevelOfDetail; }
			set
			{
				// Clamps to 1..170, twice the limit of the plain cones.
				if ( value <= 0 )
					value = 1;
				else
				if ( value > (85*2))
					value = (85*2);
				m_nLevelOfDetail = value;
			}
		}

		// ==========================================================================
		// etc...
		// ==========================================================================
			protected float GetIncrementAngleFromLOD()
			{
				return (float)Math.PI / m_nLevelOfDetail;
			}

		/// <summary>
		/// The slanted side from the lower cut (radii Mul*2) to the upper cut (radii Mul*1), a strip
		/// round the y axis as GLCylinder.DrawTube; the normal at each step is across the turn round
		/// the axis and the slope from the lower to the upper cut.
		/// </summary>
		protected unsafe void DrawSide(GLIntersectedPrimitiveInfo* ri, float fIncrementAngle)
		{
			// The normal is the cross product of the turning direction and the slope.
			GLInternalVector vRound, vSlope, vNormal;

			glBegin(5/*GL_TRIANGLE_STRIP*/);
			// Runs 2·LOD+1 pairs, so the last angle is 2π and the strip closes on its first pair.
			// For example, LOD 17 gives 35 pairs.
			for (int i = 0; i <= m_nLevelOfDetail * 2; i++)
			{
				float fCos = (float)Math.Cos(i * fIncrementAngle);
				float fSin = (float)Math.Sin(i * fIncrementAngle);

				// Sum of the derivatives of both rings' points with respect to the angle, i.e. the
				// turning direction.
				SetVector(&vRound, -(ri->m_fIntersectMulX1 + ri->m_fIntersectMulX2) * fSin, 0, -(ri->m_fIntersectMulZ1 + ri->m_fIntersectMulZ2) * fCos);
				// Upper ring point minus lower ring point at this angle. At angle 0 the cross
				// product is (s·h, −s·d, 0) with s = MulZ1 + MulZ2 and d = MulX1 − MulX2, so it
				// points outward along +x and tilts up when the top ring is smaller.
				SetVector(&vSlope, (ri->m_fIntersectMulX1 - ri->m_fIntersectMulX2) * fCos, ri->m_fIntersect2 - ri->m_fIntersect1, (ri->m_fIntersectMulZ2 - ri->m_fIntersectMulZ1) * fSin);
				CrossProduct(&vNormal, &vRound, &vSlope);
				NormalizeVector(&vNormal);
				EmitNormal(&vNormal);

				// Upper vertex, then lower vertex, for each step. At angle 0 they are (Center.x +
				// MulX1, top, Center.z) and (Center.x + MulX2, bottom, Center.z).
				glVertex3f(ri->m_fIntersectMulX1 * fCos + Center.x, ri->m_fIntersect2, Center.z - ri->m_fIntersectMulZ1 * fSin);
				glVertex3f(ri->m_fIntersectMulX2 * fCos + Center.x, ri->m_fIntersect1, Center.z - ri->m_fIntersectMulZ2 * fSin);
			}
			glEnd();
		}

		protected unsafe void WireBorders(GLIntersectedPrimitiveInfo* ri, float fIncrementAngle)
		{
			// Only the two cut outlines are drawn; the slanted side gets no lines.
			GLCylinder.WireEllipse(Center, new Vector(ri->m_fIntersectMulX2 * 2, 0, ri->m_fIntersectMulZ2 * 2), ri->m_fIntersect1, fIncrementAngle);
			GLCylinder.WireEllipse(Center, new Vector(ri->m_fIntersectMulX1 * 2, 0, ri->m_fIntersectMulZ1 * 2), ri->m_fIntersect2, fIncrementAngle);
		}
		// ==========================================================================
		// members
		// ==========================================================================
		protected int	m_nLevelOfDetail;
	}
}
