namespace Xceed.Chart.GraphicsGL
{
#pragma warning disable 1591

	using Xceed.Chart.Graphics2D.Shapes;
	using Xceed.Chart.GraphicsCore;
	using System.Drawing;
	using Xceed.Chart.Graphics2D;

	public class GLImageFrameEdge : ImageFrameEdge
	{
		public GLImageFrameEdge(ImageFrameEdgeType nType, ImageFrameCorner pNearCorner, ImageFrameCorner pFarCorner) : base(nType, pNearCorner, pFarCorner)
		{
		}

		/// <summary>
		/// Edges have no texture; the quad is filled with whatever fill state is already current on
		/// the device.
		/// </summary>
		public override void DrawFillingGL(GraphicsDeviceBase pDevice, ImageFrameDrawerBase pImageFrameDrawer, float fZ)
		{
			// Since edge does not have texture as corners do, we will
			// just draw a stretch quad (i.e., set the gradient from end to end)
			// on the fill color type

			RectangleF rcVertices=new RectangleF();

			// If m_bExcludeInnerPath is true, the fill is done only in through
			// the border path, otherwise it is done only through the area used
			// for drawing the external shape (passed in m_Rect)

			if (pImageFrameDrawer.m_bExcludeInnerPath)
			{
				// Only the near corner's tube size is used, so both corners are taken to share one
				// tube thickness.
				switch (m_nType)
				{
				case ImageFrameEdgeType.IFT_Left:
					rcVertices.X = m_Rect.Left;
					rcVertices.Y = m_Rect.Top;
					rcVertices.Width = m_nearCorner.m_TubeSize.Width;
					rcVertices.Height = m_Rect.Height;
					break;

				case ImageFrameEdgeType.IFT_Top:
					rcVertices.X = m_Rect.Left;
					rcVertices.Y = m_Rect.Top;
					rcVertices.Width = m_Rect.Width;
					rcVertices.Height = m_nearCorner.m_TubeSize.Height;
					break;

				case ImageFrameEdgeType.IFT_Right:
					// Right and bottom strips are measured back from the far side by the tube
					// thickness; for example Right 200 and tube width 12 gives a strip from 188 to
					// 200.
					rcVertices.X = m_Rect.Right - m_nearCorner.m_TubeSize.Width;
					rcVertices.Y = m_Rect.Top;
					rcVertices.Width = m_nearCorner.m_TubeSize.Width;
					rcVertices.Height = m_Rect.Height;
					break;

				case ImageFrameEdgeType.IFT_Bottom:
					rcVertices.X = m_Rect.Left;
					rcVertices.Y = m_Rect.Bottom - m_nearCorner.m_TubeSize.Height;
					rcVertices.Width = m_Rect.Width;
					rcVertices.Height = m_nearCorner.m_TubeSize.Height;
					break;
				}
			}
			else
			{
				rcVertices = m_Rect;
			}

			((GLDevice)pDevice).Rectangle2D.RenderNoTextureUpdate(rcVertices, fZ);
		}

		public override void DrawShadowGL(GraphicsDeviceBase pDevice, ref ShadingDrawContext pShadowContext, float fZ)
		{
			RectangleF rcDraw = new RectangleF();
			RectangleF rcSrc = new RectangleF();

			base.GetShadowDrawRectsClipped(ref pShadowContext, ref rcDraw, ref rcSrc);

			// Clipping can leave an empty or inverted rectangle; drawing would then map a
			// degenerate texture area, so it is skipped.
			if((rcSrc.Width <= 0.0f)
				|| (rcSrc.Height <= 0.0f)
				|| (rcDraw.Width <= 0.0f)
				|| (rcDraw.Height <= 0.0f))
			{
				return;
			}

			((GLDevice)pDevice).Rectangle2D.RenderManualTextureCoords(rcDraw, rcSrc, fZ);
		}
	}
}
