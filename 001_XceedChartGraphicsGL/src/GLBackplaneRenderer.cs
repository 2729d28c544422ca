/*
 * Draws a chart backplane, a filled shape with an optional frame, on a GL device, choosing on each
 * call between picking output, the device's cached GDI renderer, texture rendering and direct GL
 * primitives. Render inflates the bounds with GetInflatedBounds before drawing in every branch but
 * the GDI one, while RenderNoInflate uses them as given. RenderGL takes one of the device's shared
 * 2D primitives by style, gives it the centre and size of the bounds, fills it and then draws the
 * frame. Because those primitives belong to the device, each call overwrites their Center,
 * Dimensions and EdgePercent.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
  public class GLBackplaneRenderer : BackplaneRendererBase
  {
    public GLBackplaneRenderer(GLDevice pDevice)
    {
      m_Device = pDevice;
    }

    /// <summary>
    /// Picking is tested first, so in picking mode the backplane is always drawn with GL
    /// primitives, never through GDI or a texture. The GDI renderer is used only for a bitmap
    /// surface with an opaque background at depth 0.
    /// </summary>
    public override void Render ( BackplaneBase pBackplane, RectangleF rcBounds, float fZ, [MarshalAs(UnmanagedType.U1)] bool bRotated )
    {
      if ( !pBackplane.m_bVisible )
      {
        return;   
      }

      GLDevice  pDevice;

      pDevice = m_Device;
      if ( pDevice.RenderMode == DeviceRenderMode.Picking )
      {
        rcBounds = GetInflatedBounds ( pBackplane, ref rcBounds );
        RenderGL ( pBackplane, ref rcBounds, fZ, bRotated );
      }
      else if ( pDevice.IsBitmapRenderSurface () && pDevice.m_bTransparentBackground == false && fZ == 0f )
      {
        pDevice.CachedGraphicsDeviceGDI.BackplaneRenderer.Render ( pBackplane, rcBounds, 0f, bRotated );
      }
      else
      {
        rcBounds = GetInflatedBounds ( pBackplane, ref rcBounds );

        if ( pBackplane.RequiresTextureRendering () )
        {
          RenderFromTexture ( pBackplane, ref rcBounds, fZ, bRotated );
        }
        else
        {
          RenderGL ( pBackplane, ref rcBounds, fZ, bRotated );
        }
      }
    }

    /// <summary>
    /// Unlike Render there is no picking branch, so in picking mode the same GDI, texture or GL
    /// choice is made as for normal drawing.
    /// </summary>
    public override void	RenderNoInflate ( BackplaneBase	pBackplane, RectangleF rcBounds, float fZ,[MarshalAs(UnmanagedType.U1)] bool bRotated )
    {
      GLDevice  pDevice;

      if ( !pBackplane.m_bVisible )
      {
        return;
      }

      pDevice = m_Device;
      if ( pDevice.IsBitmapRenderSurface () && pDevice.m_bTransparentBackground == false && fZ == 0f )
      {
        pDevice.CachedGraphicsDeviceGDI.BackplaneRenderer.RenderNoInflate ( pBackplane, rcBounds, 0, bRotated );
      }
      else
      {
        if ( pBackplane.RequiresTextureRendering () )
        {
          RenderFromTexture ( pBackplane, ref rcBounds, fZ, bRotated );
        }
        else
        {
          RenderGL ( pBackplane, ref rcBounds, fZ, bRotated );          
        }
      }
    }

    protected void RenderGL ( BackplaneBase	pBackplane, ref RectangleF	prcBounds, float fZ, [MarshalAs(UnmanagedType.U1)] bool	bRotated )
    {
      GLDevice		    pDevice;
      GLAxisParallelPrimitive	pFace;
      GLFrameRectangle		pFrameRectangle;
      Vector			        centerPoint;
      StandardFrameBase		pBorder;
      Vector			        dim; //Dimensions

      // Example: bounds at (10, 20) of size 100 x 50 give centre (60, 45, fZ) and dimensions (100,
      // 50, 0).
      centerPoint = new Vector ( prcBounds.Width * 0.5f + prcBounds.Left, prcBounds.Height * 0.5f + prcBounds.Top, fZ ); 
      dim = new Vector ( prcBounds.Width, prcBounds.Height, 0f );

      pDevice = m_Device;
      // Rectangle and any style not listed in the switch keep the plain rectangle primitive.
      pFace = pDevice.Rectangle2D;
      switch ( pBackplane.m_nStyle )
      {
        case BackplaneStyle.Ellipse:
        {
          pFace = pDevice.Ellipse2D;

          break;
        }

        case BackplaneStyle.Circle:
        {
          pFace = pDevice.Ellipse2D;

          // A circle takes the longer side for both axes around the same centre, so 100 x 50
          // becomes 100 x 100 and reaches outside the bounds vertically.
          if ( dim.x > dim.y )
          {
            dim.y = dim.x;
          }
          else
          {
            dim.x = dim.y;
          }
          break;
        }

        case BackplaneStyle.CutEdgeRect:
        {
          pFace = pDevice.CutEdgeRect2D;
          pDevice.CutEdgeRect2D.EdgePercent = pBackplane.m_nEdgePercent;
          break;
        }

        case BackplaneStyle.SmoothEdgeRect:
        {
          pFace = pDevice.SmoothEdgeRect2D;
          pDevice.SmoothEdgeRect2D.EdgePercent = pBackplane.m_nEdgePercent;
          break;
        }
      };

      pFace.Dimensions = dim;
      pFace.Center = centerPoint;

      //drawing the appropriate shading
      pDevice.Activate2DPolygons ( pBackplane.m_FillEffect.IsTransparent () );
      pDevice.ActivateFillEffect ( pBackplane.m_FillEffect );
      pFace.Render ();
      pDevice.Deactivate2DPolygons ();

      //drawing the appropriate border
      if ( pBackplane.m_FrameType != FrameType.None  && pBackplane.m_StandardFrame != null )
      {
        pBorder = pBackplane.m_StandardFrame;

        //We must draw the entire backplane stuff in the 3đ path,
        //so that we don't have clipping issues when zooming (in Scatterplot or polar graph).
        if ( pBackplane.m_nStyle == BackplaneStyle.Rectangle && !bRotated )
        {
          pFrameRectangle = pDevice.FrameRectangle;
          pFrameRectangle.Center = centerPoint;
          pFrameRectangle.Dimensions = dim;
          pFrameRectangle.m_pFrameProperties = pBorder;
          pDevice.FrameRectangle.RenderBorder ();
        }
        else
        {
          if ( pBorder.m_Border.m_nWidth != 0 )
          {
            pDevice.Activate2DLines ( true );
            pDevice.ActivateLineProperties ( pBorder.m_Border );

            pFace.RenderBorder ();

            pDevice.Deactivate2DLines ();
          }
        }
      }
    } //RenderGL

  }
}
