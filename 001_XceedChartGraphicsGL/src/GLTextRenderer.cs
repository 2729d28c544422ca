/*
 * Draws and measures chart text on the GL device along three paths. In drawing mode no glyphs are
 * drawn: only a rectangle the size of the measured text is rendered. On a bitmap surface with an
 * opaque background, text marked as overlapping the image is rendered, measured and given fonts by
 * the cached GDI device. Otherwise the backplane is drawn first and the text second, either with a
 * shared GL font for simple text or from a texture made by the GDI text drawer and cached by
 * string and properties. PrepareGLDevice and RestoreGLDevice bracket each GL path, setting up
 * rotation and depth state and then undoing it.
 */
using System;
using System.Drawing;

using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.GraphicsGL
{
  public class GLTextRenderer : TextRendererBase
  {
    protected GLDevice  m_pDevice;

    public GLTextRenderer(GLDevice pDevice)
    {
      m_pDevice = pDevice;
    }

    public override void Render( TextBase pTextProps,
                                 PointF   ptPosition,
                                 float    fZ,
                                 String   psToDraw
      )
    {
      if (m_pDevice.RenderMode == DeviceRenderMode.Drawing)
      {
        // Both GL paths scale the offset by m_fScale2DObjects. For example, an offset of (4, -2)
        // with scale 1.5 moves the anchor by (6, -3).
        if (!pTextProps.m_Offset.IsEmpty)
        {
          ptPosition.X += pTextProps.m_Offset.X * m_pDevice.m_fScale2DObjects;
          ptPosition.Y += pTextProps.m_Offset.Y * m_pDevice.m_fScale2DObjects;
        }

        Vector        vecProjectedOrigin = new Vector( ptPosition.X,
                                                       ptPosition.Y,
                                                       fZ
          );
        SizeF         textDimensions = SizeF.Empty;

        // This must run before any backplane offset is added. For rotated text it moves the anchor
        // into a translation and zeroes x and y, so later offsets apply along the rotated axes.
        PrepareGLDevice( pTextProps,
                          ref vecProjectedOrigin
          );

        textDimensions = MeasureString( pTextProps,
                                              psToDraw
          );

        SizeF offset = pTextProps.GetBackplaneOffset( ref textDimensions
          );

        vecProjectedOrigin.x += offset.Width;
        vecProjectedOrigin.y += offset.Height;

        DrawSelectionBackplane( pTextProps,
                                ref textDimensions,
                                ref vecProjectedOrigin
          );

        // Batched geometry is flushed while the text's transform and depth state are still active.
        m_pDevice.FlushArrays();

        RestoreGLDevice( pTextProps
          );
      }
      // When rendering to a bitmap with an opaque background, the GDI device
      // draws the text directly.
      else if (m_pDevice.IsBitmapRenderSurface() &&
          !m_pDevice.m_bTransparentBackground &&
          // The text is independent of the image.
          pTextProps.m_bTextOverlapsImage)
      {
        // The position is passed without the m_Offset adjustment, and no GL state is prepared on
        // this path.
        m_pDevice.CachedGraphicsDeviceGDI.TextRenderer.Render(
          pTextProps, ptPosition, fZ, psToDraw);
      }
      else
      {
        if (!pTextProps.m_Offset.IsEmpty)
        {
          ptPosition.X += pTextProps.m_Offset.X * m_pDevice.m_fScale2DObjects;
          ptPosition.Y += pTextProps.m_Offset.Y * m_pDevice.m_fScale2DObjects;
        }

        Vector vecProjectedOrigin = new Vector(
          ptPosition.X, ptPosition.Y, fZ);
        SizeF textDimensions = SizeF.Empty;

        PrepareGLDevice(pTextProps, ref vecProjectedOrigin);

        if (pTextProps.IsOpenGLSimpleText())
        {
          GL2DFont drawingFont = m_pDevice.m_pFontCollection.GetSharedFont(pTextProps);

          textDimensions = drawingFont.MeasureString(psToDraw);

          SizeF backplaneInflate = pTextProps.m_Backplane.GetBackplaneInflate(m_pDevice);

          SizeF offsetInflate = new SizeF(backplaneInflate.Width + textDimensions.Width,
            backplaneInflate.Height + textDimensions.Height);

          // This offset, computed from the inflate alone, places the glyphs. FinalOffset, computed
          // from the whole box, places the backplane.
          SizeF offset = pTextProps.GetBackplaneOffset(ref backplaneInflate);

          SizeF FinalOffset = pTextProps.GetBackplaneOffset(ref offsetInflate);


          // The backplane box is the text size plus the inflate, centered on the shifted anchor.
          // For example, text 40x10 with inflate 6x4 gives 46x14; with FinalOffset (0,0) and
          // origin (100,50) the rectangle is (77,43,46,14).
          RectangleF backplaneInflateRect = new RectangleF(
            FinalOffset.Width + vecProjectedOrigin.x - offsetInflate.Width * 0.5f,
            FinalOffset.Height + vecProjectedOrigin.y - offsetInflate.Height * 0.5f,
            offsetInflate.Width,
            offsetInflate.Height);

          // RenderNoInflate is used because the rectangle already includes the inflate. The last
          // argument is true for any nonzero orientation.
          m_pDevice.BackplaneRenderer.RenderNoInflate(pTextProps.m_Backplane,
            backplaneInflateRect, vecProjectedOrigin.z,
            pTextProps.m_fOrientation != 0.0f);

          m_pDevice.Activate2DTexts();

          InternalColor diffuse = pTextProps.m_FillEffect.m_Material.Diffuse;
          m_pDevice.SetColor(diffuse.R, diffuse.G, diffuse.B, diffuse.A);

          StringFormat sf = pTextProps.m_StringFormat;
          // The glyphs are drawn at the inflate-based offset, nudged 0.7 right and 0.3 down, and
          // aligned inside the measured size.
          drawingFont.DrawMeasuredStringAlign(offset.Width + vecProjectedOrigin.x + 0.7f,
            offset.Height + vecProjectedOrigin.y + 0.3f, vecProjectedOrigin.z, textDimensions,
            psToDraw, sf.Alignment, sf.LineAlignment, pTextProps.m_fOrientation);

          m_pDevice.Deactivate2DTexts();
        }
        else
        {
          // Non-simple text is measured with the GDI text drawer, so its size matches the texture
          // that RenderFromTexture produces.
          textDimensions = MeasureString(pTextProps, psToDraw);

          SizeF backplaneInflate =
            pTextProps.m_Backplane.GetBackplaneInflate(m_pDevice);

          SizeF offsetInflate = new SizeF(backplaneInflate.Width + textDimensions.Width,
            backplaneInflate.Height + textDimensions.Height);

          SizeF TextOffset =
            pTextProps.GetBackplaneOffset(ref backplaneInflate);

          SizeF FinalOffset =
            pTextProps.GetBackplaneOffset(ref offsetInflate);


          RectangleF backplaneInflateRect = new RectangleF(
            FinalOffset.Width + vecProjectedOrigin.x - offsetInflate.Width * 0.5f,
            FinalOffset.Height + vecProjectedOrigin.y - offsetInflate.Height * 0.5f,
            offsetInflate.Width,
            offsetInflate.Height);
        
          m_pDevice.BackplaneRenderer.RenderNoInflate(pTextProps.m_Backplane,
            backplaneInflateRect, vecProjectedOrigin.z,
            pTextProps.m_fOrientation != 0.0f);

          // Only the inflate-based offset is added here; RenderFromTexture then adds the offset
          // based on text size.
          vecProjectedOrigin.x += TextOffset.Width;
          vecProjectedOrigin.y += TextOffset.Height;

          RenderFromTexture( pTextProps,
                             ref vecProjectedOrigin,
                             ref textDimensions,
                             psToDraw
            );
        }

        RestoreGLDevice(pTextProps);
      }
    }

    public override void Render(TextBase pTextProps, RectangleF rcPosition, float fZ, String psToDraw)
    {
    }

    /// <summary>
    /// The branch order must match Render, so the size returned comes from the same path that will
    /// draw the text.
    /// </summary>
    public override SizeF MeasureString(TextBase pTextProps, String psToDraw)
    {
      // If we are rendering to a bitmap and we are not using a transparent
      // BG, we use a bitmap to draw intermediate images instead of drawing
      // into a texture in the expensive background. Thus, we cannot rely on
      // the texture and must use an estimate.
      if (m_pDevice.IsBitmapRenderSurface() &&
          !m_pDevice.m_bTransparentBackground &&
          // The text is independent of the image.
          pTextProps.m_bTextOverlapsImage)
        return m_pDevice.CachedGraphicsDeviceGDI.TextRenderer.MeasureString(
          pTextProps, psToDraw);

      if (pTextProps.IsOpenGLSimpleText())
      {
        GLFont drawingFont = m_pDevice.m_pFontCollection.GetSharedFont(pTextProps);
        return drawingFont.MeasureString(psToDraw);
      }

      // Parsing goes through the converter's single shared TextDrawer, and setting its text and
      // properties replaces whatever it held before.
      TextDrawer  textDrawer =
        m_pDevice.GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.TextDrawer;

      textDrawer.m_sText = psToDraw;
      textDrawer.m_TextProps = pTextProps;

      return textDrawer.ParseAndMeasure();
    }

    /// <summary>
    /// This uses the same three-way choice as MeasureString, so fonts come from the collection that
    /// matches the rendering path.
    /// </summary>
    public override SharedFont GetSharedFont(TextBase pTextProps)
    {
      // If we are rendering to a bitmap and we are not using a transparent
      // BG, we use a bitmap to draw intermediate images instead of drawing
      // into a texture in the expensive background. Thus, we cannot rely on
      // the fonts from the main collection and must use the fonts specific to
      // the bitmap rendering.
      if (m_pDevice.IsBitmapRenderSurface() &&
          !m_pDevice.m_bTransparentBackground &&
          // The text is independent of the image.
          pTextProps.m_bTextOverlapsImage)
        return m_pDevice.CachedGraphicsDeviceGDI.TextRenderer.GetSharedFont(pTextProps);

      if (pTextProps.IsOpenGLSimpleText())
      {
        return m_pDevice.m_pFontCollection.GetSharedFont(pTextProps);
      }
      else
      {
        return m_pDevice.GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.m_SharedFonts.GetSharedFont(pTextProps);
      }
    }

    protected void PrepareGLDevice( TextBase pTextProps,
                                    ref Vector  pvecProjectedOrigin
      )
    {
      m_pDevice.FlushArrays();

      // Orientation is truncated to an int before the modulo. 720.4 becomes 720, gives 0 and sets
      // no transform, while 359.9 becomes 359 and rotates.
      if ((int)pTextProps.m_fOrientation % 360 != 0)
      {
        m_pDevice.BeginTransformNF();

        m_pDevice.SetTranslationNF(pvecProjectedOrigin.x, pvecProjectedOrigin.y, 0);
        // Rotation is about the -z axis after the translation, so the text turns around its own
        // anchor.
        m_pDevice.SetRotationNF(pTextProps.m_fOrientation, 0, 0, -1);

        pvecProjectedOrigin.x = 0;
        pvecProjectedOrigin.y = 0;
      }

      // Only render text in front of images.
      if (pTextProps.m_bTextOverlapsImage)
      {
        // Overlapping text is pushed to z = 0.001 so it draws in front; other text is depth-tested
        // against the scene.
        pvecProjectedOrigin.z = 0.001f;
      }
      else
      {
        m_pDevice.EnableDepthTestNF();
      }
    }

    /// <summary>
    /// The same properties used in PrepareGLDevice must be passed here, so the depth test and the
    /// transform are undone under the same conditions.
    /// </summary>
    protected void RestoreGLDevice( TextBase pTextProps
      )
    {
      if (!pTextProps.m_bTextOverlapsImage)
      {
        m_pDevice.DisableDepthTestNF();
      }

      if ((int)pTextProps.m_fOrientation % 360 != 0)
      {
        m_pDevice.EndTransformNF();
      }
    }

    protected void DrawSelectionBackplane(
      TextBase  pTextProps,
      ref SizeF TextDimensions,
      ref Vector  vecProjectedOrigin
      )
    {
      GLRectangle2D      pRectangle = m_pDevice.Rectangle2D;

      Vector vecPosition = new Vector();
      // Each truncated dimension is rounded up to an even number. A width of 37.6 gives (int)37,
      // 37 % 2 = 1 and 37 / 2 = 18, so (1 + 18) << 1 = 38. A width of 40 stays 40.
      vecPosition.x = (((((int)TextDimensions.Width % 2) + ((int)TextDimensions.Width / 2)) << 1));
      vecPosition.y = (((((int)TextDimensions.Height % 2) + ((int)TextDimensions.Height / 2)) << 1));

      pRectangle.Center = vecProjectedOrigin;
      pRectangle.Dimensions = vecPosition;

      pRectangle.Render();
    }

    protected void RenderFromTexture( TextBase  pTextProps,
                                      ref Vector  vecProjectedOrigin,
                                      ref SizeF textDimensions,
                                      String          psToDraw
      )
    {
      TextDrawer  pTextDrawer =
                    m_pDevice.GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.TextDrawer;

      GLTexture pTexture;

      PointF ptTextToTextureOffset;

      GLGraphicsDeviceGDIToTexture pConverter =
                    m_pDevice.GraphicsDeviceGDIToTexture;

      SizeF shadowInflateRect =
                        pTextProps.m_Shadow.GetBufferSize(textDimensions, 10);

      // The shadow buffer size is rounded half-up to whole texture pixels; 52.5 becomes 53.
      Size textureCachedDim = new Size( (int)(shadowInflateRect.Width + 0.5f),
                                        (int)(shadowInflateRect.Height + 0.5f)
        );

      // The cache key combines the string and the property key, so identical text with identical
      // properties reuses one texture.
      KeyCreator  keyCreator = new KeyCreator(0);

      keyCreator.AddString(psToDraw);
      keyCreator.AddKey(pTextProps.GetKey());

      String cachedKey = keyCreator.GetKeyString();

      pTexture = m_pDevice.m_pCachedTextureCollection.GetObjectFromSlowKey(cachedKey);

      if (pTexture == null)
      {
        // On a cache miss the text is drawn into the converter at the buffer size, exported as a
        // texture and stored under the key.
        pConverter.PrepareToRender(textureCachedDim);

        ptTextToTextureOffset = GetTextLocationInTexture(pTextProps, ref textDimensions);

        pTextDrawer.m_Position = ptTextToTextureOffset;
        // Offset to draw the text in the center of the image.
        pTextDrawer.m_Position.X += (textureCachedDim.Width - textDimensions.Width)*0.5f;
        // The alignment anchor is shifted so the text sits centered in the larger texture that
        // leaves room for the shadow.
        pTextDrawer.m_Position.Y += (textureCachedDim.Height - textDimensions.Height)*0.5f;

        pTextDrawer.Render();

        pTexture = pConverter.ExportToTexture();

        m_pDevice.m_pCachedTextureCollection.AddObject(cachedKey, pTexture);
      }

      // The offset based on text size is added here on top of the inflate offset already applied
      // by Render.
      SizeF offset = pTextProps.GetBackplaneOffset(ref textDimensions);

      vecProjectedOrigin.x += offset.Width;
      vecProjectedOrigin.y += offset.Height;

      pConverter.Render(ref vecProjectedOrigin, pTexture, pTextProps.m_fOrientation != 0.0f);
    }

    /// <summary>
    /// Maps each alignment to an anchor inside the text box: Near gives 0, Center gives half and
    /// Far gives the full size. For a 40x10 text with Center and Far alignment the result is (20,
    /// 10). Values outside these three fall to Near through the default label.
    /// </summary>
    protected PointF GetTextLocationInTexture(TextBase pTextProps, ref SizeF szTextDimensions
      )
    {
      PointF  ptToDraw = new PointF();

      switch (pTextProps.m_StringFormat.Alignment)
      {
      default:
      case StringAlignment.Near:
          ptToDraw.X = 0.0f;
          break;
      case StringAlignment.Center:
          ptToDraw.X = szTextDimensions.Width * 0.5f;
          break;
      case StringAlignment.Far:
          ptToDraw.X = szTextDimensions.Width;
          break;
      }

      switch (pTextProps.m_StringFormat.LineAlignment)
      {
      default:
      case StringAlignment.Near:
          ptToDraw.Y = 0.0f;
          break;
      case StringAlignment.Center:
          ptToDraw.Y = szTextDimensions.Height * 0.5f;
          break;
      case StringAlignment.Far:
          ptToDraw.Y = szTextDimensions.Height;
          break;
      }

      return ptToDraw;
    }
  }
}
