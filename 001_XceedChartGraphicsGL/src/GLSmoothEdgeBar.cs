/*
 * Builds a box bar whose edges are rounded by a radius set through m_nEdgePercent. InitRenderInfo
 * fills a GLSmoothBarRenderInfo with the angular step, the radius and four cut coordinates per
 * axis. The face, strip, fan and tube helpers read only that struct, so it must be filled before
 * any of them runs. Flat quads cover the straight regions, triangle fans round the top and bottom
 * corners, and triangle strips form the curved edges along each axis.
 */
using System;
using System.ComponentModel;
namespace Xceed.Chart.GraphicsGL
{
	public partial class GLSmoothEdgeBar : GLEdgeBar
	{
		protected int m_nLevelOfDetail;
		public GLSmoothEdgeBar()
		{
			// By default, edges take 25% of the smaller horizontal size, arcs use π/16 steps, and
			// both top and bottom are rounded.
			m_nEdgePercent = 25;
			m_nLevelOfDetail = 16;
			m_bHasTopEdge = true;
			m_bHasBottomEdge = true;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			if(m_pDevice.CurrentTexture == null)
				RenderNoTexture();
			else
				RenderWithTexture();
		}

		public int LevelOfDetail
		{
			get { return m_nLevelOfDetail; }
			set
			{
				// Clamped to 1..64, so the angular step stays between π and π/64.
				if(value <= 0)
					value = 1;
				else if(value > 64)
					value = 64;
				m_nLevelOfDetail = value;
			}
		}

		protected unsafe void InitRenderInfo(GLSmoothBarRenderInfo* r)
		{
			r->fInitialAngle = this.GetIncrementAngleFromLOD();
			// The radius is m_nEdgePercent percent of the smaller of the x and z sizes; for
			// example, x = 2 and z = 4 at 25% give 0.5.
			r->fRadius = (Dimensions.x < Dimensions.z) ? Dimensions.x : Dimensions.z;
			r->fRadius = m_nEdgePercent * r->fRadius * 0.01f;
			r->fTopHeight = (m_bHasTopEdge) ? r->fRadius : 0.0f;
			r->fBottomHeight = (m_bHasBottomEdge) ? r->fRadius : 0.0f;
			// If the rounded bands do not fit in the height, a lone band takes the whole height
			// and two bands split it evenly; for example, radius 0.5 and height 0.8 give 0.4 each.
			// fRadius itself is not reduced, so the x and z insets keep the full radius.
			if((r->fBottomHeight + r->fTopHeight) > Dimensions.y)
			{
				if(r->fTopHeight == 0.0f)
					r->fBottomHeight = Dimensions.y;
				else if(r->fBottomHeight == 0.0f)
					r->fTopHeight = Dimensions.y;
				else
				{
					float fAvg = Dimensions.y * 0.5f;
					r->fTopHeight = r->fBottomHeight = fAvg;
				}
			}
			// x1 and x4 are the outer faces, with x2 and x3 one radius inside them. y2 and y3 lie
			// one band height inside y1 and y4. z1 is the high-z face and z4 the low one, with z2
			// and z3 one radius inside.
			r->x1 = Center.x - Dimensions.x * 0.5f;
			r->x4 = Dimensions.x * 0.5f + Center.x;
			r->x2 = r->fRadius + r->x1;
			r->x3 = r->x4 - r->fRadius;

			r->y1 = Center.y - Dimensions.y * 0.5f;
			r->y4 = Dimensions.y * 0.5f + Center.y;
			r->y2 = r->y1 + r->fBottomHeight;
			r->y3 = r->y4 - r->fTopHeight;

			r->z1 = Dimensions.z * 0.5f + Center.z;
			r->z4 = Center.z - Dimensions.z * 0.5f;
			r->z2 = r->z1 - r->fRadius;
			r->z3 = r->fRadius + r->z4;
		}

		protected unsafe void TopFace(GLSmoothBarRenderInfo* r)
		{
			// Central top rectangle between the rounded edges, spanning x2..x3 by z2..z3 at y4.
			Module1.glNormal3f((float)0.0, (float)1.0, (float)0.0);
			Module1.glBegin(7/*GL_QUADS*/);
			Module1.glVertex3f(r->x2, r->y4, r->z2);
			Module1.glVertex3f(r->x3, r->y4, r->z2);
			Module1.glVertex3f(r->x3, r->y4, r->z3);
			Module1.glVertex3f(r->x2, r->y4, r->z3);
			Module1.glEnd();
		}

