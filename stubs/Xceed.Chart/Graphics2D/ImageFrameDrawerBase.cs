// Stand-in for the charting component's 2D drawing (see the README): the image frame drawer, which
// draws a frame on a Graphics and paints the bitmaps that a 3D device draws frames from (corners of
// the filled tube, the shadow, the light effect) with System.Drawing.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Graphics2D
{
    // Draws an image frame in m_Rect: the frame's background colour between m_BackgroundRect and
    // the frame, the shadow, the tube filled with the frame's fill, the light effect and the
    // border lines.
    public class ImageFrameDrawerBase
    {
        public GraphicsDeviceBase m_Device;
        public ImageFrameBase m_ImageFrameProperties;
        public ImageFrameComponentCollection m_ImageFrameComponents = new ImageFrameComponentCollection();
        public ImageFrameCorner m_LeftTopCorner;
        public ImageFrameCorner m_RightTopCorner;
        public ImageFrameCorner m_LeftBottomCorner;
        public ImageFrameCorner m_RightBottomCorner;
        public ImageFrameEdge m_TopEdge;
        public ImageFrameEdge m_RightEdge;
        public ImageFrameEdge m_BottomEdge;
        public ImageFrameEdge m_LeftEdge;
        public RectangleF m_Rect;
        public RectangleF m_BackgroundRect;
        public bool m_bDrawFrameBackground;
        public bool m_bDrawLightEffect;
        // The shadow leaves the middle of the frame alone (the frame lies over the scene).
        public bool m_bExcludeInnerPath;

        // The System.Drawing drawing works on the outlines and has no components; a 3D device's
        // drawer makes its own.
        public virtual void CreateImageFrameComponents()
        {
            m_ImageFrameComponents.Clear();
        }

        public void ConfigureDrawer()
        {
            m_bExcludeInnerPath = m_ImageFrameProperties.SupportsForegroundFramePass();
            m_bDrawLightEffect = m_ImageFrameProperties.m_nLightEffectSize > 0;
            m_ImageFrameComponents.Reposition(ref m_Rect);
        }

        // Corners are squares as thick as the tube; edges take the rest of each side.
        public void GetCornerSizes(ref SizeF leftTop, ref SizeF rightTop, ref SizeF leftBottom, ref SizeF rightBottom,
            ref SizeF top, ref SizeF right, ref SizeF bottom, ref SizeF left)
        {
            float t = m_ImageFrameProperties.GetTopTubeSize(), b = m_ImageFrameProperties.GetBottomTubeSize();
            float l = m_ImageFrameProperties.GetLeftTubeSize(), r = m_ImageFrameProperties.GetRightTubeSize();
            leftTop = new SizeF(l, t);
            rightTop = new SizeF(r, t);
            leftBottom = new SizeF(l, b);
            rightBottom = new SizeF(r, b);
            top = new SizeF(m_Rect.Width - l - r, t);
            bottom = new SizeF(m_Rect.Width - l - r, b);
            left = new SizeF(l, m_Rect.Height - t - b);
            right = new SizeF(r, m_Rect.Height - t - b);
        }

        // The outer outline of a frame in rc, or the inner one (the tube's inside).
        protected GraphicsPath CreateFramePath(RectangleF rc, bool bOuter)
        {
            ImageFrameBase frame = m_ImageFrameProperties;
            GraphicsPath path = new GraphicsPath();
            if (bOuter)
            {
                CommonFunctions.AddRoundedRectangle(path, rc, frame.m_fTubeSize * frame.m_fOuterEdgePercent / 100);
            }
            else
            {
                RectangleF rcInner = RectangleF.FromLTRB(rc.Left + frame.GetLeftTubeSize(), rc.Top + frame.GetTopTubeSize(),
                    rc.Right - frame.GetRightTubeSize(), rc.Bottom - frame.GetBottomTubeSize());
                CommonFunctions.AddRoundedRectangle(path, rcInner, frame.m_fTubeSize * frame.m_fInnerEdgePercent / 100);
            }
            return path;
        }

        // The tube: what lies between the two outlines.
        protected GraphicsPath CreateTubePath(RectangleF rc)
        {
            GraphicsPath path = CreateFramePath(rc, true);
            using (GraphicsPath inner = CreateFramePath(rc, false))
                path.AddPath(inner, false);
            return path;
        }

        // A tube frame has its two outlines and no lines across it.
        public void CreatePathsInternal(ref RectangleF rc, ref PathArray frameBorderPath, ref PathArray extremityBorderPath)
        {
            frameBorderPath = new PathArray();
            frameBorderPath.Add(CreateFramePath(rc, true));
            frameBorderPath.Add(CreateFramePath(rc, false));
            extremityBorderPath = null;
        }

        // What of the filled tube falls in the corner's rectangle.
        public Image GetCornerBitmap(ImageFrameCornerType nType, ref RectangleF rcCorner)
        {
            Bitmap bitmap = new Bitmap(Math.Max(1, (int)Math.Ceiling(rcCorner.Width)), Math.Max(1, (int)Math.Ceiling(rcCorner.Height)), PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bitmap))
            using (GraphicsPath tube = CreateTubePath(m_Rect))
            using (Brush brush = m_ImageFrameProperties.m_FillEffect.CreateBrush(m_Rect))
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.TranslateTransform(-rcCorner.X, -rcCorner.Y);
                g.FillPath(brush, tube);
            }
            return bitmap;
        }

        public void PrepareShadingDrawContext(ref ShadingDrawContext context)
        {
            SizeF scale = context.m_Scale, inflate = context.m_Inflate;
            float w = m_Rect.Width * scale.Width, h = m_Rect.Height * scale.Height;
            RectangleF rcBounds = new RectangleF(m_Rect.X + (m_Rect.Width - w) / 2 - inflate.Width, m_Rect.Y + (m_Rect.Height - h) / 2 - inflate.Height,
                w + 2 * inflate.Width, h + 2 * inflate.Height);
            context.m_rcBounds = rcBounds;

            ImageFrameBase frame = m_ImageFrameProperties;
            float l = frame.GetLeftTubeSize() * scale.Width + inflate.Width, r = frame.GetRightTubeSize() * scale.Width + inflate.Width;
            float t = frame.GetTopTubeSize() * scale.Height + inflate.Height, b = frame.GetBottomTubeSize() * scale.Height + inflate.Height;
            context.m_rcLeftTopCornerDrawRect = new RectangleF(rcBounds.Left, rcBounds.Top, l, t);
            context.m_rcRightTopCornerDrawRect = new RectangleF(rcBounds.Right - r, rcBounds.Top, r, t);
            context.m_rcLeftBottomCornerDrawRect = new RectangleF(rcBounds.Left, rcBounds.Bottom - b, l, b);
            context.m_rcRightBottomCornerDrawRect = new RectangleF(rcBounds.Right - r, rcBounds.Bottom - b, r, b);
            context.m_rcLeftTopCornerSrcRect = new RectangleF(0, 0, l, t);
            context.m_rcRightTopCornerSrcRect = new RectangleF(rcBounds.Width - r, 0, r, t);
            context.m_rcLeftBottomCornerSrcRect = new RectangleF(0, rcBounds.Height - b, l, b);
            context.m_rcRightBottomCornerSrcRect = new RectangleF(rcBounds.Width - r, rcBounds.Height - b, r, b);
        }

        // The shadow of the frame (the frame's shape with a soft edge as wide as the inflate, in
        // the shadow's colour, its middle left clear unless bFillInner), or its light effect (a
        // bright band along the middle of the tube).
        public Bitmap CreateShadingBitmap(ref ShadingDrawContext context, bool bFillInner, bool bShadow, string sKey)
        {
            RectangleF rcBounds = context.m_rcBounds;
            SizeF inflate = context.m_Inflate;
            Bitmap bitmap = new Bitmap(Math.Max(1, (int)Math.Ceiling(rcBounds.Width)), Math.Max(1, (int)Math.Ceiling(rcBounds.Height)), PixelFormat.Format32bppArgb);
            RectangleF rcFrame = new RectangleF(inflate.Width, inflate.Height, rcBounds.Width - 2 * inflate.Width, rcBounds.Height - 2 * inflate.Height);
            ImageFrameBase frame = m_ImageFrameProperties;
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                g.SmoothingMode = SmoothingMode.AntiAlias;
                if (bShadow)
                {
                    int nSteps = (int)Math.Max(1, Math.Max(inflate.Width, inflate.Height));
                    Color color = frame.m_Shadow.m_Color;
                    using (Brush brush = new SolidBrush(Color.FromArgb(color.A / (nSteps + 1), color)))
                    {
                        for (int i = nSteps; i >= 0; i--)
                        {
                            RectangleF rc = rcFrame;
                            rc.Inflate(inflate.Width * i / nSteps, inflate.Height * i / nSteps);
                            using (GraphicsPath path = CreateFramePath(rc, true))
                                g.FillPath(brush, path);
                        }
                    }
                    if (!bFillInner)
                    {
                        g.SetClip(RectangleF.FromLTRB(context.m_rcLeftTopCornerSrcRect.Right, context.m_rcLeftTopCornerSrcRect.Bottom,
                            context.m_rcRightBottomCornerSrcRect.Left, context.m_rcRightBottomCornerSrcRect.Top));
                        g.Clear(Color.Transparent);
                    }
                }
                else
                {
                    RectangleF rcMiddle = rcFrame;
                    rcMiddle.Inflate(-frame.m_fTubeSize / 2, -frame.m_fTubeSize / 2);
                    using (GraphicsPath path = new GraphicsPath())
                    using (Pen pen = new Pen(Color.FromArgb(110, Color.White), frame.m_nLightEffectSize))
                    {
                        CommonFunctions.AddRoundedRectangle(path, rcMiddle, frame.m_fTubeSize * frame.m_fOuterEdgePercent / 200);
                        g.DrawPath(pen, path);
                    }
                }
            }
            return bitmap;
        }

        public string CreateShadowBitmapKey(ref ShadingDrawContext context)
        {
            return CreateShadingKey("shadow", ref context, m_ImageFrameProperties.m_Shadow.m_Color.ToArgb().ToString());
        }

        public string CreateLightEffectBitmapKey(ref ShadingDrawContext context)
        {
            return CreateShadingKey("light", ref context, m_ImageFrameProperties.m_nLightEffectSize.ToString());
        }

        string CreateShadingKey(string sKind, ref ShadingDrawContext context, string sOwn)
        {
            ImageFrameBase frame = m_ImageFrameProperties;
            KeyCreator key = new KeyCreator(0);
            key.AddString(sKind);
            key.AddString(sOwn);
            key.AddString(context.m_rcBounds.Size + " " + context.m_Inflate + " " + context.m_Scale);
            key.AddString(frame.m_fTubeSize + " " + frame.m_fOuterEdgePercent + " " + frame.m_fInnerEdgePercent);
            return key.GetKeyString();
        }

        // Fills the tube through the 3D device that the drawer draws with (its m_pGLDevice, at
        // its depth m_fZ): the edges with the frame's fill spread over the whole frame, then the
        // corners, which bring their own textures.
        public void DrawFillingGL()
        {
            dynamic drawer = this;
            dynamic device = drawer.m_pGLDevice;
            float fZ = drawer.m_fZ;
            FillEffectBase fillEffect = m_ImageFrameProperties.m_FillEffect;

            device.ActivateFillEffect(fillEffect);
            if (device.CurrentTexture != null)
            {
                // The same corners, in the same order, as a texture background over the surface.
                Vector v1 = new Vector(m_Rect.Left, m_Rect.Bottom, fZ);
                Vector v2 = new Vector(m_Rect.Left, m_Rect.Top, fZ);
                Vector v3 = new Vector(m_Rect.Right, m_Rect.Bottom, fZ);
                device.CurrentTexture.SetTextureGenerationPlanes(ref v1, ref v2, ref v3);
            }
            GraphicsDeviceBase deviceBase = device;
            foreach (ImageFrameComponent component in m_ImageFrameComponents)
                if (component is ImageFrameEdge)
                    component.DrawFillingGL(deviceBase, this, fZ);

            // The corner textures hold the colours; white keeps them as they are.
            device.SetColorNF(1.0f, 1.0f, 1.0f, fillEffect.m_Material.Diffuse.A);
            foreach (ImageFrameComponent component in m_ImageFrameComponents)
                if (component is ImageFrameCorner)
                    component.DrawFillingGL(deviceBase, this, fZ);
        }

        // Draws the frame on a Graphics.
        public void Draw(Graphics g)
        {
            ImageFrameBase frame = m_ImageFrameProperties;
            if (m_bDrawFrameBackground)
            {
                // The band between the two outlines (a region cut by a path would lose, on the
                // graphics host stand-in's device contexts, what GL drew under its hole).
                using (GraphicsPath band = CreateFramePath(m_Rect, true))
                using (Brush brush = new SolidBrush(frame.m_BackgroundColor))
                {
                    band.AddRectangle(m_BackgroundRect);
                    g.FillPath(brush, band);
                }
            }
            if (frame.m_Shadow.m_nType != ShadowType.None)
            {
                ShadingDrawContext context = new ShadingDrawContext();
                context.m_Scale = frame.m_Shadow.m_Scale;
                context.m_Inflate = frame.m_Shadow.m_ShadowArea;
                PrepareShadingDrawContext(ref context);
                context.Offset(ref frame.m_Shadow.m_Offset);
                using (Bitmap shadow = CreateShadingBitmap(ref context, !m_bExcludeInnerPath, true, null))
                    g.DrawImage(shadow, new RectangleF(context.m_rcBounds.Location, shadow.Size));
            }
            using (GraphicsPath tube = CreateTubePath(m_Rect))
            using (Brush brush = frame.m_FillEffect.CreateBrush(m_Rect))
                g.FillPath(brush, tube);
            if (m_bDrawLightEffect)
            {
                ShadingDrawContext context = new ShadingDrawContext();
                context.m_Scale = new SizeF(1, 1);
                PrepareShadingDrawContext(ref context);
                using (Bitmap light = CreateShadingBitmap(ref context, false, false, null))
                    g.DrawImage(light, new RectangleF(context.m_rcBounds.Location, light.Size));
            }
            if (frame.m_Border.CanRender())
            {
                PathArray frameBorderPath = null, extremityBorderPath = null;
                CreatePathsInternal(ref m_Rect, ref frameBorderPath, ref extremityBorderPath);
                using (Pen pen = new Pen(frame.m_Border.m_Color, frame.m_Border.m_nWidth))
                    for (int i = 0; i < frameBorderPath.Count; i++)
                        g.DrawPath(pen, frameBorderPath[i]);
                frameBorderPath.Dispose();
            }
        }
    }
}
