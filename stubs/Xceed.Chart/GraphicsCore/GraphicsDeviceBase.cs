// Stand-in for the charting component's core (see the README): the base of the render devices
// (the System.Drawing device here, the OpenGL device in its own library), with its render modes,
// settings, 2D renderers and the surface it draws on.
using System;
using System.Drawing;
using System.Windows.Forms;
using Xceed.Chart.Geometry;
using Xceed.Chart.GraphicsCore.SVG;

namespace Xceed.Chart.GraphicsCore
{
    // A control that a device draws on, letting the device set its styles.
    public interface IFormControlCallback
    {
        void SetControlStyles(ControlStyles styles, bool bValue);
    }

    // An object that mouse events on a chart are sent to; the image map finds it from a pixel.
    public interface IObjectEventSink
    {
    }

    public class GraphicsDeviceBase
    {
        public BackplaneRendererBase BackplaneRenderer;
        public TextRendererBase TextRenderer;
        public BackgroundRendererBase BackgroundRenderer;
        public SelectionRectRendererBase SelectionRenderer;

        public RenderSurfaceBase m_RenderSurface;
        public Graphics m_Graphics;
        public IFormControlCallback m_pFormControlCallback;
        public bool m_bTransparentBackground;
        public bool m_bEnableAntialiasing;
        public bool m_bCacheSelectionRendering;
        // How much bigger 2D objects (texts, frames, markers) are drawn.
        public float m_fScale2DObjects = 1;
        // The part of the viewport that the 3D view takes (x, y, width and height as parts of the
        // viewport's width and height); an empty one stands for the whole viewport.
        public RectangleF m_CameraViewportMargin;
        protected DeviceRenderMode m_nRenderMode = DeviceRenderMode.WINDOW_RENDERING;
        public ImageMapBase m_ImageMap;

        public DeviceRenderMode RenderMode
        {
            get { return m_nRenderMode; }
            set { m_nRenderMode = value; }
        }

        public float Scale2DObjects
        {
            get { return m_fScale2DObjects; }
            set
            {
                m_fScale2DObjects = value;
                OnScale2DObjectsChanged();
            }
        }

        public bool EnableAntialiasing
        {
            get { return m_bEnableAntialiasing; }
            set
            {
                m_bEnableAntialiasing = value;
                OnEnableAntialiasingChanged();
            }
        }

        // Antialiasing by rendering the scene several times, slightly moved.
        public bool EnableJittering { get; set; }

        // Bitmaps larger than the device's limit are rendered in parts.
        public bool RenderLargeBitmapsOnPortions { get; set; }

        // Sets up the surface that the device draws on: a bitmap, or the outer control.
        public virtual void Init(bool bRenderToBitmap, Control outerControl, Size dimensions, int nColorDepth, bool bTransparentBackground)
        {
            m_bTransparentBackground = bTransparentBackground;
        }

        // Draws one frame on the device's surface. The base device has nothing to draw; each device
        // overrides Render.
        public virtual void Render()
        {
        }

        // What is drawn over a finished frame on the screen. The base device draws nothing there.
        public virtual void RenderOverlay()
        {
        }

        // Draws one frame into a bitmap: as it is, in grey, or (for printing and export) staying on
        // the bitmap's surface afterwards. As with Render, each device overrides these.
        public virtual void RenderToBitmap(Bitmap bitmap)
        {
        }

        public virtual void RenderToGrayBitmap(Bitmap bitmap)
        {
        }

        public virtual void RenderToBitmapAndLeaveSurface(Bitmap bitmap)
        {
        }

        // The base device writes no SVG.
        public virtual string RenderSVGDocument(Size dimensions, SVGRenderSettings settings)
        {
            return null;
        }

        public virtual RenderDevice GetDeviceType()
        {
            return RenderDevice.GDI_DEVICE;
        }

        // The size in which a fill's image is best drawn.
        public virtual Size GetImageBestSize(FillEffectBase fillEffect)
        {
            using (FillType fillType = fillEffect.GetFillType())
                return fillType.GetBestSize();
        }

        public virtual void SetCameraViewportMargin(RectangleF rcCameraViewportMargin)
        {
            m_CameraViewportMargin = rcCameraViewportMargin;
        }

        public virtual void SetPreview(Preview preview)
        {
        }

        // The image map (which object lies under which pixel) is made by the devices that render
        // a selection pass; the base device has none, and its sinks and caches are empty.
        public virtual void CreateImageMap()
        {
        }

        public virtual void UpdateImageMap(Size controlDimensions)
        {
        }

        public virtual void SetEventSink(IObjectEventSink eventSink, int nID)
        {
        }

        public virtual void SetEventSinkBackground(IObjectEventSink eventSink)
        {
        }

        public virtual void ClearCachedObjects()
        {
        }

        public virtual void DisposeUnusedObjects()
        {
        }

        public virtual void OnScale2DObjectsChanged()
        {
        }

        public virtual void OnEnableAntialiasingChanged()
        {
        }

        public virtual void OnCacheSelectionRenderingChanged()
        {
        }

        public virtual void Dispose()
        {
            if (m_RenderSurface != null)
            {
                m_RenderSurface.Dispose();
                m_RenderSurface = null;
            }
        }
    }

    // Where a device draws: its size, and the control it shows on (none for a bitmap).
    public class RenderSurfaceBase
    {
        public GraphicsDeviceBase m_Device;
        public Control OuterControl;
        public Size SurfaceDimensions;

        public RenderSurfaceBase(GraphicsDeviceBase device)
        {
            m_Device = device;
        }

        public virtual void Init(Control outerControl, Size dimensions, int nColorDepth)
        {
            OuterControl = outerControl;
            SurfaceDimensions = dimensions;
        }

        public virtual void Dispose()
        {
            DetachFromControlEvents();
        }

        // Marks what is shown as out of date and lets the control paint again.
        public virtual void Refresh()
        {
            if (OuterControl != null)
                OuterControl.Invalidate();
        }

        public virtual void OnPaint(object sender, PaintEventArgs e)
        {
        }

        public virtual void OnResize(object sender, EventArgs e)
        {
        }

        public virtual void SetControlFlagsForOverlayDrawing()
        {
        }

        public virtual void SetNormalControlFlags()
        {
        }

        public void AttachToControlEvents()
        {
            if (OuterControl != null)
            {
                OuterControl.Paint += OnPaint;
                OuterControl.Resize += OnResize;
            }
        }

        public void DetachFromControlEvents()
        {
            if (OuterControl != null)
            {
                OuterControl.Paint -= OnPaint;
                OuterControl.Resize -= OnResize;
            }
        }

        // A surface that paints the whole control from its bitmap: the control paints nothing
        // itself, and over a transparent bitmap it still paints its background.
        public void SetBitmapSurfaceControlFlags()
        {
            if (m_Device.m_pFormControlCallback != null)
            {
                m_Device.m_pFormControlCallback.SetControlStyles(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
                m_Device.m_pFormControlCallback.SetControlStyles(ControlStyles.Opaque, !m_Device.m_bTransparentBackground);
            }
        }
    }
}
