using System;
using System.ComponentModel;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLSmoothEdgeBar
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				WireBorders();
				EnableLineDepthPass();
			}

			WireBorders();
		}

		protected unsafe void RenderNoTexture()
		{
			GLSmoothBarRenderInfo r;
			InitRenderInfo(&r);

			DrawFrontAndBack(&r);
			DrawLeftAndRight(&r);
			DrawTopAndBottom(&r);
		}

		/// <summary>
		/// The same parts as RenderNoTexture, each group with the texture planes of the box face it
		/// turns to: front, sides, then top.
		/// </summary>
		protected unsafe void RenderWithTexture()
		{
			GLSmoothBarRenderInfo r;
			InitRenderInfo(&r);

			m_pArray.FlushArrays();

			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
			DrawFrontAndBack(&r);
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 2);
			DrawLeftAndRight(&r);
			GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 1);
			DrawTopAndBottom(&r);
		}

		/// <summary>
		/// Corner k (0..3) is front right, back right, back left and front left: the centre of its
		/// rounding in x/z and the angle its quarter turn starts at, in the angles of DrawYTube.
		/// </summary>
		protected unsafe float GetCorner(int k, GLInternalVector* vc, float fY, GLSmoothBarRenderInfo* r)
		{
			SetVector(vc, (k < 2) ? r->x3 : r->x2, fY, (k == 0 || k == 3) ? r->z2 : r->z3);
			return (k + 3) * (float)Math.PI * 0.5f;
		}

		/// <summary>
		/// Front and back faces, the four vertical rounded edges, the rounded edges along the top
		/// and bottom of the front and back, and the rounded corners.
		/// </summary>
		protected unsafe void DrawFrontAndBack(GLSmoothBarRenderInfo* r)
		{
			GLInternalVector vc, vd;
			float fQuarter = (float)Math.PI * 0.5f;

			Module1.glBegin(7/*GL_QUADS*/);
			FrontFace(r);
			BackFace(r);
			Module1.glEnd();

			SetVector(&vd, r->fRadius, 0, r->fRadius);
			for(int k = 0; k < 4; k++)
			{
				float fAngle = GetCorner(k, &vc, 0, r);
				DrawYTube(fAngle, fAngle + fQuarter, &vc, &vd, r);

				if(r->fTopHeight > 0)
					DrawCorner(&vc, fAngle, r->y3, 0, r->fTopHeight, r);
				if(r->fBottomHeight > 0)
					DrawCorner(&vc, fAngle, r->y2, -fQuarter, r->fBottomHeight, r);
			}

			if(r->fTopHeight > 0)
			{
				SetVector(&vd, 0, r->fTopHeight, r->fRadius);
				SetVector(&vc, 0, r->y3, r->z2);
				DrawXTube(fQuarter, fQuarter * 2, &vc, &vd, r);
				vc.z = r->z3;
				DrawXTube(0, fQuarter, &vc, &vd, r);
			}
			if(r->fBottomHeight > 0)
			{
				SetVector(&vd, 0, r->fBottomHeight, r->fRadius);
				SetVector(&vc, 0, r->y2, r->z2);
				DrawXTube(fQuarter * 2, fQuarter * 3, &vc, &vd, r);
				vc.z = r->z3;
				DrawXTube(fQuarter * 3, fQuarter * 4, &vc, &vd, r);
			}
		}

		/// <summary>
		/// Left and right faces and the rounded edges along their top and bottom.
		/// </summary>
		protected unsafe void DrawLeftAndRight(GLSmoothBarRenderInfo* r)
		{
			GLInternalVector vc, vd;
			float fQuarter = (float)Math.PI * 0.5f;

			Module1.glBegin(7/*GL_QUADS*/);
			LeftFace(r);
			RightFace(r);
			Module1.glEnd();

			if(r->fTopHeight > 0)
			{
				SetVector(&vd, r->fRadius, r->fTopHeight, 0);
				SetVector(&vc, r->x3, r->y3, 0);
				DrawZTube(0, fQuarter, &vc, &vd, r);
				vc.x = r->x2;
				DrawZTube(fQuarter, fQuarter * 2, &vc, &vd, r);
			}
			if(r->fBottomHeight > 0)
			{
				SetVector(&vd, r->fRadius, r->fBottomHeight, 0);
				SetVector(&vc, r->x2, r->y2, 0);
				DrawZTube(fQuarter * 2, fQuarter * 3, &vc, &vd, r);
				vc.x = r->x3;
				DrawZTube(fQuarter * 3, fQuarter * 4, &vc, &vd, r);
			}
		}

		/// <summary>
		/// Top and bottom caps. Without a rounded edge there, the cap reaches the outer bounds
		/// through the side rectangles and the corner fans, which take the cap's normal.
		/// </summary>
		protected unsafe void DrawTopAndBottom(GLSmoothBarRenderInfo* r)
		{
			GLInternalVector vc;
			float fQuarter = (float)Math.PI * 0.5f;

			TopFace(r);
			if(r->fTopHeight == 0)
			{
				DrawTopFaceRects(r);
				for(int k = 0; k < 4; k++)
				{
					float fAngle = GetCorner(k, &vc, r->y4, r);
					DrawTopCircleSegment(&vc, fAngle, fAngle + fQuarter, r);
				}
			}

			BottomFace(r);
			if(r->fBottomHeight == 0)
			{
				DrawBottomFaceRects(r);
				for(int k = 0; k < 4; k++)
				{
					float fAngle = GetCorner(k, &vc, r->y1, r);
					DrawBottomCircleSegment(&vc, fAngle, fAngle + fQuarter, r);
				}
			}
		}

		/// <summary>
		/// An eighth of an ellipsoid round a corner: a quarter turn from fAngle about y (as in
		/// DrawYTube), and a quarter of elevation from fElevation (0 up to the top, -PI/2 up to the
		/// side), with radius fRadius across and fHeight up.
		/// </summary>
		protected unsafe void DrawCorner(GLInternalVector* vc, float fAngle, float fY, float fElevation, float fHeight, GLSmoothBarRenderInfo* r)
		{
			int nSteps = (m_nLevelOfDetail + 1) / 2;
			float fStep = (float)Math.PI * 0.5f / nSteps;

			for(int i = 0; i < nSteps; i++)
			{
				Module1.glBegin(5/*GL_TRIANGLE_STRIP*/);
				for(int j = 0; j <= nSteps; j++)
				{
					for(int nSide = 0; nSide < 2; nSide++)
					{
						float fCos = (float)Math.Cos(fElevation + j * fStep);
						float fSin = (float)Math.Sin(fElevation + j * fStep);
						float fX = fCos * (float)Math.Cos(fAngle + (i + nSide) * fStep);
						float fZ = -fCos * (float)Math.Sin(fAngle + (i + nSide) * fStep);

						Module1.glNormal3f(fX, fSin, fZ);
						Module1.glVertex3f(fX * r->fRadius + vc->x, fSin * fHeight + fY, fZ * r->fRadius + vc->z);
					}
				}
				Module1.glEnd();
			}
		}

		/// <summary>
		/// The rounded outline in x/z at the top and bottom of the straight sides.
		/// </summary>
		protected unsafe void WireBorders()
		{
			GLSmoothBarRenderInfo r;
			GLInternalVector vc;
			int nSteps = (m_nLevelOfDetail + 1) / 2;
			float fStep = (float)Math.PI * 0.5f / nSteps;

			InitRenderInfo(&r);

			for(int nLoop = 0; nLoop < 2; nLoop++)
			{
				Module1.glBegin(GL_LINE_LOOP);
				for(int k = 0; k < 4; k++)
				{
					float fAngle = GetCorner(k, &vc, (nLoop == 0) ? r.y3 : r.y2, &r);
					for(int i = 0; i <= nSteps; i++)
					{
						Module1.glVertex3f((float)Math.Cos(fAngle + i * fStep) * r.fRadius + vc.x, vc.y,
							vc.z - (float)Math.Sin(fAngle + i * fStep) * r.fRadius);
					}
				}
				Module1.glEnd();
			}
		}
	}
}
