using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GLBitmapRenderSurface
	{
		/// <summary>
		/// A bottom-up DIB section (rows in GL order) of the given depth; at 8 bits per pixel it
		/// gets a 256-entry colour table, filled later from the palette.
		/// </summary>
		unsafe protected HBITMAP__* CreateDIB(Size Size, int nBitsPerPixel)
		{
			byte* pBuffer = stackalloc byte[sizeof(tagBITMAPINFOHEADER) + 256 * sizeof(tagRGBQUAD)];
			tagBITMAPINFO* pBitmapInfo = (tagBITMAPINFO*)pBuffer;
			void* pBits;

			for (int i = 0; i < sizeof(tagBITMAPINFOHEADER) + 256 * sizeof(tagRGBQUAD); i++)
				pBuffer[i] = 0;

			pBitmapInfo->bmiHeader.biSize = (uint)sizeof(tagBITMAPINFOHEADER);
			pBitmapInfo->bmiHeader.biWidth = Size.Width;
			pBitmapInfo->bmiHeader.biHeight = Size.Height;
			pBitmapInfo->bmiHeader.biPlanes = 1;
			pBitmapInfo->bmiHeader.biBitCount = (ushort)nBitsPerPixel;
			pBitmapInfo->bmiHeader.biCompression = 0/*BI_RGB*/;
			pBitmapInfo->bmiHeader.biClrUsed = (nBitsPerPixel == 8) ? 256u : 0u;

			return Module1.CreateDIBSection(m_hMemDC, pBitmapInfo, 0/*DIB_RGB_COLORS*/, &pBits, null, 0);
		}

		/// <summary>
		/// Renders the device and copies the result, with its alpha, into the transparent bitmap
		/// that OnPaint draws.
		/// </summary>
		protected void UpdateTransparentBitmap()
		{
			Activate();
			try
			{
				m_pDevice.RenderFrame();
				ReadPixels(m_pTransparentBitmap, 0, 0);
			}
			finally
			{
				Deactivate();
			}
		}

		/// <summary>
		/// Copies the rendered bitmap (a tile of the surface) into pBitmap at nLeft, nTop, as much
		/// of it as fits. The context must be current. Alpha is copied only for a transparent
		/// background.
		/// </summary>
		internal unsafe void ReadPixels(Bitmap pBitmap, int nLeft, int nTop)
		{
			int nTileHeight = Math.Min(SurfaceDimensions.Height, m_nMaxBitmapHeight);
			int nWidth = Math.Min(Math.Min(SurfaceDimensions.Width, m_nMaxBitmapWidth), pBitmap.Width - nLeft);
			int nHeight = Math.Min(nTileHeight, pBitmap.Height - nTop);
			PixelFormat nFormat = m_bTransparentBackground ? PixelFormat.Format32bppArgb : PixelFormat.Format24bppRgb;

			BitmapData data = pBitmap.LockBits(new Rectangle(nLeft, nTop, nWidth, nHeight), ImageLockMode.WriteOnly, nFormat);
			try
			{
				// GL rows count from the bottom, so the top bitmap row is the top GL row.
				for (int y = 0; y < nHeight; y++)
					Module1.glReadPixels(0, nTileHeight - 1 - y, nWidth, 1, m_bTransparentBackground ? 0x80E1u/*GL_BGRA_EXT*/ : 0x80E0u/*GL_BGR_EXT*/, 5121/*GL_UNSIGNED_BYTE*/, (byte*)data.Scan0 + y * data.Stride);
			}
			finally
			{
				pBitmap.UnlockBits(data);
			}
		}
	}
}
