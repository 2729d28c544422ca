/*
 * Draws a selection rectangle from four corner points: a filled quad first, then its border, each
 * inside its own 2D activation on the GL device, followed by a flush. On bitmap surfaces the
 * cached GDI device's selection renderer does the whole job and the method returns early. Only the
 * first four points are read, so arrPoints must hold at least four.
 */
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GLSelectionRectRenderer : SelectionRectRendererBase
  {
    protected GLDevice m_pDevice;

    public GLSelectionRectRenderer(GLDevice pDevice)
    {
      m_pDevice = pDevice;
    }

    public override void Render( FillEffectBase   pfillEffect, 
                                 LinePropertiesBase plineProperties,
                                 Vector[]   arrPoints
                               )
    {
      if (m_pDevice.IsBitmapRenderSurface())
      {
        m_pDevice.CachedGraphicsDeviceGDI.SelectionRenderer.Render
          (pfillEffect, plineProperties, arrPoints);
        return;
      }

      GL2SidedQuad pQuad = m_pDevice.Quad2S;

      pQuad.v1 = arrPoints[0];
      pQuad.v2 = arrPoints[1];
      pQuad.v3 = arrPoints[2];
      pQuad.v4 = arrPoints[3];

      // The corners are flattened onto z = 0, whatever depth the points carried.
      pQuad.v1.z = 0.0f;
      pQuad.v2.z = 0.0f;
      pQuad.v3.z = 0.0f;
      pQuad.v4.z = 0.0f;

      // Whether the fill is transparent selects how 2D polygons are activated.
      m_pDevice.Activate2DPolygons(pfillEffect.IsTransparent());

      m_pDevice.ActivateFillEffect(pfillEffect);
      pQuad.Render();
      m_pDevice.Deactivate2DPolygons();

      m_pDevice.Activate2DLines(true);
      m_pDevice.ActivateLineProperties(plineProperties);
      pQuad.RenderBorder();
      m_pDevice.Deactivate2DLines();

      m_pDevice.FlushArrays();
      // Needed for when we are rendering to an image not to corrupt the
      // output when re-initializing the GL Device to render with a
      // different rendering device.
      Gl.glFlush();
    }
  }
}
