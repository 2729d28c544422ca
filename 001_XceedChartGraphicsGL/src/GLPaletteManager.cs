namespace Xceed.Chart.GraphicsGL
{
	public partial class GLPaletteManager
	{
		/// <summary>
		/// Creates the 256-colour 3-3-2 palette that an 8-bit RGBA pixel format expects.
		/// </summary>
		unsafe public void InitPalette(int nReserved)
		{
			byte* pBuffer = stackalloc byte[4 + 256 * sizeof(tagPALETTEENTRY)];
			tagLOGPALETTE* pPal = (tagLOGPALETTE*)pBuffer;

			pPal->palVersion = 0x300;
			pPal->palNumEntries = 256;
			InitPalEntries(pPal);

			m_hPalette = Module1.CreatePalette(pPal);
		}

		/// <summary>
		/// Copies the palette into the colour table of the DIB selected into hDC.
		/// </summary>
		unsafe public void SetBitmapColorTable(HDC__* hDC)
		{
			tagPALETTEENTRY* arrEntries = stackalloc tagPALETTEENTRY[256];
			tagRGBQUAD* arrColors = stackalloc tagRGBQUAD[256];

			Module1.GetPaletteEntries(m_hPalette, 0, 256, arrEntries);
			for (int i = 0; i < 256; i++)
			{
				arrColors[i].rgbRed = arrEntries[i].peRed;
				arrColors[i].rgbGreen = arrEntries[i].peGreen;
				arrColors[i].rgbBlue = arrEntries[i].peBlue;
				arrColors[i].rgbReserved = 0;
			}
			Module1.SetDIBColorTable(hDC, 0, 256, arrColors);
		}

		/// <summary>
		/// The nBits-wide field of nIndex at nShift, spread over 0..255. For example the 3-bit
		/// value 7 gives 255 and 2 gives 72.
		/// </summary>
		protected byte ComponentFromIndex(int nIndex, int nBits, int nShift)
		{
			int nMax = (1 << nBits) - 1;
			return (byte)(((nIndex >> nShift) & nMax) * 255 / nMax);
		}
	}
}
