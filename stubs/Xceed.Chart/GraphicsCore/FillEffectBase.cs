// Stand-in for the charting component's core (see the README): fill effects (a plain colour, a
// gradient or a picture), the material they light with, their keys, and the fill type that
// paints them into a bitmap with System.Drawing.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.GraphicsCore
{
    public class FillEffectMapping
    {
        public MapLayout m_nMapLayout;
    }

    public class FillEffectBase
    {
        public FillEffectType m_nType;
        public Color m_Color;
        public Color m_EndColor;
        public LinearGradientMode m_GradientMode;
        public Image m_Image;
        public Material m_Material;
        public FillEffectMapping m_Mapping = new FillEffectMapping();
        // The key under which a device last found this fill's texture; 0 is none.
        public long m_nFastKey;

        public FillEffectBase(Color color)
        {
            m_nType = FillEffectType.Plain;
            m_Color = m_EndColor = color;
            m_Material = new Material(color);
        }

        public FillEffectBase(Color beginColor, Color endColor, LinearGradientMode mode)
        {
            m_nType = FillEffectType.Gradient;
            m_Color = beginColor;
            m_EndColor = endColor;
            m_GradientMode = mode;
            // A texture carries the colours, so the material only keeps them untinted.
            m_Material = new Material(Color.FromArgb(Math.Min(beginColor.A, endColor.A), Color.White));
        }

        // color is what a centered picture is surrounded with.
        public FillEffectBase(Image image, Color color)
        {
            m_nType = FillEffectType.PICTURE_FILLEFFECT;
            m_Image = image;
            m_Color = m_EndColor = color;
            m_Material = new Material(Color.FromArgb(color.A, Color.White));
        }

        public bool IsTransparent()
        {
            return m_Color.A < 255 || m_EndColor.A < 255;
        }

        public Color GetColor()
        {
            return m_Color;
        }

        // A centered picture becomes a texture of the picture alone; the texture's border colour
        // then fills the area around it.
        public bool NeedsBorderColor()
        {
            return m_nType == FillEffectType.PICTURE_FILLEFFECT && m_Mapping.m_nMapLayout == MapLayout.Centered;
        }

        public FillType GetFillType()
        {
            return new FillType(this);
        }

        // The key of everything that this fill paints; bImageOnly leaves out what a texture of
        // it does not hold (the material).
        public string GetKey(bool bImageOnly)
        {
            KeyCreator key = new KeyCreator(0);
            key.AddString(m_nType.ToString());
            key.AddString(m_Color.ToArgb().ToString());
            key.AddString(m_EndColor.ToArgb().ToString());
            key.AddString(m_GradientMode.ToString());
            key.AddString(m_Image == null ? "" : RuntimeHelpers.GetHashCode(m_Image).ToString());
            key.AddString(m_Mapping.m_nMapLayout.ToString());
            if (!bImageOnly)
                key.AddString(m_Material.Diffuse.A.ToString());
            return key.GetKeyString();
        }

        // The brush that paints this fill over rcArea.
        public Brush CreateBrush(RectangleF rcArea)
        {
            if (m_nType == FillEffectType.Plain || rcArea.Width < 1 || rcArea.Height < 1)
                return new SolidBrush(m_Color);

            using (Bitmap bitmap = GetFillType().GetBitmap(Size.Ceiling(rcArea.Size), PixelFormat.Format32bppArgb))
            {
                TextureBrush brush = new TextureBrush(bitmap, WrapMode.Clamp);
                brush.TranslateTransform(rcArea.X, rcArea.Y);
                return brush;
            }
        }
    }

    // Paints a fill effect into bitmaps.
    public class FillType : IDisposable
    {
        protected FillEffectBase m_FillEffect;

        public FillType(FillEffectBase fillEffect)
        {
            m_FillEffect = fillEffect;
        }

        // A picture is best at its own size; colours and gradients at 256 by 256 pixels.
        public Size GetBestSize()
        {
            if (m_FillEffect.m_nType == FillEffectType.PICTURE_FILLEFFECT)
                return m_FillEffect.m_Image.Size;
            return new Size(256, 256);
        }

        public Bitmap GetBitmap(Size size, PixelFormat format)
        {
            Bitmap bitmap = new Bitmap(size.Width, size.Height, format);
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                Rectangle rc = new Rectangle(Point.Empty, size);
                switch (m_FillEffect.m_nType)
                {
                    case FillEffectType.Gradient:
                        using (LinearGradientBrush brush = new LinearGradientBrush(rc, m_FillEffect.m_Color, m_FillEffect.m_EndColor, m_FillEffect.m_GradientMode))
                            g.FillRectangle(brush, rc);
                        break;
                    case FillEffectType.PICTURE_FILLEFFECT:
                        if (m_FillEffect.m_Mapping.m_nMapLayout == MapLayout.Centered)
                        {
                            g.Clear(m_FillEffect.m_Color);
                            Size image = m_FillEffect.m_Image.Size;
                            rc = new Rectangle((size.Width - image.Width) / 2, (size.Height - image.Height) / 2, image.Width, image.Height);
                        }
                        g.DrawImage(m_FillEffect.m_Image, rc);
                        break;
                    default:
                        g.Clear(m_FillEffect.m_Color);
                        break;
                }
            }
            return bitmap;
        }

        // The fill type holds nothing of its own: the picture belongs to the fill effect.
        public void Dispose()
        {
        }
    }
}