		protected unsafe void BottomFace(GLSmoothBarRenderInfo* r)
		{
			Module1.glNormal3f((float)0.0, (float)-1.0, (float)0.0);
			Module1.glBegin(7/*GL_QUADS*/);
			// Same rectangle at y1, with the vertex order reversed so its winding faces down like
			// its normal.
			Module1.glVertex3f(r->x3, r->y1, r->z2);
			Module1.glVertex3f(r->x2, r->y1, r->z2);
			Module1.glVertex3f(r->x2, r->y1, r->z3);
			Module1.glVertex3f(r->x3, r->y1, r->z3);
			Module1.glEnd();
		}

		/// <summary>
		/// The four side faces emit vertices without glBegin/glEnd, so the caller must wrap them in
		/// a GL_QUADS block. Each covers the straight part between the rounded bands and edges.
		/// </summary>
		protected unsafe void FrontFace(GLSmoothBarRenderInfo* r)
		{
			Module1.glNormal3f((float)0.0, (float)0.0, (float)1.0);
			Module1.glVertex3f(r->x2, r->y2, r->z1);
			Module1.glVertex3f(r->x3, r->y2, r->z1);
			Module1.glVertex3f(r->x3, r->y3, r->z1);
			Module1.glVertex3f(r->x2, r->y3, r->z1);
		}

		protected unsafe void LeftFace(GLSmoothBarRenderInfo* r)
		{
			Module1.glNormal3f((float)-1.0, (float)0.0, (float)0.0);
			Module1.glVertex3f(r->x1, r->y2, r->z3);
			Module1.glVertex3f(r->x1, r->y2, r->z2);
			Module1.glVertex3f(r->x1, r->y3, r->z2);
			Module1.glVertex3f(r->x1, r->y3, r->z3);
		}

		protected unsafe void BackFace(GLSmoothBarRenderInfo* r)
		{
			Module1.glNormal3f((float)0.0, (float)0.0, (float)-1.0);
			Module1.glVertex3f(r->x3, r->y2, r->z4);
			Module1.glVertex3f(r->x2, r->y2, r->z4);
			Module1.glVertex3f(r->x2, r->y3, r->z4);
			Module1.glVertex3f(r->x3, r->y3, r->z4);
		}

		protected unsafe void RightFace(GLSmoothBarRenderInfo* r)
		{
			Module1.glNormal3f((float)1.0, (float)0.0, (float)0.0);
			Module1.glVertex3f(r->x4, r->y2, r->z2);
			Module1.glVertex3f(r->x4, r->y2, r->z3);
			Module1.glVertex3f(r->x4, r->y3, r->z3);
			Module1.glVertex3f(r->x4, r->y3, r->z2);
		}

		protected unsafe void DrawTopFaceRects(GLSmoothBarRenderInfo* r)
		{
			// Four flat strips at y4 around the central rectangle: z1..z2 and z3..z4 across
			// x2..x3, and x3..x4 and x1..x2 across z2..z3. The four corner squares are left open.
			Module1.glBegin(7/*GL_QUADS*/);
			Module1.glVertex3f(r->x2, r->y4, r->z1);
			Module1.glVertex3f(r->x3, r->y4, r->z1);
			Module1.glVertex3f(r->x3, r->y4, r->z2);
			Module1.glVertex3f(r->x2, r->y4, r->z2);

			Module1.glVertex3f(r->x2, r->y4, r->z3);
			Module1.glVertex3f(r->x3, r->y4, r->z3);
			Module1.glVertex3f(r->x3, r->y4, r->z4);
			Module1.glVertex3f(r->x2, r->y4, r->z4);

			Module1.glVertex3f(r->x3, r->y4, r->z2);
			Module1.glVertex3f(r->x4, r->y4, r->z2);
			Module1.glVertex3f(r->x4, r->y4, r->z3);
			Module1.glVertex3f(r->x3, r->y4, r->z3);

			Module1.glVertex3f(r->x1, r->y4, r->z2);
			Module1.glVertex3f(r->x2, r->y4, r->z2);
			Module1.glVertex3f(r->x2, r->y4, r->z3);
			Module1.glVertex3f(r->x1, r->y4, r->z3);
			Module1.glEnd();
		}

		protected unsafe void DrawBottomFaceRects(GLSmoothBarRenderInfo* r)
		{
			Module1.glBegin(7/*GL_QUADS*/);
			// Same four strips at y1, each with reversed vertex order so the winding faces down.
			Module1.glVertex3f(r->x3, r->y1, r->z1);
			Module1.glVertex3f(r->x2, r->y1, r->z1);
			Module1.glVertex3f(r->x2, r->y1, r->z2);
			Module1.glVertex3f(r->x3, r->y1, r->z2);

			Module1.glVertex3f(r->x3, r->y1, r->z3);
			Module1.glVertex3f(r->x2, r->y1, r->z3);
			Module1.glVertex3f(r->x2, r->y1, r->z4);
			Module1.glVertex3f(r->x3, r->y1, r->z4);

			Module1.glVertex3f(r->x4, r->y1, r->z2);
			Module1.glVertex3f(r->x3, r->y1, r->z2);
			Module1.glVertex3f(r->x3, r->y1, r->z3);
			Module1.glVertex3f(r->x4, r->y1, r->z3);

			Module1.glVertex3f(r->x2, r->y1, r->z2);
			Module1.glVertex3f(r->x1, r->y1, r->z2);
			Module1.glVertex3f(r->x1, r->y1, r->z3);
			Module1.glVertex3f(r->x2, r->y1, r->z3);
			Module1.glEnd();
		}

