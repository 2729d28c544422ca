// Stand-in for the charting component's 2D drawing (see the README): the device that draws with
// System.Drawing on a Graphics (a bitmap's or a control's), and its renderers of texts,
// backplanes, image frames and selection rectangles.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Graphics2D
{
    public class GraphicsDeviceGDI : GraphicsDeviceBase
    {
        public SharedFontCollection m_SharedFonts;
        public TextDrawer TextDrawer;

        public GraphicsDeviceGDI()
        {
            m_SharedFonts = new SharedFontCollection(this);
        }

        public void InitPrimitives()
        {
            TextDrawer = new TextDrawer(this);
            TextRenderer = new TextRendererGDI(this);
            BackplaneRenderer = new BackplaneRendererGDI(this);
            BackgroundRenderer = new BackgroundRendererGDI(this);
            SelectionRenderer = new SelectionRectRendererGDI(this);
        }

        public void SetGraphics(Graphics graphics)
        {
            m_Graphics = graphics;
            OnEnableAntialiasingChanged();
        }

        public override void OnEnableAntialiasingChanged()
        {
            if (m_Graphics != null)
            {
                m_Graphics.SmoothingMode = m_bEnableAntialiasing ? SmoothingMode.AntiAlias : SmoothingMode.None;
                m_Graphics.TextRenderingHint = m_bEnableAntialiasing ? TextRenderingHint.AntiAlias : TextRenderingHint.SingleBitPerPixelGridFit;
            }
        }

        public override void OnScale2DObjectsChanged()
        {
            m_SharedFonts.Recreate2DFonts(m_fScale2DObjects);
        }

        public override void DisposeUnusedObjects()
        {
            m_SharedFonts.DisposeUnusedObjects();
        }
    }

    public class TextRendererGDI : TextRendererBase
    {
        protected GraphicsDeviceGDI m_Device;

        public TextRendererGDI(GraphicsDeviceGDI device)
        {
            m_Device = device;
        }

        // The text (moved by its offset and turned by its orientation around its position) is
        // drawn in the middle of its backplane, which its alignment places at the position.
        public override void Render(TextBase textProps, PointF ptPosition, float fZ, string sText)
        {
            Graphics g = m_Device.m_Graphics;
            GraphicsState state = g.Save();
            g.TranslateTransform(ptPosition.X + textProps.m_Offset.X * m_Device.m_fScale2DObjects, ptPosition.Y + textProps.m_Offset.Y * m_Device.m_fScale2DObjects);
            g.RotateTransform(-textProps.m_fOrientation);

            SizeF size = MeasureString(textProps, sText);
            SizeF inflate = textProps.m_Backplane.GetBackplaneInflate(m_Device);
            SizeF box = new SizeF(size.Width + inflate.Width, size.Height + inflate.Height);
            SizeF center = textProps.GetBackplaneOffset(ref box);
            m_Device.BackplaneRenderer.RenderNoInflate(textProps.m_Backplane,
                new RectangleF(center.Width - box.Width / 2, center.Height - box.Height / 2, box.Width, box.Height), fZ, textProps.m_fOrientation != 0);

            SizeF textCenter = textProps.GetBackplaneOffset(ref size);
            m_Device.TextDrawer.m_Position = new PointF(center.Width - textCenter.Width, center.Height - textCenter.Height);
            m_Device.TextDrawer.Render();
            g.Restore(state);
        }

        public override SizeF MeasureString(TextBase textProps, string sText)
        {
            m_Device.TextDrawer.m_sText = sText;
            m_Device.TextDrawer.m_TextProps = textProps;
            return m_Device.TextDrawer.ParseAndMeasure();
        }

        public override SharedFont GetSharedFont(TextBase textProps)
        {
            return m_Device.m_SharedFonts.GetSharedFont(textProps);
        }
    }

    public class BackplaneRendererGDI : BackplaneRendererBase
    {
        public BackplaneRendererGDI(GraphicsDeviceGDI device)
        {
            m_Device = device;
        }

        // The shadow (moved by its offset), the fill, then the border of the frame.
        public override void RenderNoInflate(BackplaneBase backplane, RectangleF rcBounds, float fZ, bool bRotated)
        {
            if (!backplane.m_bVisible)
                return;

            GraphicsDeviceGDI device = m_Device;
            Graphics g = device.m_Graphics;
            using (GraphicsPath path = backplane.GetPath(rcBounds))
            {
                ShadowBase shadow = backplane.m_Shadow;
                if (shadow.m_nType != ShadowType.None)
                {
                    GraphicsState state = g.Save();
                    g.TranslateTransform(shadow.m_Offset.X * device.m_fScale2DObjects, shadow.m_Offset.Y * device.m_fScale2DObjects);
                    using (Brush brush = new SolidBrush(shadow.m_Color))
                        g.FillPath(brush, path);
                    g.Restore(state);
                }
                using (Brush brush = backplane.m_FillEffect.CreateBrush(rcBounds))
                    g.FillPath(brush, path);

                if (backplane.m_FrameType != FrameType.None && backplane.m_StandardFrame != null && backplane.m_StandardFrame.m_Border.CanRender())
                {
                    LinePropertiesBase border = backplane.m_StandardFrame.m_Border;
                    using (Pen pen = new Pen(border.m_Color, border.m_nWidth))
                        g.DrawPath(pen, path);
                }
            }
        }
    }

    public class BackgroundRendererGDI : BackgroundRendererBase
    {
        protected GraphicsDeviceGDI m_Device;

        public BackgroundRendererGDI(GraphicsDeviceGDI device)
        {
            m_Device = device;
        }

        // Draws the frame with its shadow inside rcSurface, and the frame's background colour
        // around it.
        public void RenderImageFrame(ImageFrameBase frame, Rectangle rcSurface)
        {
            ImageFrameDrawerBase drawer = new ImageFrameDrawerBase();
            drawer.m_Device = m_Device;
            drawer.m_ImageFrameProperties = frame;
            drawer.m_Rect = frame.m_Shadow.GetInnerDrawRectangle(rcSurface);
            drawer.m_BackgroundRect = rcSurface;
            drawer.m_bDrawFrameBackground = true;
            drawer.CreateImageFrameComponents();
            drawer.ConfigureDrawer();
            drawer.Draw(m_Device.m_Graphics);
        }
    }

    public class SelectionRectRendererGDI : SelectionRectRendererBase
    {
        protected GraphicsDeviceGDI m_Device;

        public SelectionRectRendererGDI(GraphicsDeviceGDI device)
        {
            m_Device = device;
        }

        public override void Render(FillEffectBase fillEffect, LinePropertiesBase lineProperties, Vector[] arrPoints)
        {
            using (GraphicsPath path = new GraphicsPath())
            {
                PointF[] arrCorners = new PointF[4];
                for (int i = 0; i < 4; i++)
                    arrCorners[i] = new PointF(arrPoints[i].x, arrPoints[i].y);
                path.AddPolygon(arrCorners);

                using (Brush brush = fillEffect.CreateBrush(path.GetBounds()))
                    m_Device.m_Graphics.FillPath(brush, path);
                if (lineProperties.CanRender())
                {
                    using (Pen pen = new Pen(lineProperties.m_Color, lineProperties.m_nWidth))
                        m_Device.m_Graphics.DrawPath(pen, path);
                }
            }
        }
    }
}
