/*
 * Holds a pie segment's radius, depth, angle range and level of detail, plus helpers that turn
 * these into geometry: the angular step, points on the rim circle, and texture-generation planes
 * for the outer side. RenderBorder uses the step to wire the borders, twice in two-stage line
 * mode.
 */
using System;
using System.ComponentModel;
namespace Xceed.Chart.GraphicsGL
{
	public partial class GLPie : GLSegmentPrimitive
	{
		public float m_fRadius;
		public float m_fDepth;
		protected int m_nLevelOfDetail;
		public GLPie()
		{
			m_fRadius = 1;
			m_fDepth = 1;
			m_fBeginAngle = 0;
			m_fEndAngle = (float)System.Math.PI;
			// The default of 34 gives an angular step of π/34, about 0.092 radians.
			m_nLevelOfDetail = 34;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			float fIncrementAngle = this.GetIncrementAngleFromLOD();
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				GLPrimitive.EnableLineColorPass();
				this.WireBorders(fIncrementAngle);
				GLPrimitive.EnableLineDepthPass();
			}
			this.WireBorders(fIncrementAngle);
		}

		public int LevelOfDetail
		{
			get { return m_nLevelOfDetail; }
			set
			{
				// Clamped to 1..200; for example, 0 becomes 1 and 500 becomes 200.
				if(value <= 0)
					value = 1;
				else if(value > 200)
					value = 200;
				m_nLevelOfDetail = value;
			}
		}
		
		protected unsafe void GetVectorFromAngle(GLInternalVector* v, float fAngle)
		{
			// Point on the circle of m_fRadius around Center in the XY plane, at Center's z.
			v->x = Center.x + (float)Math.Cos(fAngle) * m_fRadius;
			v->y = Center.y + (float)Math.Sin(fAngle) * m_fRadius;
			v->z = Center.z;
		}

		protected float GetIncrementAngleFromLOD()
		{
			return ((float)Math.PI / m_nLevelOfDetail);
		}

		protected unsafe void SetOuterSidesTextureFace(GLInternalVector* v1, GLInternalVector* v2, GLInternalVector* v3)
		{
			// v2 becomes a copy of v1 raised by half the depth, while v1 and v3 are lowered by
			// half, so the three points span the side face. The caller's v1 and v3 are changed in
			// place. A depth of 1 gives offsets of ±0.5.
			float fAbsDepth = m_fDepth * 0.5f;
			v2->x = v1->x;
			v2->y = v1->y;
			v2->z = v1->z + fAbsDepth;
			v1->z -= fAbsDepth;
			v3->z -= fAbsDepth;
			this.m_pDevice.CurrentTexture.SetTextureGenerationPlanes(v1, v2, v3);
		}
	}
}
