/*
 * Renders a chart image frame through a GL device as flat 2D geometry at the depth m_fZ.
 * CreateImageFrameComponents builds four corners and four edges from sizes the base class
 * supplies, links each edge to its two neighbouring corners, and stores them clockwise from the
 * top-left. DrawGL repositions these components to m_Rect and, in 2D polygon mode, draws the
 * background strips, then the shadow, filling and light effect. The border lines come last,
 * outside polygon mode. Shadow and light-effect bitmaps are turned into GL textures once and
 * cached on the device under a string key.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;

namespace Xceed.Chart.GraphicsGL
{
	public class GLImageFrameDrawer: ImageFrameDrawerBase
	{
		#region Public instance members

		/// <summary>
		/// Dereferenced without a null check in every drawing method, so it must be assigned before
		/// DrawGL is called.
		/// </summary>
		public GLDevice			m_pGLDevice;
		public float			m_fZ; // all of drawing will be performed on given z coordinate

		#endregion Public instance members

		#region Protected instance members

		/// <summary>
		/// Starts null and is passed by reference to the device's material setters before each
		/// background, shadow or light-effect draw.
		/// </summary>
		protected Material      m_Material = null;

		#endregion Protected instance members

		public GLImageFrameDrawer ()
		{
			m_fZ = 0;
		}

		public override void CreateImageFrameComponents()
		{
			SizeF	sizeOfLeftTopCorner = new SizeF ();
			SizeF	sizeOfRightTopCorner = new SizeF ();
			SizeF	sizeOfLeftBottomCorner = new SizeF ();
			SizeF	sizeOfRightBottomCorner = new SizeF ();
			SizeF	sizeOfTopEdge = new SizeF ();
			SizeF	sizeOfRightEdge = new SizeF ();
			SizeF	sizeOfBottomEdge = new SizeF ();
			SizeF	sizeOfLeftEdge = new SizeF ();

			// The base class fills all eight sizes: four corners and four edges.
			base.GetCornerSizes (ref sizeOfLeftTopCorner, ref sizeOfRightTopCorner, ref sizeOfLeftBottomCorner, ref sizeOfRightBottomCorner,
				ref sizeOfTopEdge, ref sizeOfRightEdge, ref sizeOfBottomEdge, ref sizeOfLeftEdge);

			// Each corner gets its own size plus the size of the edge that follows it clockwise:
			// top for left-top, right for right-top, bottom for right-bottom and left for
			// left-bottom.
			m_LeftTopCorner = new GLImageFrameCorner (ImageFrameCornerType.left_top, sizeOfTopEdge, sizeOfLeftTopCorner);
			m_RightTopCorner = new GLImageFrameCorner (ImageFrameCornerType.right_top, sizeOfRightEdge, sizeOfRightTopCorner);
			m_LeftBottomCorner = new GLImageFrameCorner (ImageFrameCornerType.left_bottom, sizeOfLeftEdge, sizeOfLeftBottomCorner);
			m_RightBottomCorner = new GLImageFrameCorner (ImageFrameCornerType.right_bottom, sizeOfBottomEdge, sizeOfRightBottomCorner);

			// Each edge runs clockwise from its start corner to its end corner, so the bottom edge
			// goes from right-bottom to left-bottom.
			m_TopEdge = new GLImageFrameEdge (ImageFrameEdgeType.top, m_LeftTopCorner, m_RightTopCorner);
			m_RightEdge = new GLImageFrameEdge (ImageFrameEdgeType.right, m_RightTopCorner, m_RightBottomCorner);
			m_BottomEdge = new GLImageFrameEdge (ImageFrameEdgeType.bottom, m_RightBottomCorner, m_LeftBottomCorner);
			m_LeftEdge = new GLImageFrameEdge (ImageFrameEdgeType.left, m_LeftBottomCorner, m_LeftTopCorner);

			// All four corners get the same two values: the outer percent is stored as the
			// top-edge percent and the inner percent as the bottom-edge percent.
			m_LeftTopCorner.m_fTopEdgePercent = m_ImageFrameProperties.m_fOuterEdgePercent;
			m_LeftTopCorner.m_fBottomEdgePercent = m_ImageFrameProperties.m_fInnerEdgePercent;

			m_RightTopCorner.m_fTopEdgePercent = m_ImageFrameProperties.m_fOuterEdgePercent;
			m_RightTopCorner.m_fBottomEdgePercent = m_ImageFrameProperties.m_fInnerEdgePercent;
			
			m_LeftBottomCorner.m_fTopEdgePercent = m_ImageFrameProperties.m_fOuterEdgePercent;
			m_LeftBottomCorner.m_fBottomEdgePercent = m_ImageFrameProperties.m_fInnerEdgePercent;

			m_RightBottomCorner.m_fTopEdgePercent = m_ImageFrameProperties.m_fOuterEdgePercent;
			m_RightBottomCorner.m_fBottomEdgePercent = m_ImageFrameProperties.m_fInnerEdgePercent;

			// Cleared first so that calling this again does not add duplicate components; the list
			// alternates corner and edge clockwise from the top-left.
			m_ImageFrameComponents.Clear();
			m_ImageFrameComponents.Add (m_LeftTopCorner);
			m_ImageFrameComponents.Add (m_TopEdge);
			m_ImageFrameComponents.Add (m_RightTopCorner);
			m_ImageFrameComponents.Add (m_RightEdge);
			m_ImageFrameComponents.Add (m_RightBottomCorner);
			m_ImageFrameComponents.Add (m_BottomEdge);
			m_ImageFrameComponents.Add (m_LeftBottomCorner);
			m_ImageFrameComponents.Add (m_LeftEdge);
		}

		// Draws filling, border, shadow and light effects for image frame
		public void DrawGL ()
		{
			// Places every corner and edge against the current m_Rect before anything is drawn.
			m_ImageFrameComponents.Reposition (ref m_Rect);

			// Pending batched geometry is flushed before the device switches into 2D polygon mode.
			m_pGLDevice.FlushArrays ();
			m_pGLDevice.Activate2DPolygons (true);
			
			DrawBackground ();

			// A frame 0.4 units wide skips the shadow, filling and light effect, but its
			// background and border lines are still drawn.
			if ((this.m_Rect.Width > 0.5) && (this.m_Rect.Height > 0.5))
			{
				DrawShadow ();
				DrawFillingGL ();
				DrawLightEffectGL ();
			}

			// Polygon mode is left first because DrawLinesGL switches the device into 2D line mode
			// itself.
			m_pGLDevice.Deactivate2DPolygons ();

			DrawLinesGL ();
		}

		protected void DrawBackground ()
		{
			if (m_bDrawFrameBackground)
			{
				// Four solid strips cover the gap between m_BackgroundRect and m_Rect, each
				// reaching inward by the tube size on its side; for example, background Y 0, frame
				// Y 10 and top tube 4 give a top strip 14 high.
				GLRectangle2D	pRectangle = m_pGLDevice.Rectangle2D;

				m_pGLDevice.SetColorMaterialNF (ref m_Material);
				// Texturing is turned off so the strips take the plain background colour.
				m_pGLDevice.SetTextureNF (null, null, true);
				m_pGLDevice.SetColorNF (ref this.m_ImageFrameProperties.m_BackgroundColor);
			
				RectangleF	rect = new RectangleF ();

				rect.X      = this.m_BackgroundRect.X;
				rect.Y	    = this.m_BackgroundRect.Y;
				rect.Width  = this.m_BackgroundRect.Width;
				rect.Height = this.m_Rect.Y	- this.m_BackgroundRect.Y + this.m_ImageFrameProperties.GetTopTubeSize();
								
				pRectangle.Render (rect, m_fZ);

				rect.X = this.m_BackgroundRect.X;
				// The bottom strip starts one bottom-tube size above m_Rect.Bottom and runs down
				// to the background's bottom.
				rect.Y = this.m_Rect.Bottom	- this.m_ImageFrameProperties.GetBottomTubeSize();
				rect.Width = this.m_BackgroundRect.Width;
				rect.Height = this.m_BackgroundRect.Bottom - this.m_Rect.Bottom + this.m_ImageFrameProperties.GetBottomTubeSize();

				pRectangle.Render (rect, m_fZ);

				rect.X = this.m_BackgroundRect.X;
				// The side strips span only m_Rect's height, so they overlap the top and bottom
				// strips by the tube sizes.
				rect.Y = this.m_Rect.Y;
				rect.Width = this.m_Rect.X -	this.m_BackgroundRect.X + this.m_ImageFrameProperties.GetLeftTubeSize();
				rect.Height = this.m_Rect.Height;

				pRectangle.Render (rect, m_fZ);

				rect.X = this.m_Rect.Right - this.m_ImageFrameProperties.GetRightTubeSize();
				rect.Y = this.m_Rect.Y;
				rect.Width = this.m_BackgroundRect.Right - this.m_Rect.Right + this.m_ImageFrameProperties.GetRightTubeSize();
				rect.Height = this.m_Rect.Height;

				pRectangle.Render (rect, m_fZ);
			}
		}

		protected void DrawLinesGL ()
		{
			GraphicsPath pFramePath, pPath;
			PathArray frameBorderPath = null, extremityBorderPath = null;

			// Nothing is drawn, and no paths are built, when the border cannot render.
			if (this.m_ImageFrameProperties.m_Border.CanRender ())
			{
				// Always fills the frame border path; the extremity path may stay null and is
				// checked before use.
				CreatePathsInternal (ref this.m_Rect, ref frameBorderPath, ref extremityBorderPath);

				GLLineStrip	pLine = m_pGLDevice.LineStrip;

				m_pGLDevice.Activate2DLines (true);
				m_pGLDevice.ActivateLineProperties (this.m_ImageFrameProperties.m_Border);

				// Flattening turns curves into line segments, so PathPoints can be fed straight
				// into the line strip.
				frameBorderPath.FlattenPaths ();

				for (int nPath = 0; nPath < frameBorderPath.Count; nPath ++)
				{
					pFramePath = frameBorderPath[nPath];

					for (int nPoint = 0; nPoint < pFramePath.PathPoints.Length; ++ nPoint)
					{
						pLine.AddPoint (pFramePath.PathPoints[nPoint].X, pFramePath.PathPoints[nPoint].Y, m_fZ);
					}

					// Add the first point at the last position
					if (pFramePath.PathPoints.Length > 0)
					{
						pLine.AddPoint (pFramePath.PathPoints[0].X, pFramePath.PathPoints[0].Y, m_fZ);
					}

					// Each path becomes its own closed strip, rendered before the next one starts.
					pLine.RenderBorder ();
				}

				frameBorderPath.Dispose ();

				if (extremityBorderPath != null)
				{
					extremityBorderPath.FlattenPaths ();

					for (int nPath = 0; nPath < extremityBorderPath.Count; nPath ++)
					{
						pPath = extremityBorderPath[nPath];

						for (int nPoint = 0; nPoint < pPath.PathPoints.Length; ++ nPoint)
						{
							pLine.AddPoint (pPath.PathPoints[nPoint].X, pPath.PathPoints[nPoint].Y, m_fZ);
						}

						// Add the first point at the last position
						if (pPath.PathPoints.Length > 0)
						{
							pLine.AddPoint (pPath.PathPoints[0].X, pPath.PathPoints[0].Y, m_fZ);
						}

						pLine.RenderBorder ();
					}

					extremityBorderPath.Dispose ();
				}

				m_pGLDevice.Deactivate2DLines ();				
			}
		}

		protected void DrawLightEffectGL ()
		{
			// Skipped when the light effect is disabled or its size is zero.
			if (this.m_bDrawLightEffect && this.m_ImageFrameProperties.m_nLightEffectSize != 0)
			{
				this.m_ImageFrameComponents.Reposition (ref this.m_Rect);

				ShadingDrawContext	pShadingContextTemp = new ShadingDrawContext ();

				// Unit scale and zero inflation keep the light effect over the frame itself, while
				// the shadow uses its own scale and area.
				pShadingContextTemp.m_Scale = new SizeF (1.0F, 1.0F);
				pShadingContextTemp.m_Inflate = new SizeF (0, 0);

				this.PrepareShadingDrawContext (ref pShadingContextTemp);

				string key = base.CreateLightEffectBitmapKey (ref pShadingContextTemp);

				// Textures are shared through the device's cache, so frames with the same key
				// reuse one texture.
				GLTexture pLightEffectTexture = (GLTexture) m_pGLDevice.m_pCachedTextureCollection.GetObjectFromSlowKey (key);

				if (pLightEffectTexture == null)
				{
					// On a cache miss, the bitmap is built, uploaded as a texture and disposed,
					// and only the texture is kept in the cache.
					Bitmap pLightEffect = this.CreateShadingBitmap (ref pShadingContextTemp, false, false, key);
					
					pLightEffectTexture = new GLTexture (m_pGLDevice);
					pLightEffectTexture.CreateFromBitmap (pLightEffect);

					pLightEffect.Dispose ();

					m_pGLDevice.m_pCachedTextureCollection.AddObject (key, pLightEffectTexture);
				}

				m_pGLDevice.SetColorNF (1.0F, 1.0F, 1.0F, 1.0F);
				m_pGLDevice.SetMaterialNF (ref this.m_Material);
				m_pGLDevice.SetTextureNF (pLightEffectTexture, null, true);

				// The same corner and edge drawing used for the shadow lays the light texture over
				// the frame.
				this.m_ImageFrameComponents.DrawShadowGL (m_pGLDevice, ref pShadingContextTemp, m_fZ);
			}
		}

		protected void DrawShadow()
		{
			ShadowBase	pShadow = this.m_ImageFrameProperties.m_Shadow;

			// No shadow texture is built or drawn for shadowtNone.
			if (pShadow.m_nType != ShadowType.shadowtNone)
			{
				ShadingDrawContext context = new ShadingDrawContext() ;

				context.m_Scale = pShadow.m_Scale;
				context.m_Inflate = pShadow.m_ShadowArea;

				PrepareShadingDrawContext (ref context);

				string key = CreateShadowBitmapKey (ref context);
				
				GLTexture pShadowTexture = (GLTexture) m_pGLDevice.m_pCachedTextureCollection.GetObjectFromSlowKey (key);
							
				if (pShadowTexture == null)
				{
					// Follows the same cache path as the light effect, but passes true as
					// CreateShadingBitmap's third argument.
					Bitmap pShadow_Bitmap = this.CreateShadingBitmap (ref context, false, true, key);
					
					pShadowTexture = new GLTexture (m_pGLDevice);
					pShadowTexture.CreateFromBitmap (pShadow_Bitmap);

					pShadow_Bitmap.Dispose ();

					m_pGLDevice.m_pCachedTextureCollection.AddObject (key, pShadowTexture);
				}

				m_pGLDevice.SetColorNF (1.0F, 1.0F, 1.0F, 1.0F);
				m_pGLDevice.SetMaterialNF (ref m_Material);
				m_pGLDevice.SetTextureNF (pShadowTexture, null, true);

				// The offset is applied after the key is built and the texture is looked up, so
				// moving the shadow does not create a new cached texture.
				context.Offset (ref pShadow.m_Offset);
				
				m_ImageFrameComponents.DrawShadowGL (m_pGLDevice, ref context, m_fZ);

				// Unless the inner path is excluded, the interior is filled with the solid shadow
				// colour with texturing off; an empty or negative inner rectangle is skipped.
				if (!m_bExcludeInnerPath)
				{
					RectangleF	rectInnerPaint = context.GetInnerPaintRectangle ();

					if (rectInnerPaint.Width > 0.0F && rectInnerPaint.Height > 0.0F)
					{
						GLRectangle2D pRect = m_pGLDevice.Rectangle2D;

						m_pGLDevice.SetTextureNF (null, null, false);
						m_pGLDevice.SetColorNF (ref m_ImageFrameProperties.m_Shadow.m_Color);
						pRect.Render (rectInnerPaint, m_fZ);
					}
				}
			}
		}
	}
}
