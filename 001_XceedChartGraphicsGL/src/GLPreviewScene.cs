/*
 * Renders a fixed preview scene through the GL device. OnRender sets the order: the preview
 * background, then the camera with the preview's scene offset, dimensions and view, the light
 * model, a polygon pass, a line pass, and finally a 2D pass for the frame foreground. Both passes
 * run MakeRenderPass over the same shapes, and its flag picks filled surfaces or borders.
 * SetPreview must be called before OnRender, because OnRender reads m_Preview without a null check
 * and the constructor leaves it null.
 */
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public class GLPreviewScene : GLDevice, IPreviewDevice
  {
    // "Link" to the underlying Preview
    protected Preview m_Preview;

    public GLPreviewScene()
    {
      m_Preview = null;
      m_pFormControlCallback = null;
      
      // disable jittering and enable antialiasing by default
      EnableJittering      = false;
      EnableAntialiasing   = true;
    }

    /// <summary>
    /// The same preview is stored both as the scene source and in the base-class form control
    /// callback field.
    /// </summary>
    public override void SetPreview(Preview pPreview)
    {
      m_Preview = pPreview;
      m_pFormControlCallback = pPreview;
    }

    public override void OnRender()
    {
      // The camera is activated without a view before the background is drawn, because the scene
      // offset and dimensions are only read from the preview afterwards.
      Camera.Activate(null, false, false);

      m_Preview.m_Background.Render(this);

      Camera.m_vecSceneOffset = m_Preview.GetSceneOffset();

      Camera.m_vecSceneDimensions = m_Preview.GetSceneDimensions();

      // The view is activated only after the offset and dimensions are stored, so the projection
      // is built from this preview's values.
      Camera.Activate         (m_Preview.m_View,
                               true, true
                              );

      // storing the projection makes the next Activate (without param)
      // adjust the projection instead of resetting it
      Camera.StoreProjection();

      ActivateLightModel(m_Preview.m_LightModel);

      ActivatePolygonRendering();

      // call render polygons.
      RenderPolygons();

      DeactivatePolygonRendering();

      ActivateLineRendering();

      RenderLines();

      DeactivateLineRendering();

      Activate2DRendering();

      // The camera is reset without a view so the frame foreground is drawn over the finished
      // scene.
      Camera.Activate(null, false, false);

      m_Preview.m_Background.RenderFrameForeground(this);
     
      Deactivate2DRendering();
    }

    public void RenderPolygons()
    {
      MakeRenderPass(false);
    }

    public void RenderLines()
    {
      MakeRenderPass(true);
    }

    protected void RenderSphere(Vector vecCenter, Vector vecDimensions, FillEffectBase pFillEffect,
      LinePropertiesBase pLineProps, bool bRenderBorder)
    {
      // The sphere draws only in the fill pass; in the border pass this method draws nothing.
      if (!bRenderBorder)
      {
        ActivateFillEffect(pFillEffect);

        // The other shapes take their polygon offset from their line properties, but the sphere
        // uses a zero offset.
        PolygonOffsetNF(0.0f, 0.0f);

        Sphere.Center = vecCenter;
        Sphere.Dimensions = vecDimensions;

        Sphere.Render();
      }
    }

    protected void RenderPyramid(Vector vecCenter, Vector vecDimensions, FillEffectBase pFillEffect,
      LinePropertiesBase pLineProps, bool bRenderBorder)
    {
      Pyramid.Center = vecCenter;
      Pyramid.Dimensions = vecDimensions;

      if (bRenderBorder)
      {
        ActivateLineProperties(pLineProps);

        Pyramid.RenderBorder();
      }
      else
      {
        ActivateFillEffect(pFillEffect);
        // The polygon offset comes from the line properties before filling, so the border pass can
        // draw lines on the same faces.
        ActivateOffsetNF(pLineProps);
        
        Pyramid.Render();
      }
    }

    protected void RenderBar(Vector vecCenter, Vector vecDimensions, FillEffectBase pFillEffect,
      LinePropertiesBase pLineProps, bool bRenderBorder)
    {
      Bar.Center = vecCenter;
      Bar.Dimensions = vecDimensions;

      if (bRenderBorder)
      {
        ActivateLineProperties(pLineProps);

        Bar.RenderBorder();
      }
      else
      {
        ActivateFillEffect(pFillEffect);
        ActivateOffsetNF(pLineProps);
        
        Bar.Render();
      }
    }

    /// <summary>
    /// Each pass draws the same five shapes in the same order. The pyramid sits at x = -27, the
    /// sphere at 0 and the bar at 27, using the preview's shared dimensions. Two white 80-wide bars
    /// follow, one thin in y at y = -20 and one thin in z at z = -20.
    /// </summary>
    protected void MakeRenderPass(bool bBorderPass)
    {
      Vector vecCenter = new Vector(0.0f, 0.0f, 0.0f);

      vecCenter.x = -27;
      RenderPyramid(vecCenter, Preview.m_vDim1, m_Preview.m_RedFE, m_Preview.m_RedLP, bBorderPass);

      vecCenter.x = 0;
      RenderSphere(vecCenter, Preview.m_vDim2, m_Preview.m_GreenFE, m_Preview.m_GreenLP, bBorderPass);

      vecCenter.x = 27;
      RenderBar(vecCenter, Preview.m_vDim3, m_Preview.m_BlueFE, m_Preview.m_BlueLP, bBorderPass);

      Vector top = new Vector(0.0f, -20.0f, 0.0f);
      Vector topDim = new Vector(80.0f, 2.5f, 40);
      RenderBar(top, topDim, m_Preview.m_WhiteFE, m_Preview.m_WhiteLP, bBorderPass);

      Vector side = new Vector(0.0f, 0.0f, -20.0f);
      Vector sideDim = new Vector(80.0f, 40, 2.5f);
      RenderBar(side, sideDim, m_Preview.m_WhiteFE, m_Preview.m_WhiteLP, bBorderPass);
    }
  }
}
