using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace Xceed.Chart.GraphicsGL
{
	internal partial class GL2DFontCharacterBlock
	{
		/// <summary>
		/// Draws the 128 characters of the block in white on a transparent bitmap, row by row as
		/// CalculateBlockParameters laid them out, makes the block texture of it and keeps each
		/// character's rectangle in texture coordinates.
		/// </summary>
		public unsafe void Create()
		{
			System.Drawing.Font pFont;
			bool bDisposeFont;
			Graphics pDeviceGraphics = m_pFont.Device.m_Graphics;
			IntPtr hDC = pDeviceGraphics.GetHdc();

			try
			{
				pFont = CalculateBlockParameters( (HDC__*)hDC, &bDisposeFont );
			}
			finally
			{
				pDeviceGraphics.ReleaseHdc( hDC );
			}

			Bitmap pBitmap = new Bitmap( (int)m_fTextureWidth, (int)m_fTextureHeight, PixelFormat.Format32bppArgb );
			using( Graphics pGraphics = Graphics.FromImage( pBitmap ) )
			{
				float fX = c_sCharacterSpacing;
				float fY = c_sCharacterSpacing;

				pGraphics.Clear( Color.Transparent );
				pGraphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;

				for( int i = 0; i < 128; i++ )
				{
					GL2DCharacterInfo pInfo = m_arrCharacterInfo[i];

					// A row ends where CalculateBlockParameters wrapped it.
					if( fX + pInfo.m_fWidth + c_sCharacterSpacing > m_pFont.Device.GetMaxTextureSize() )
					{
						fX = c_sCharacterSpacing;
						fY += m_fMaxCharacterHeight + c_sCharacterSpacing * 2;
					}

					pGraphics.DrawString( ( (char)( m_nStartCharacter + i ) ).ToString(), pFont, Brushes.White, fX, fY, StringFormat.GenericTypographic );

					pInfo.m_fXBegin = fX;
					pInfo.m_fYBegin = fY;
					pInfo.m_fXEnd = fX + pInfo.m_fCharacterWidth;
					pInfo.m_fYEnd = fY + pInfo.m_fHeight;

					fX += pInfo.m_fWidth + c_sCharacterSpacing;
				}
			}

			if( bDisposeFont )
				pFont.Dispose();

			CreateTextureFromBitmap( pBitmap );
			pBitmap.Dispose();

			for( int i = 0; i < 128; i++ )
			{
				m_arrCharacterInfo[i].m_fXBegin /= m_pTexture.TextureWidth;
				m_arrCharacterInfo[i].m_fXEnd /= m_pTexture.TextureWidth;
				m_arrCharacterInfo[i].m_fYBegin /= m_pTexture.TextureHeight;
				m_arrCharacterInfo[i].m_fYEnd /= m_pTexture.TextureHeight;
			}

			ScaleFontParameters();
		}

		/// <summary>
		/// Measures each character of the block with pFont selected into hDC, and the tallest.
		/// </summary>
		protected unsafe void MeasureCharactersDistance( System.Drawing.Font pFont, HDC__* hDC )
		{
			IntPtr hFont = pFont.ToHfont();
			void* hOldFont = Module1.SelectObject( hDC, (void*)hFont );
			tagSIZE size;

			m_fMaxCharacterHeight = 0;
			for( int i = 0; i < 128; i++ )
			{
				ushort wc = (ushort)( m_nStartCharacter + i );

				Module1.GetTextExtentPoint32W( hDC, &wc, 1, &size );
				m_arrCharacterInfo[i].m_fWidth = size.cx;
				m_arrCharacterInfo[i].m_fCharacterWidth = size.cx;
				m_arrCharacterInfo[i].m_fHeight = size.cy;

				if( size.cy > m_fMaxCharacterHeight )
					m_fMaxCharacterHeight = size.cy;
			}

			Module1.SelectObject( hDC, hOldFont );
			Module1.DeleteObject( (void*)hFont );
		}
	}
}