		protected unsafe void DrawTopCircleSegment(GLInternalVector* vc, float fBeginAngle, float fEndAngle, GLSmoothBarRenderInfo* r)
		{
			// Fan centred at vc with rim points x = vc.x + cos(a)·R and z = vc.z − sin(a)·R. With
			// begin 0, end π/2 and step π/16, the rim runs 0, π/16, … up to just under π/2.
			Module1.glBegin(6/*GL_TRIANGLE_FAN*/);
			Module1.glVertex3f(vc->x, vc->y, vc->z);
			// The end point is added after the loop so the arc stops exactly at fEndAngle even
			// when the step does not divide the range. If begin is not below end, only the centre
			// and end point are sent.
			if(fBeginAngle < fEndAngle)
			{
				float fXPoint, fZPoint;
				do
				{
					fXPoint = (float)System.Math.Cos(fBeginAngle) * r->fRadius + vc->x;
					fZPoint = vc->z- (float)System.Math.Sin(fBeginAngle) * r->fRadius;
					Module1.glVertex3f(fXPoint, vc->y, fZPoint);
					fBeginAngle += r->fInitialAngle;
				}while(fBeginAngle < fEndAngle);
			}
			//last point
			float xPt = (float)System.Math.Cos(fEndAngle) * r->fRadius + vc->x;
			float zPt = vc->z- (float)System.Math.Sin(fEndAngle) * r->fRadius;
			Module1.glVertex3f(xPt, vc->y, zPt);
			Module1.glEnd();
		}

		protected unsafe void DrawBottomCircleSegment(GLInternalVector* vc, float fBeginAngle, float fEndAngle, GLSmoothBarRenderInfo* r)
		{
			Module1.glBegin(6/*GL_TRIANGLE_FAN*/);
			Module1.glVertex3f(vc->x, vc->y, vc->z);
			// Walks the arc from fEndAngle down to fBeginAngle, the reverse of
			// DrawTopCircleSegment, so the fan winds the other way. The begin point is added last
			// to close it exactly.
			if(fEndAngle > fBeginAngle)
			{
				float fXPoint, fZPoint;
				do
				{
					fXPoint = (float)System.Math.Cos(fEndAngle) * r->fRadius + vc->x;
					fZPoint = vc->z - (float)System.Math.Sin(fEndAngle) * r->fRadius;
					Module1.glVertex3f(fXPoint, vc->y, fZPoint);
					fEndAngle -= r->fInitialAngle;
				}while(fEndAngle > fBeginAngle);
			}
			//last point
			float xPt = (float)System.Math.Cos(fBeginAngle) * r->fRadius + vc->x;
			float zPt = vc->z - (float)System.Math.Sin(fBeginAngle) * r->fRadius;
			Module1.glVertex3f(xPt, vc->y, zPt);
			Module1.glEnd();
		}


		protected unsafe void DrawXTube(float fBeginAngle, float fEndAngle, GLInternalVector* vc, GLInternalVector* vd, GLSmoothBarRenderInfo* r)
		{
			// Strip along x from x3 to x2. At angle a, y = vc.y + vd.y·sin a and z = vc.z −
			// vd.z·cos a, with normal (0, sin a, −cos a) set before each vertex pair.
			Module1.glBegin(5/*GL_TRIANGLE_STRIP*/);
			float fYPoint;
			if(fBeginAngle < fEndAngle)
			{
				float fCosVal;
				float fSinVal;
				do
				{
					fCosVal = (float)System.Math.Cos(fBeginAngle);
					fSinVal = (float)System.Math.Sin(fBeginAngle);
					Module1.glNormal3f((float)0.0, fSinVal, -fCosVal);
					fYPoint = vd->y * fSinVal + vc->y;
					// fSinVal is reused here to hold the z coordinate once the normal has been
					// sent.
					fSinVal = vd->z * -fCosVal + vc->z;
					Module1.glVertex3f(r->x3,fYPoint,fSinVal);
					Module1.glVertex3f(r->x2, fYPoint, fSinVal);
					fBeginAngle += r->fInitialAngle;
				}while(fBeginAngle < fEndAngle);
			}
			//last angle
			float fCosVal1;
			float fSinVal1;
			// The end angle gets its own vertex pair after the loop, so the strip ends exactly at
			// fEndAngle.
			fCosVal1 = (float)System.Math.Cos(fEndAngle);
			fSinVal1 = (float)System.Math.Sin(fEndAngle);
			Module1.glNormal3f((float)0.0, fSinVal1, -fCosVal1);
			fYPoint = vd->y * fSinVal1 + vc->y;
			fSinVal1 = vd->z * -fCosVal1 + vc->z;
			Module1.glVertex3f(r->x3,fYPoint,fSinVal1);
			Module1.glVertex3f(r->x2,fYPoint,fSinVal1);
			Module1.glEnd();
		}

