using System.Drawing;

using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// For method description, see BackgroundRendererBase
  /// </summary>
  public partial class GLBackgroundRenderer : BackgroundRendererBase
  {
    /// <summary>
    /// The background renderer for the OpenGL device, which also draws window frames.
    /// </summary>
    protected GLDevice m_pDevice;

    public GLBackgroundRenderer(GLDevice pDevice)
    {
      m_pDevice = pDevice;
    }
        
    public override void RenderBackgroundRect(
      FillEffectBase  pFillEffect,
      Frame           pFrame,
      Rectangle       rcSurface
      )
    {
      // This renderer does not support rendering into a given rectangle.
      System.Diagnostics.Debug.Assert(false);
    }

    public override void RenderBackground( FillEffectBase pFillEffect,
                                           Frame          pFrame
      )
    {
      // Clearing alone leaves the frame viewport unset, so the viewport margin is always set at
      // the end, in drawing mode too, where only the buffers are cleared.
      Size surfaceDimensions = m_pDevice.m_RenderSurface.SurfaceDimensions;
      if (m_pDevice.RenderMode == DeviceRenderMode.Drawing)
      {
        Gl.glClear(Gl.GL_COLOR_BUFFER_BIT | Gl.GL_DEPTH_BUFFER_BIT);
      }
      else if (m_pDevice.m_bTransparentBackground)
      {
        // Clears with zero alpha so the final output stays transparent.
        Gl.glClearColor(0.0f, 0.0f, 0.0f, 0.0f);
        Gl.glClear      (Gl.GL_COLOR_BUFFER_BIT | Gl.GL_DEPTH_BUFFER_BIT);
      }
      else
      {
        FillEffectType      fillEffectType = pFillEffect.m_nType;

        ImageFrameBase      pImageFrame = null;

        // Opaque metal and wood frames clear the background with their own
        // background color.
        bool clearWithFrameColor = false;

        if (pFrame != null)
        {
          pImageFrame = pFrame as ImageFrameBase;
          if (pImageFrame != null &&
            (pImageFrame.m_nType == ImageFrameType.Metal ||
            pImageFrame.m_nType == ImageFrameType.Wood) && 
            !pImageFrame.m_FillEffect.IsTransparent())
            clearWithFrameColor = true;

        }

        if (!clearWithFrameColor)
        {
          if (fillEffectType == FillEffectType.Plain)
          {
            Gl.glClearColor(pFillEffect.m_Material.Diffuse.R,
              pFillEffect.m_Material.Diffuse.G,
              pFillEffect.m_Material.Diffuse.B,
              1.0f);

            Gl.glClear(Gl.GL_COLOR_BUFFER_BIT | Gl.GL_DEPTH_BUFFER_BIT);
          }
          else
          {
            // Depth writes are switched off so the full-screen background quad cannot hide any
            // scene drawn afterwards.
            Gl.glDisable(Gl.GL_DEPTH_TEST);
            Gl.glDisable(Gl.GL_LIGHTING);
            
          // it is necessary to disable blending because otherwise it would
          // mess up the duplicate rendering of either the gradient of texture
          // background (see RenderGradientBackground())
            Gl.glDisable(Gl.GL_BLEND);
            
            // Only depth is cleared, since the gradient or texture quad covers every color pixel.
            Gl.glClear      (Gl.GL_DEPTH_BUFFER_BIT);

            Gl.glDepthMask  (Gl.GL_FALSE);

            // A gradient with any layout other than Normal is rendered as a texture.
            if (fillEffectType == FillEffectType.Gradient &&
                pFillEffect.m_Mapping.m_nMapLayout == MapLayout.Normal)
            {
              RenderGradientBackground( pFillEffect
                );
            }
            else
            {
              RenderTextureBackground( pFillEffect
                );
            }

            Gl.glDepthMask(Gl.GL_TRUE);

            Gl.glEnable(Gl.GL_DEPTH_TEST);
          }
        }
        else
        {
          // Clear with the background color of the frame.
          Gl.glClearColor(pImageFrame.m_BackgroundColor.R * 0.003921569f,
            pImageFrame.m_BackgroundColor.G * 0.003921569f,
            pImageFrame.m_BackgroundColor.B * 0.003921569f, 1);
          Gl.glClear      (Gl.GL_COLOR_BUFFER_BIT | Gl.GL_DEPTH_BUFFER_BIT);
        }

        // It is only relevant to render a gradient frame in the background
        // when it supports the background pass.
        if (pImageFrame != null && pImageFrame.SupportsBackgroundFramePass())
        {
          m_pDevice.Activate2DRendering();
          Rectangle textureRect = new Rectangle(0, 0, surfaceDimensions.Width, surfaceDimensions.Height);
          RenderImageFrame(pImageFrame, textureRect);
          m_pDevice.Deactivate2DRendering();
        }
      }
      
      if (pFrame != null)
      {
        Rectangle viewRect = new Rectangle(0, 0, surfaceDimensions.Width, surfaceDimensions.Height);
        pFrame.ConfigureViewportSettings(m_pDevice, viewRect);
      }
      else
      {
        m_pDevice.m_CameraViewportMargin = new RectangleF(0.0f, 0.0f, 0.0f, 0.0f);
      }
    }

    public override void RenderFrameForeground(Frame pFrame)
    {
      // The foreground frame is skipped in drawing mode and on a transparent background.
      if (m_pDevice.RenderMode != DeviceRenderMode.Drawing &&
          !m_pDevice.m_bTransparentBackground)
      {
        Size surfaceDimensions = m_pDevice.m_RenderSurface.SurfaceDimensions;
        Rectangle textureRect = new Rectangle(0, 0,
            surfaceDimensions.Width, surfaceDimensions.Height);
        RenderFrameForegroundRect(pFrame, textureRect);
      }
    }

    public override void RenderFrameForegroundRect(
      Frame     pFrame,
      Rectangle rcSurface
      )
    {
      if (pFrame != null)
      {
        ImageFrameBase pImageFrame = pFrame as ImageFrameBase;
        if (pImageFrame != null)
        {
          if (pImageFrame.SupportsForegroundFramePass())
          {
            RenderImageFrame(pImageFrame, rcSurface);
          }
        }
        else
        {
          RenderStandardFrame(pFrame, rcSurface);
        }
      }
    }

    protected void RenderTextureBackground( FillEffectBase pFillEffect
      )
    {
      GLQuad  pQuad = m_pDevice.Quad;

      Size surfaceDimensions = m_pDevice.m_RenderSurface.SurfaceDimensions;

      GLTexture pTexture;

      pTexture = m_pDevice.GetTextureFromFillEffect(pFillEffect);

      m_pDevice.SetTexture( pTexture,
                            pFillEffect.m_Mapping,
                            true
        );
      Gl.glColor3f(1, 1, 1);

      // The quad reaches one unit past each surface edge so no border pixels are left unfilled.
      pQuad.v1.x = -1;
      pQuad.v1.y = -1;      
      pQuad.v1.z = 0.5f;

      pQuad.v2.x = -1;
      pQuad.v2.y = surfaceDimensions.Height + 1;      
      pQuad.v2.z = 0.5f;
      
      pQuad.v3.x = surfaceDimensions.Width + 1;
      pQuad.v3.y = surfaceDimensions.Height + 1;      
      pQuad.v3.z = 0.5f;

      pQuad.v4.x = surfaceDimensions.Width + 1;
      pQuad.v4.y = -1;      
      pQuad.v4.z = 0.5f;

      if (m_pDevice.CurrentTexture != null)
      {
        // Texture coordinates are generated from the quad corners, with v2 as the origin corner.
        m_pDevice.CurrentTexture.SetTextureGenerationPlanes(ref pQuad.v2,
          ref pQuad.v1, ref pQuad.v3);
      }
      pQuad.Render();
    }

    protected void RenderStandardFrame( StandardFrameBase pFrame, 
                                        Rectangle         rcSurface
      )
    {
      // Render the 3d frame with full width and height.
      GLFrameRectangle pFrameRectangle = m_pDevice.FrameRectangle;
      pFrameRectangle.m_pFrameProperties = pFrame;

      // Centres on pixel centres and shrinks by one so the border stays inside the surface.
      pFrameRectangle.Center.SetXYZ( rcSurface.Width * 0.5f + rcSurface.Left - 0.5f,
                                     rcSurface.Height * 0.5f + rcSurface.Top - 0.5f,
                                     0
        );

      pFrameRectangle.Dimensions.SetXYZ(rcSurface.Width - 1, rcSurface.Height - 1, 0);

      pFrameRectangle.RenderBorder();
    }

    protected void RenderImageFrame(
      ImageFrameBase    pFrame,
      System.Drawing.Rectangle rcSurface
      )
    {
      // This is required in order to make lines and textures render based
      // on points in regards to depth.
      Gl.glFlush   ();
      Gl.glDisable(Gl.GL_DEPTH_TEST);
      Gl.glDisable(Gl.GL_LIGHTING);
      Gl.glDepthMask(Gl.GL_FALSE);

      // If we are rendering to a bitmap, the GDI device draws the frame
      // instead of drawing it into a texture.
      if (m_pDevice.IsBitmapRenderSurface())
      {
        ((BackgroundRendererGDI)
          m_pDevice.CachedGraphicsDeviceGDI.BackgroundRenderer).
          RenderImageFrame(pFrame, rcSurface);
      }
      else
      {
        GLImageFrameRectangle pFrameRectangle = m_pDevice.ImageFrameRectangle;
      
        Rectangle textureRect;
        // The width and height are reduced by one to fit the frame's 3D border.
        textureRect = new Rectangle(
          rcSurface.Left, rcSurface.Top,
          rcSurface.Width - 1, rcSurface.Height - 1);

        pFrameRectangle.m_pImageFrameProperties = pFrame;
        pFrameRectangle.m_bDrawFrameBackground = true;
      
        RectangleF innerBounds = pFrame.m_Shadow.GetInnerDrawRectangle(
          textureRect);
      
        RectangleF fillEffectBounds = innerBounds;
      
        Vector centerRect = new Vector( fillEffectBounds.Width * 0.5f + fillEffectBounds.Left,
            fillEffectBounds.Height * 0.5f + fillEffectBounds.Top, 
                                        0
          );

        Vector dimensions = new Vector( fillEffectBounds.Width,
            fillEffectBounds.Height
                                        , 0
          );

        // Offset the background so it draws exactly behind the frame,
        // because of the 3d border.
        textureRect.Inflate(1, 1);
      
        pFrameRectangle.Center = centerRect;
        pFrameRectangle.Dimensions = dimensions;
        pFrameRectangle.m_BackgroundRect = textureRect;
  
        pFrameRectangle.Render();

        // Reset the change in m_bDrawFrameBackground because it is
        // not used during normal rendering and can cause rendering
        // problems afterwards (text with a backplane ignores its color
        // because a frame is rendered in the background instead).
        pFrameRectangle.m_bDrawFrameBackground = false;
      }

      // Restores the depth state that RenderBackground's gradient path also expects afterwards.
      Gl.glDepthMask(Gl.GL_TRUE);
      Gl.glEnable(Gl.GL_DEPTH_TEST);
    }
  }
}
