// Stand-in for the charting component's core (see the README): text properties, the backplane
// behind a text, and the text drawer that measures and draws texts with System.Drawing.
using System.Drawing;
using System.Drawing.Drawing2D;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.GraphicsCore
{
    public class BackplaneBase
    {
        public bool m_bVisible;
        public BackplaneStyle m_nStyle;
        public FillEffectBase m_FillEffect = new FillEffectBase(Color.White);
        public FrameType m_FrameType = FrameType.Standard;
        public StandardFrameBase m_StandardFrame = new StandardFrameBase();
        // How much of the shorter side the cut or rounded corners take.
        public int m_nEdgePercent = 20;
        // The room around what the backplane holds, in 2D units.
        public SizeF m_Inflate = new SizeF(6, 4);
        public ShadowBase m_Shadow = new ShadowBase();

        public SizeF GetBackplaneInflate(GraphicsDeviceBase device)
        {
            return new SizeF(m_Inflate.Width * device.m_fScale2DObjects, m_Inflate.Height * device.m_fScale2DObjects);
        }

        // A backplane with a shadow is drawn by System.Drawing, which can draw the shadow.
        public bool RequiresTextureRendering()
        {
            return m_Shadow.m_nType != ShadowType.None;
        }

        // The outline of the backplane over rc.
        public GraphicsPath GetPath(RectangleF rc)
        {
            GraphicsPath path = new GraphicsPath();
            float fEdge = System.Math.Min(rc.Width, rc.Height) * m_nEdgePercent / 100;
            switch (m_nStyle)
            {
                case BackplaneStyle.Ellipse:
                    path.AddEllipse(rc);
                    break;
                case BackplaneStyle.Circle:
                    float fSide = System.Math.Max(rc.Width, rc.Height);
                    path.AddEllipse(rc.X + (rc.Width - fSide) / 2, rc.Y + (rc.Height - fSide) / 2, fSide, fSide);
                    break;
                case BackplaneStyle.CutEdgeRect:
                    path.AddPolygon(new PointF[] {
                        new PointF(rc.Left + fEdge, rc.Top), new PointF(rc.Right - fEdge, rc.Top), new PointF(rc.Right, rc.Top + fEdge),
                        new PointF(rc.Right, rc.Bottom - fEdge), new PointF(rc.Right - fEdge, rc.Bottom), new PointF(rc.Left + fEdge, rc.Bottom),
                        new PointF(rc.Left, rc.Bottom - fEdge), new PointF(rc.Left, rc.Top + fEdge) });
                    break;
                case BackplaneStyle.SmoothEdgeRect:
                    CommonFunctions.AddRoundedRectangle(path, rc, fEdge);
                    break;
                default:
                    path.AddRectangle(rc);
                    break;
            }
            return path;
        }
    }

    public class TextBase
    {
        public Font m_Font;
        public FillEffectBase m_FillEffect;
        public StringFormat m_StringFormat = new StringFormat();
        public BackplaneBase m_Backplane = new BackplaneBase();
        public ShadowBase m_Shadow = new ShadowBase();
        // Degrees, counterclockwise.
        public float m_fOrientation;
        // Moves the text from its position, in 2D units.
        public PointF m_Offset;
        // The text lies over an image (and is drawn in front of it) rather than in the 3D scene.
        public bool m_bTextOverlapsImage = true;

        public TextBase(Font font, Color color)
        {
            m_Font = font;
            m_FillEffect = new FillEffectBase(color);
        }

        // A text that the OpenGL device can draw from its glyph textures: one plain colour, no
        // shadow, no lines through or under it.
        public bool IsOpenGLSimpleText()
        {
            return m_FillEffect.m_nType == FillEffectType.Plain && m_Shadow.m_nType == ShadowType.None
                && (m_Font.Style & (FontStyle.Underline | FontStyle.Strikeout)) == 0;
        }

        // From the anchor of a box of the given size (as the alignment places it) to its centre.
        public SizeF GetBackplaneOffset(ref SizeF size)
        {
            return new SizeF(GetCenterOffset(m_StringFormat.Alignment, size.Width), GetCenterOffset(m_StringFormat.LineAlignment, size.Height));
        }

        static float GetCenterOffset(StringAlignment alignment, float fSize)
        {
            switch (alignment)
            {
                case StringAlignment.Near:
                    return fSize / 2;
                case StringAlignment.Far:
                    return -fSize / 2;
                default:
                    return 0;
            }
        }

        // The key of how the text looks (not where it goes).
        public string GetKey()
        {
            KeyCreator key = new KeyCreator(0);
            key.AddString(m_Font.Name);
            key.AddString(m_Font.Size + " " + m_Font.Style + " " + m_Font.Unit);
            key.AddKey(m_FillEffect.GetKey(false));
            key.AddString(m_Shadow.m_nType + " " + m_Shadow.m_Color.ToArgb() + " " + m_Shadow.m_Offset + " " + m_Shadow.m_ShadowArea);
            key.AddString(m_StringFormat.Alignment + " " + m_StringFormat.LineAlignment);
            return key.GetKeyString();
        }
    }

    // Measures and draws one text on its device's Graphics, with the font that the device's font
    // collection holds for it.
    public class TextDrawer
    {
        public string m_sText;
        public TextBase m_TextProps;
        // Where the text's alignment anchors it.
        public PointF m_Position;
        protected GraphicsDeviceGDI m_Device;

        public TextDrawer(GraphicsDeviceGDI device)
        {
            m_Device = device;
        }

        Font GetFont()
        {
            return ((SharedFont)m_Device.m_SharedFonts.GetSharedFont(m_TextProps)).m_Font;
        }

        // The size of the text's lines ("\n" breaks them).
        public SizeF ParseAndMeasure()
        {
            return m_Device.m_Graphics.MeasureString(m_sText, GetFont(), PointF.Empty, m_TextProps.m_StringFormat);
        }

        public void Render()
        {
            Graphics g = m_Device.m_Graphics;
            Font font = GetFont();
            ShadowBase shadow = m_TextProps.m_Shadow;
            if (shadow.m_nType != ShadowType.None)
            {
                PointF ptShadow = new PointF(m_Position.X + shadow.m_Offset.X * m_Device.m_fScale2DObjects, m_Position.Y + shadow.m_Offset.Y * m_Device.m_fScale2DObjects);
                using (Brush brush = new SolidBrush(shadow.m_Color))
                    g.DrawString(m_sText, font, brush, ptShadow, m_TextProps.m_StringFormat);
            }
            SizeF size = ParseAndMeasure();
            SizeF center = m_TextProps.GetBackplaneOffset(ref size);
            RectangleF rcText = new RectangleF(m_Position.X + center.Width - size.Width / 2, m_Position.Y + center.Height - size.Height / 2, size.Width, size.Height);
            using (Brush brush = m_TextProps.m_FillEffect.CreateBrush(rcText))
                g.DrawString(m_sText, font, brush, m_Position, m_TextProps.m_StringFormat);
        }
    }
}