		protected unsafe void DrawYTube(float fBeginAngle, float fEndAngle, GLInternalVector* vc, GLInternalVector* vd, GLSmoothBarRenderInfo* r)
		{
			// Strip along y between y3 and y2, with x = vc.x + vd.x·cos a, z = vc.z − vd.z·sin a
			// and normal (cos a, 0, −sin a).
			Module1.glBegin(5/*GL_TRIANGLE_STRIP*/);
			float fZPoint;
			if(fBeginAngle < fEndAngle)
			{
				float fCosVal;
				float fSinVal;
				do
				{
					fCosVal = (float)System.Math.Cos(fBeginAngle);
					fSinVal = (float)System.Math.Sin(fBeginAngle);
					Module1.glNormal3f(fCosVal, (float)0.0, -fSinVal);
					fCosVal = vd->x * fCosVal + vc->x;
					fSinVal = -fSinVal * vd->z + vc->z;
					Module1.glVertex3f(fCosVal, r->y3, fSinVal);
					Module1.glVertex3f(fCosVal, r->y2, fSinVal);
					fBeginAngle += r->fInitialAngle;
				}while(fBeginAngle < fEndAngle);
			}
			//last angle
			float fCosVal1;
			float fSinVal1;
			fCosVal1 = (float)System.Math.Cos(fEndAngle);
			// Here the sine is negated up front, so vd.z·fSinVal1 gives the same z as the loop's
			// −sin·vd.z.
			fSinVal1 = -(float)System.Math.Sin(fEndAngle);
			Module1.glNormal3f(fCosVal1, (float)0.0, fSinVal1);
			fCosVal1 = vd->x * fCosVal1 + vc->x;
			fZPoint  = vd->z * fSinVal1 + vc->z;
			Module1.glVertex3f(fCosVal1, r->y3, fZPoint);
			Module1.glVertex3f(fCosVal1, r->y2, fZPoint);
			Module1.glEnd();
		}

		protected unsafe void DrawZTube(float fBeginAngle, float fEndAngle, GLInternalVector* vc, GLInternalVector* vd, GLSmoothBarRenderInfo* r)
		{
			// Strip along z between z2 and z3, with x = vc.x + vd.x·cos a, y = vc.y + vd.y·sin a
			// and normal (cos a, sin a, 0).
			Module1.glBegin(5/*GL_TRIANGLE_STRIP*/);
			float fYPoint;
			if(fBeginAngle < fEndAngle)
			{
				float fCosVal;
				float fSinVal;
				do
				{
					fCosVal = (float)System.Math.Cos(fBeginAngle);
					fSinVal = (float)System.Math.Sin(fBeginAngle);
					Module1.glNormal3f(fCosVal, fSinVal, (float)0.0);
					fCosVal = vd->x * fCosVal + vc->x;
					fSinVal = vd->y * fSinVal + vc->y;
					Module1.glVertex3f(fCosVal,fSinVal,r->z2);
					Module1.glVertex3f(fCosVal, fSinVal, r->z3);
					fBeginAngle += r->fInitialAngle;
				}while(fBeginAngle < fEndAngle);
			}
			//last angle
			float fCosVal1;
			float fSinVal1;
			fCosVal1 = (float)System.Math.Cos(fEndAngle);
			fSinVal1 = (float)System.Math.Sin(fEndAngle);
			Module1.glNormal3f(fCosVal1, fSinVal1, (float)0.0);
			fCosVal1 = vd->x * fCosVal1 + vc->x;
			fYPoint = vd->y * fSinVal1 + vc->y;
			Module1.glVertex3f(fCosVal1,fYPoint,r->z2);
			Module1.glVertex3f(fCosVal1, fYPoint, r->z3);
			Module1.glEnd();
		}

		protected float GetIncrementAngleFromLOD()
		{
			// Half a turn divided by the level of detail: the default of 16 gives π/16, so a
			// quarter arc takes 8 steps.
			return ((float)System.Math.PI / m_nLevelOfDetail);
		}
	}
}
