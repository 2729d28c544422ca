/*
 * Draws one corner of an image frame with OpenGL. The corner bitmap comes from the frame drawer,
 * is uploaded as a texture and kept in the device's texture cache under a key, so it is built only
 * when the cache misses. The cached texture is then drawn over the corner rectangle. The shadow is
 * drawn from the draw and source rectangles that the shading context holds for this corner type.
 */
namespace Xceed.Chart.GraphicsGL
{
#pragma warning disable 1591

	using Xceed.Chart.Graphics2D.Shapes;
	using Xceed.Chart.GraphicsCore;
	using Xceed.Chart.Utilities;
	using System.Drawing;
	using Xceed.Chart.Graphics2D;

	public partial class GLImageFrameCorner : ImageFrameCorner
	{
		protected FillEffectMapping m_pTextureMapper;

		public GLImageFrameCorner(ImageFrameCornerType nType, SizeF size, SizeF tubeSize) : base(nType,size, tubeSize)
		{
			m_pTextureMapper = new FillEffectMapping();
		}

		public override void DrawFillingGL(GraphicsDeviceBase pDevice, ImageFrameDrawerBase pImageFrameDrawer, float fZ)
		{
			// Find out what texture to draw and prepare to draw it

			string sCacheKey = GetCornerTextureKey(pImageFrameDrawer);
			// Cached textures are shared by key; on a miss the bitmap is built, uploaded, cached
			// and then disposed.
			GLTexture pTexture = (GLTexture) ((GLDevice)pDevice).m_pCachedTextureCollection.GetObjectFromSlowKey(sCacheKey);
			if (pTexture == null)
			{
				// We have to create the associated texture
				Bitmap pCornerBitmap = (Bitmap) pImageFrameDrawer.GetCornerBitmap(m_nType, ref m_Rect);

				pTexture = new GLTexture(pDevice);
				pTexture.CreateFromBitmap(pCornerBitmap);

				((GLDevice)pDevice).m_pCachedTextureCollection.AddObject(sCacheKey, pTexture);

				pCornerBitmap.Dispose();
			}

			((GLDevice)pDevice).SetTextureNF(pTexture, null, true);

			GLRectangle2D pRect2D = ((GLDevice)pDevice).Rectangle2D;
			
			// Render the corner rectangle with manual texture coordinates starting at 0, 0

			RectangleF rcTexture = new RectangleF();
			// The texture coordinates run from 0,0 to the rectangle's width and height, matching
			// the quad's size one to one.
			rcTexture.X = 0.0f;
			rcTexture.Y = 0.0f;
			rcTexture.Width = m_Rect.Width;
			rcTexture.Height = m_Rect.Height;
			RectangleF rcVertex = new RectangleF();
			rcVertex.X = m_Rect.Left;
			rcVertex.Y = m_Rect.Top;
			rcVertex.Width = m_Rect.Width;
			rcVertex.Height = m_Rect.Height;
			
			pRect2D.RenderManualTextureCoords(rcVertex, rcTexture, fZ);
		}

		public override void DrawShadowGL(GraphicsDeviceBase pDevice, ref ShadingDrawContext pShadowContext, float fZ)
		{
			RectangleF rcDraw = new RectangleF();
			RectangleF rcSrc = new RectangleF();

			// A corner type not listed leaves both rectangles empty.
			switch( m_nType )
			{
			case ImageFrameCornerType.IFCT_LeftUpper:
				rcDraw = pShadowContext.m_rcLeftTopCornerDrawRect;
				rcSrc = pShadowContext.m_rcLeftTopCornerSrcRect;
				break;

			case ImageFrameCornerType.IFCT_RightUpper:
				rcDraw = pShadowContext.m_rcRightTopCornerDrawRect;
				rcSrc = pShadowContext.m_rcRightTopCornerSrcRect;
				break;

			case ImageFrameCornerType.IFCT_LeftLower:
				rcDraw = pShadowContext.m_rcLeftBottomCornerDrawRect;
				rcSrc = pShadowContext.m_rcLeftBottomCornerSrcRect;
				break;

			case ImageFrameCornerType.IFCT_RightLower:
				rcDraw = pShadowContext.m_rcRightBottomCornerDrawRect;
				rcSrc = pShadowContext.m_rcRightBottomCornerSrcRect;
				break;
			}
			
			((GLDevice)pDevice).Rectangle2D.RenderManualTextureCoords(rcDraw, rcSrc, fZ);
		}
	}
}
