// Stand-in for the charting component's core (see the README): the bases of a device's 2D
// renderers (background, backplanes, texts, the selection rectangle).
using System.Drawing;
using Xceed.Chart.Graphics2D;

namespace Xceed.Chart.GraphicsCore
{
    // Clears a frame to its background fill and draws the frame around it. The drawing belongs
    // to each device's renderer; the base draws nothing.
    public class BackgroundRendererBase
    {
        public virtual void RenderBackground(FillEffectBase fillEffect, Frame frame)
        {
        }

        public virtual void RenderBackgroundRect(FillEffectBase fillEffect, Frame frame, Rectangle rcSurface)
        {
        }

        public virtual void RenderFrameForeground(Frame frame)
        {
        }

        public virtual void RenderFrameForegroundRect(Frame frame, Rectangle rcSurface)
        {
        }
    }

    // Draws the plate behind a text or a legend.
    public abstract class BackplaneRendererBase
    {
        // The device drawn on (typed by the device's own library).
        public dynamic m_Device;

        // Draws the backplane around rcBounds, grown by its inflate.
        public virtual void Render(BackplaneBase backplane, RectangleF rcBounds, float fZ, bool bRotated)
        {
            RenderNoInflate(backplane, GetInflatedBounds(backplane, ref rcBounds), fZ, bRotated);
        }

        public abstract void RenderNoInflate(BackplaneBase backplane, RectangleF rcBounds, float fZ, bool bRotated);

        public RectangleF GetInflatedBounds(BackplaneBase backplane, ref RectangleF rcBounds)
        {
            SizeF inflate = backplane.GetBackplaneInflate((GraphicsDeviceBase)m_Device);
            return new RectangleF(rcBounds.X - inflate.Width / 2, rcBounds.Y - inflate.Height / 2,
                rcBounds.Width + inflate.Width, rcBounds.Height + inflate.Height);
        }

        // For a device that draws from textures: the backplane (with its shadow) is drawn by the
        // device's System.Drawing device into a bitmap, which the device then draws as a texture
        // centred on rcBounds at depth fZ.
        public void RenderFromTexture(BackplaneBase backplane, ref RectangleF rcBounds, float fZ, bool bRotated)
        {
            dynamic converter = m_Device.GraphicsDeviceGDIToTexture;
            SizeF buffer = backplane.m_Shadow.GetBufferSize(rcBounds.Size, 2);
            Size size = new Size((int)(buffer.Width + 0.5f), (int)(buffer.Height + 0.5f));
            converter.PrepareToRender(size);

            GraphicsDeviceGDI deviceGDI = converter.m_pGraphicsDeviceGDI;
            RectangleF rcBitmap = new RectangleF((size.Width - rcBounds.Width) / 2, (size.Height - rcBounds.Height) / 2, rcBounds.Width, rcBounds.Height);
            deviceGDI.BackplaneRenderer.RenderNoInflate(backplane, rcBitmap, 0, bRotated);

            dynamic texture = converter.ExportToTexture();
            Vector center = new Vector(rcBounds.X + rcBounds.Width / 2, rcBounds.Y + rcBounds.Height / 2, fZ);
            // Texels fall on pixels unless the plate is rotated.
            converter.Render(ref center, texture, !bRotated);
            texture.Dispose();
        }
    }

    public abstract class TextRendererBase
    {
        // Draws a text at ptPosition (where its alignment puts its anchor), with its backplane.
        public abstract void Render(TextBase textProps, PointF ptPosition, float fZ, string sText);

        // Draws a text inside rcPosition; nothing here asks a device to.
        public virtual void Render(TextBase textProps, RectangleF rcPosition, float fZ, string sText)
        {
        }

        public abstract SizeF MeasureString(TextBase textProps, string sText);

        public abstract SharedFont GetSharedFont(TextBase textProps);
    }

    // Draws the rectangle that marks a selected object: a fill and an outline through four points.
    public abstract class SelectionRectRendererBase
    {
        public abstract void Render(FillEffectBase fillEffect, LinePropertiesBase lineProperties, Vector[] arrPoints);
    }
}
