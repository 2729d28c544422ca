// Stand-in for the charting component's 2D drawing (see the README): work on the pixels of a
// bitmap, which it either made (and disposes) or was given (and lets go with Detach).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Graphics2D
{
    public class BitmapFunctions : IDisposable
    {
        protected Bitmap m_Bitmap;

        public BitmapFunctions(Bitmap bitmap)
        {
            m_Bitmap = bitmap;
        }

        public BitmapFunctions(Size size, PixelFormat format)
        {
            m_Bitmap = new Bitmap(size.Width, size.Height, format);
        }

        public Bitmap Bitmap
        {
            get { return m_Bitmap; }
        }

        // Lets go of the bitmap without disposing it.
        public void Detach()
        {
            m_Bitmap = null;
        }

        public void Dispose()
        {
            if (m_Bitmap != null)
            {
                m_Bitmap.Dispose();
                m_Bitmap = null;
            }
        }

        // Gives every pixel the grey of its luminance (0.299 R + 0.587 G + 0.114 B), keeping its
        // alpha.
        public void ConvertToGrayScale()
        {
            Rectangle rc = new Rectangle(Point.Empty, m_Bitmap.Size);
            BitmapData data = m_Bitmap.LockBits(rc, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb);
            try
            {
                int[] row = new int[rc.Width];
                for (int y = 0; y < rc.Height; y++)
                {
                    IntPtr pRow = data.Scan0 + y * data.Stride;
                    Marshal.Copy(pRow, row, 0, row.Length);
                    for (int x = 0; x < row.Length; x++)
                    {
                        Color c = Color.FromArgb(row[x]);
                        int nGray = (int)(0.299 * c.R + 0.587 * c.G + 0.114 * c.B + 0.5);
                        row[x] = Color.FromArgb(c.A, nGray, nGray, nGray).ToArgb();
                    }
                    Marshal.Copy(row, 0, pRow, row.Length);
                }
            }
            finally
            {
                m_Bitmap.UnlockBits(data);
            }
        }
    }
}
