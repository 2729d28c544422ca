// Stand-in for the charting component's core (see the README): line properties, shadows and the
// frames drawn around a chart (standard bevel frames and image frames).
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.GraphicsCore
{
    public class LinePropertiesBase
    {
        public Color m_Color;
        public int m_nWidth;
        // A 16-bit stipple pattern (0xFFFF is solid), each bit repeated m_nFactor times.
        public int m_nPattern = 0xFFFF;
        public int m_nFactor = 1;

        public LinePropertiesBase(Color color, int nWidth)
        {
            m_Color = color;
            m_nWidth = nWidth;
        }

        public bool CanRender()
        {
            return m_nWidth > 0 && m_Color.A > 0;
        }
    }

    public class ShadowBase
    {
        public ShadowType m_nType;
        public Color m_Color = Color.FromArgb(128, Color.Black);
        public PointF m_Offset = new PointF(3, 3);
        public SizeF m_Scale = new SizeF(1, 1);
        // The width of the shadow's soft edge.
        public SizeF m_ShadowArea = new SizeF(3, 3);

        // What the shadow adds on each side of the object that casts it.
        SizeF GetExtent()
        {
            if (m_nType == ShadowType.None)
                return SizeF.Empty;
            return new SizeF(Math.Abs(m_Offset.X) + m_ShadowArea.Width, Math.Abs(m_Offset.Y) + m_ShadowArea.Height);
        }

        // The size of a buffer that holds an object of the given size with its shadow, and
        // nMargin pixels more.
        public SizeF GetBufferSize(SizeF size, int nMargin)
        {
            SizeF extent = GetExtent();
            return new SizeF(size.Width + 2 * extent.Width + nMargin, size.Height + 2 * extent.Height + nMargin);
        }

        // The part of rc that the object takes, so that its shadow stays inside rc.
        public RectangleF GetInnerDrawRectangle(Rectangle rc)
        {
            SizeF extent = GetExtent();
            RectangleF rcInner = new RectangleF(rc.X, rc.Y, rc.Width - extent.Width, rc.Height - extent.Height);
            if (m_Offset.X < 0)
                rcInner.X += extent.Width;
            if (m_Offset.Y < 0)
                rcInner.Y += extent.Height;
            return rcInner;
        }
    }

    public class Frame
    {
        public LinePropertiesBase m_Border = new LinePropertiesBase(Color.Black, 1);

        // The area inside the frame.
        protected virtual RectangleF GetInnerRectangle(Rectangle rc)
        {
            RectangleF rcInner = rc;
            rcInner.Inflate(-m_Border.m_nWidth, -m_Border.m_nWidth);
            return rcInner;
        }

        // Keeps the 3D view inside the frame: the device's camera viewport becomes the area inside
        // the frame, as parts of rc.
        public void ConfigureViewportSettings(GraphicsDeviceBase device, Rectangle rc)
        {
            RectangleF rcInner = GetInnerRectangle(rc);
            device.m_CameraViewportMargin = new RectangleF((rcInner.Left - rc.Left) / rc.Width, (rcInner.Top - rc.Top) / rc.Height,
                rcInner.Width / rc.Width, rcInner.Height / rc.Height);
        }
    }

    public class StandardFrameBase : Frame
    {
        public FrameBevelStyle m_nOuterStyle = FrameBevelStyle.FRAME_BEVEL_STYLE_RAISED;
        public FrameBevelStyle m_nInnerStyle = FrameBevelStyle.FRAME_BEVEL_STYLE_SUNKEN;
        public int m_nBevelWidth = 2;
        public int m_nBevelDistance = 3;
        public Color m_BevelDistanceColor = SystemColors.Control;
        // The colour that the bevels are lit and shaded from.
        public Color m_Color = SystemColors.Control;

        protected override RectangleF GetInnerRectangle(Rectangle rc)
        {
            RectangleF rcInner = base.GetInnerRectangle(rc);
            int nWidth = m_nBevelDistance;
            if (m_nOuterStyle != FrameBevelStyle.FRAME_BEVEL_STYLE_NONE)
                nWidth += m_nBevelWidth;
            if (m_nInnerStyle != FrameBevelStyle.FRAME_BEVEL_STYLE_NONE)
                nWidth += m_nBevelWidth;
            rcInner.Inflate(-nWidth, -nWidth);
            return rcInner;
        }

        // The colours of a bevel's bottom and right sides, then of its top and left sides.
        public void GetColorsFromOuterStyle(ref Color bottomRight, ref Color topLeft)
        {
            GetColorsFromStyle(m_nOuterStyle, ref bottomRight, ref topLeft);
        }

        public void GetColorsFromInnerStyle(ref Color bottomRight, ref Color topLeft)
        {
            GetColorsFromStyle(m_nInnerStyle, ref bottomRight, ref topLeft);
        }

        // A raised bevel is lit on its top and left sides; a sunken one the other way round.
        void GetColorsFromStyle(FrameBevelStyle nStyle, ref Color bottomRight, ref Color topLeft)
        {
            bottomRight = ControlPaint.Dark(m_Color);
            topLeft = ControlPaint.LightLight(m_Color);
            if (nStyle == FrameBevelStyle.FRAME_BEVEL_STYLE_SUNKEN)
            {
                Color swap = bottomRight;
                bottomRight = topLeft;
                topLeft = swap;
            }
        }
    }

    // A frame drawn as a tube around the chart, filled with a fill effect, with rounded outer and
    // inner edges, a shadow and a light effect.
    public class ImageFrameBase : Frame
    {
        public ImageFrameType m_nType;
        public FillEffectBase m_FillEffect = new FillEffectBase(Color.SteelBlue);
        // What lies around the frame, outside its rounded edges.
        public Color m_BackgroundColor = Color.White;
        public float m_fTubeSize = 12;
        // How much of the tube is rounded at the outer and inner corners.
        public float m_fOuterEdgePercent = 100;
        public float m_fInnerEdgePercent = 0;
        // The width of the light effect's bright band; 0 draws none.
        public int m_nLightEffectSize = 8;
        public ShadowBase m_Shadow = new ShadowBase();

        public float GetTopTubeSize() { return m_fTubeSize; }
        public float GetBottomTubeSize() { return m_fTubeSize; }
        public float GetLeftTubeSize() { return m_fTubeSize; }
        public float GetRightTubeSize() { return m_fTubeSize; }

        // A plate frame is drawn before the scene, which then covers its middle.
        public bool SupportsBackgroundFramePass()
        {
            return m_nType == ImageFrameType.Metal || m_nType == ImageFrameType.Wood;
        }

        // Any other frame is drawn over the scene and leaves its middle alone.
        public bool SupportsForegroundFramePass()
        {
            return !SupportsBackgroundFramePass();
        }

        protected override RectangleF GetInnerRectangle(Rectangle rc)
        {
            RectangleF rcInner = m_Shadow.GetInnerDrawRectangle(rc);
            rcInner.Inflate(-m_fTubeSize, -m_fTubeSize);
            return rcInner;
        }
    }
}
