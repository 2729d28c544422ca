using System;
using System.Drawing;

namespace Xceed.Chart.GraphicsGL
{
	public partial class GL2DFont
	{
		/// <summary>
		/// Reads the text metrics and the kerning pairs of m_Font from the device context of
		/// pGraphics.
		/// </summary>
		protected unsafe void InitTextMetric( Graphics pGraphics )
		{
			IntPtr hDC = pGraphics.GetHdc();
			IntPtr hFont = m_Font.ToHfont();

			try
			{
				void* hOldFont = Module1.SelectObject( (HDC__*)hDC, (void*)hFont );

				fixed( tagTEXTMETRICA* pTextMetrics = &m_TextMetrics )
					Module1.GetTextMetrics( (HDC__*)hDC, pTextMetrics );

				// The first call asks only for the number of pairs.
				uint nPairs = Module1.GetKerningPairsA( (HDC__*)hDC, 0, null );
				if( nPairs != 0 )
				{
					tagKERNINGPAIR[] arrPairs = new tagKERNINGPAIR[nPairs];
					fixed( tagKERNINGPAIR* pPairs = arrPairs )
						nPairs = Module1.GetKerningPairsA( (HDC__*)hDC, nPairs, pPairs );

					for( int i = 0; i < nPairs; i++ )
						AddPair( arrPairs[i].wFirst, arrPairs[i].wSecond, arrPairs[i].iKernAmount );
				}

				Module1.SelectObject( (HDC__*)hDC, hOldFont );
			}
			finally
			{
				Module1.DeleteObject( (void*)hFont );
				pGraphics.ReleaseHdc( hDC );
			}
		}

		/// <summary>
		/// Takes the device's current 2D scale (when bScaleFromDevice is set) and the largest
		/// texture that the character blocks of pFont may use.
		/// </summary>
		protected void InitFontParameters( Font pFont, bool bScaleFromDevice )
		{
			if( bScaleFromDevice )
				m_fScale = m_pDevice.m_fScale2DObjects;

			m_nTextureWidth = m_pDevice.GetMaxTextureSize();
			m_nTextureHeight = m_nTextureWidth;
		}

		/// <summary>
		/// Adds one textured quad per character to the vertex array, line by line from the top
		/// left at fStartX, fStartY (y grows downward), each line placed in fTextWidth by
		/// GetLineOrigin. Unrotated text is sampled nearest, so the glyphs stay sharp.
		/// </summary>
		protected unsafe void DrawStringInternalTextured( float fStartX, float fStartY, float fZ, String pText,
			float fTextWidth, StringAlignment nHorizontalAlign, float fOrientation )
		{
			bool bTextureFilterNearest = ( (int)fOrientation % 360 == 0 );
			int nCurrentBlock = -1;
			int nPreviousCharacter = -1;
			GL2DFontCharacterBlock pCharacterBlock = null;
			float fX = fStartX + GetLineOrigin( fTextWidth, pText, 0, nHorizontalAlign );
			float fY = fStartY;

			for( int i = 0; i < pText.Length; i++ )
			{
				char wc = pText[i];

				if( wc == '\r' )
					continue;

				if( wc == '\n' )
				{
					fX = fStartX + GetLineOrigin( fTextWidth, pText, i + 1, nHorizontalAlign );
					fY += GetHeight();
					nPreviousCharacter = -1;
					continue;
				}

				if( nPreviousCharacter != -1 )
					fX += GetKernAmount( (UInt16)nPreviousCharacter, (UInt16)wc );
				nPreviousCharacter = wc;

				if( wc / m_nCharacterBlockSize != nCurrentBlock )
				{
					nCurrentBlock = wc / m_nCharacterBlockSize;
					pCharacterBlock = SetCurrentCharacterBlock( nCurrentBlock, bTextureFilterNearest );
				}

				GL2DCharacterInfo pInfo = (GL2DCharacterInfo)pCharacterBlock.GetCharacterInfo( wc );
				int nFirst = m_pArray.AddVertices( 7/*GL_QUADS*/, 4 );
				GLInternalVector* pVertices = m_pArray.m_pVertices + nFirst;
				GLInternalVector2D* pTextureCoords = m_pArray.m_pTextureCoords + nFirst;

				InitFont2DVertex( pVertices, pTextureCoords, fX, fY, fZ, pInfo.m_fXBegin, pInfo.m_fYBegin );
				InitFont2DVertex( pVertices + 1, pTextureCoords + 1, fX, fY + pInfo.m_fHeight, fZ, pInfo.m_fXBegin, pInfo.m_fYEnd );
				InitFont2DVertex( pVertices + 2, pTextureCoords + 2, fX + pInfo.m_fCharacterWidth, fY + pInfo.m_fHeight, fZ, pInfo.m_fXEnd, pInfo.m_fYEnd );
				InitFont2DVertex( pVertices + 3, pTextureCoords + 3, fX + pInfo.m_fCharacterWidth, fY, fZ, pInfo.m_fXEnd, pInfo.m_fYBegin );

				// The same whole-pixel advance as MeasureString.
				fX += (int)( pInfo.m_fWidth + 0.5f );
			}
		}
	}
}
