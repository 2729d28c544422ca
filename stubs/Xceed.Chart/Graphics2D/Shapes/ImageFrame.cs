// Stand-in for the charting component's 2D shapes (see the README): the parts of an image frame
// (corners and edges of its tube), where the parts of its shading bitmaps go, and path lists.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Graphics2D.Shapes
{
    public class PathArray : IDisposable
    {
        protected List<GraphicsPath> m_Paths = new List<GraphicsPath>();

        public void Add(GraphicsPath path)
        {
            m_Paths.Add(path);
        }

        public GraphicsPath this[int nIndex]
        {
            get { return m_Paths[nIndex]; }
        }

        public int Count
        {
            get { return m_Paths.Count; }
        }

        // Turns the curves of the paths into lines.
        public void FlattenPaths()
        {
            foreach (GraphicsPath path in m_Paths)
                path.Flatten();
        }

        public void Dispose()
        {
            foreach (GraphicsPath path in m_Paths)
                path.Dispose();
            m_Paths.Clear();
        }
    }

    // Where the parts of a shading bitmap (a frame's shadow or light effect) are drawn. The
    // bitmap covers m_rcBounds pixel for pixel: the frame scaled by m_Scale about its centre and
    // grown by m_Inflate. The source rectangles are in the bitmap's pixels.
    public struct ShadingDrawContext
    {
        public SizeF m_Scale;
        public SizeF m_Inflate;
        public RectangleF m_rcBounds;
        public RectangleF m_rcLeftTopCornerDrawRect;
        public RectangleF m_rcLeftTopCornerSrcRect;
        public RectangleF m_rcRightTopCornerDrawRect;
        public RectangleF m_rcRightTopCornerSrcRect;
        public RectangleF m_rcLeftBottomCornerDrawRect;
        public RectangleF m_rcLeftBottomCornerSrcRect;
        public RectangleF m_rcRightBottomCornerDrawRect;
        public RectangleF m_rcRightBottomCornerSrcRect;

        // Moves where the bitmap is drawn.
        public void Offset(ref PointF ptOffset)
        {
            m_rcBounds.Offset(ptOffset);
            m_rcLeftTopCornerDrawRect.Offset(ptOffset);
            m_rcRightTopCornerDrawRect.Offset(ptOffset);
            m_rcLeftBottomCornerDrawRect.Offset(ptOffset);
            m_rcRightBottomCornerDrawRect.Offset(ptOffset);
        }

        // The middle, which neither the corners nor the edges cover.
        public RectangleF GetInnerPaintRectangle()
        {
            return RectangleF.FromLTRB(m_rcLeftTopCornerDrawRect.Right, m_rcLeftTopCornerDrawRect.Bottom,
                m_rcRightBottomCornerDrawRect.Left, m_rcRightBottomCornerDrawRect.Top);
        }
    }

    // A part of the frame's tube, placed against the frame's rectangle.
    public class ImageFrameComponent
    {
        public RectangleF m_Rect;

        public virtual void Reposition(RectangleF rcFrame)
        {
        }

        // The drawing through a 3D device belongs to that device's components.
        public virtual void DrawFillingGL(GraphicsDeviceBase device, ImageFrameDrawerBase drawer, float fZ)
        {
        }

        public virtual void DrawShadowGL(GraphicsDeviceBase device, ref ShadingDrawContext context, float fZ)
        {
        }
    }

    // A corner of the tube: a square as thick as the tube at the frame's corner.
    public class ImageFrameCorner : ImageFrameComponent
    {
        public ImageFrameCornerType m_nType;
        public SizeF m_TubeSize;
        // How much of the tube is rounded on its outer and inner side.
        public float m_fTopEdgePercent;
        public float m_fBottomEdgePercent;

        // size (of the edge that the corner leads to) is not needed to place the corner.
        public ImageFrameCorner(ImageFrameCornerType nType, SizeF size, SizeF tubeSize)
        {
            m_nType = nType;
            m_TubeSize = tubeSize;
        }

        public override void Reposition(RectangleF rcFrame)
        {
            bool bLeft = m_nType == ImageFrameCornerType.left_top || m_nType == ImageFrameCornerType.left_bottom;
            bool bTop = m_nType == ImageFrameCornerType.left_top || m_nType == ImageFrameCornerType.right_top;
            m_Rect = new RectangleF(bLeft ? rcFrame.Left : rcFrame.Right - m_TubeSize.Width,
                bTop ? rcFrame.Top : rcFrame.Bottom - m_TubeSize.Height, m_TubeSize.Width, m_TubeSize.Height);
        }
    }

    // An edge of the tube, between two corners taken clockwise.
    public class ImageFrameEdge : ImageFrameComponent
    {
        public ImageFrameEdgeType m_nType;
        public ImageFrameCorner m_nearCorner;
        public ImageFrameCorner m_farCorner;

        public ImageFrameEdge(ImageFrameEdgeType nType, ImageFrameCorner nearCorner, ImageFrameCorner farCorner)
        {
            m_nType = nType;
            m_nearCorner = nearCorner;
            m_farCorner = farCorner;
        }

        public override void Reposition(RectangleF rc)
        {
            SizeF near = m_nearCorner.m_TubeSize;
            SizeF far = m_farCorner.m_TubeSize;
            switch (m_nType)
            {
                case ImageFrameEdgeType.top:
                    m_Rect = RectangleF.FromLTRB(rc.Left + near.Width, rc.Top, rc.Right - far.Width, rc.Top + near.Height);
                    break;
                case ImageFrameEdgeType.right:
                    m_Rect = RectangleF.FromLTRB(rc.Right - near.Width, rc.Top + near.Height, rc.Right, rc.Bottom - far.Height);
                    break;
                case ImageFrameEdgeType.bottom:
                    m_Rect = RectangleF.FromLTRB(rc.Left + far.Width, rc.Bottom - near.Height, rc.Right - near.Width, rc.Bottom);
                    break;
                default:
                    m_Rect = RectangleF.FromLTRB(rc.Left, rc.Top + far.Height, rc.Left + near.Width, rc.Bottom - near.Height);
                    break;
            }
        }

        // The edge's part of a shading bitmap: what lies between the parts of its corners.
        public void GetShadowDrawRectsClipped(ref ShadingDrawContext context, ref RectangleF rcDraw, ref RectangleF rcSrc)
        {
            RectangleF rcBounds = context.m_rcBounds;
            RectangleF lt = context.m_rcLeftTopCornerDrawRect, rt = context.m_rcRightTopCornerDrawRect;
            RectangleF lb = context.m_rcLeftBottomCornerDrawRect, rb = context.m_rcRightBottomCornerDrawRect;
            switch (m_nType)
            {
                case ImageFrameEdgeType.top:
                    rcDraw = RectangleF.FromLTRB(lt.Right, rcBounds.Top, rt.Left, lt.Bottom);
                    break;
                case ImageFrameEdgeType.right:
                    rcDraw = RectangleF.FromLTRB(rt.Left, rt.Bottom, rcBounds.Right, rb.Top);
                    break;
                case ImageFrameEdgeType.bottom:
                    rcDraw = RectangleF.FromLTRB(lb.Right, rb.Top, rb.Left, rcBounds.Bottom);
                    break;
                default:
                    rcDraw = RectangleF.FromLTRB(rcBounds.Left, lt.Bottom, lt.Right, lb.Top);
                    break;
            }
            rcDraw.Intersect(rcBounds);
            rcSrc = new RectangleF(rcDraw.X - rcBounds.X, rcDraw.Y - rcBounds.Y, rcDraw.Width, rcDraw.Height);
        }
    }

    public class ImageFrameComponentCollection : ArrayList
    {
        public void Reposition(ref RectangleF rcFrame)
        {
            foreach (ImageFrameComponent component in this)
                component.Reposition(rcFrame);
        }

        public void DrawShadowGL(GraphicsDeviceBase device, ref ShadingDrawContext context, float fZ)
        {
            foreach (ImageFrameComponent component in this)
                component.DrawShadowGL(device, ref context, fZ);
        }
    }
}
