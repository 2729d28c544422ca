/*
 * Draws an image frame by handing its box to a GLImageFrameDrawer that the constructor creates
 * once and each Render reconfigures. InitDrawer copies into the drawer the box from Center and
 * Dimensions, the depth, the background flag and rectangle, the frame properties and both devices.
 * It then calls CreateImageFrameComponents and ConfigureDrawer, in that order, before Render calls
 * DrawGL.
 */
using Xceed.Chart.GraphicsCore;
using System.Drawing;

namespace Xceed.Chart.GraphicsGL
{
  public class GLImageFrameRectangle : GLRectangle
  {
    //MEMBERS

    public ImageFrameBase m_pImageFrameProperties;
    public bool m_bDrawFrameBackground;
    public RectangleF m_BackgroundRect;
    public GLImageFrameDrawer m_pImageFrameDrawer;

    //CONSTRUCTORS

    public GLImageFrameRectangle()
      : base()
    {
      m_pImageFrameDrawer = new GLImageFrameDrawer();
    }

    //METHODS

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void Render()
    {
      // A negative width or height skips drawing, but a zero size still draws.
      if( !( Dimensions.x < 0 ) && !( Dimensions.y < 0 ) )
      {
        InitDrawer();
        m_pImageFrameDrawer.DrawGL();
      }
    }

    protected void InitDrawer()
    {
      RectangleF rcDraw = new RectangleF();
      rcDraw = new RectangleF( Center.x - ( Dimensions.x * 0.5f ), Center.y - ( Dimensions.y * 0.5f ), Dimensions.x, Dimensions.y );

      m_pImageFrameDrawer.m_bDrawFrameBackground = m_bDrawFrameBackground;
      m_pImageFrameDrawer.m_ImageFrameProperties = m_pImageFrameProperties;
      m_pImageFrameDrawer.m_Rect = new RectangleF( rcDraw.Location, rcDraw.Size );
      m_pImageFrameDrawer.m_fZ = Center.z;
      m_pImageFrameDrawer.m_BackgroundRect = new RectangleF( m_BackgroundRect.Location, m_BackgroundRect.Size );
      // The drawer gets the GDI device held by the device's GDI-to-texture helper.
      m_pImageFrameDrawer.m_Device = m_pDevice.GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI;
      m_pImageFrameDrawer.m_pGLDevice = m_pDevice;
      m_pImageFrameDrawer.CreateImageFrameComponents();
      m_pImageFrameDrawer.ConfigureDrawer();
    }
  }
}
