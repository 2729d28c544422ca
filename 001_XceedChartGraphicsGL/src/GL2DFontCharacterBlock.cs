/*
 * Holds glyph metrics for one 128-character range of a 2D OpenGL font, plus the texture that
 * carries those glyphs. CalculateBlockParameters measures the range with the font. It lays
 * characters out in rows no wider than the device's maximum texture size. If the rows grow taller
 * than that limit, it rebuilds a smaller font from its LOGFONT, measures again and retries, and
 * keeps the shrink factor in m_fScale. ScaleFontParameters multiplies the measured sizes by that
 * factor, and CreateTextureFromBitmap uploads an alpha bitmap as m_pTexture. The device-resource
 * methods forward to m_pTexture whenever it exists.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// Per-character layout data for the 2D font; ScaleFontParameters rescales m_fCharacterWidth
	/// together with the base width and height.
	/// </summary>
	internal class GL2DCharacterInfo : GLCharacterInfo 
	{
		public GL2DCharacterInfo()
		{}

		public float m_fCharacterWidth;
		public float m_fXBegin;
		public float m_fYBegin;
		public float m_fXEnd; 
		public float m_fYEnd;
	} 

	/////////////////////////////////////
	//
	//			GL2DFontCharacterBlock
	//
	/////////////////////////////////////
	internal partial class GL2DFontCharacterBlock : GLFontCharacterBlock
	{
		/// <summary>
		/// Padding added before each character in a row and around each row when
		/// CalculateBlockParameters sizes the texture.
		/// </summary>
		protected static readonly float c_sCharacterSpacing = 4;

		public GL2DFontCharacterBlock( GL2DFont pFont, int nStartCharacter,	int nEndCharacter )
		{
			m_pFont = pFont;
			m_nStartCharacter = nStartCharacter;
			m_nEndCharacter = nEndCharacter;

			m_pTexture = null;

			// Always 128 entries, so a block can span at most 128 characters; GetCharacterInfo
			// indexes by character minus m_nStartCharacter.
			m_arrCharacterInfo = new GL2DCharacterInfo[128];
			for( int i = 0; i < 128; i++ )
				m_arrCharacterInfo[i] = new GL2DCharacterInfo();
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public void Clear()
		{
			if( m_pTexture != null )
				m_pTexture.Dispose();
		}

		/// <summary>
		/// Releases only the texture; the character info array stays allocated.
		/// </summary>
		public override void Dispose()
		{
			System.GC.SuppressFinalize( this );
			Clear();
		}

		public override void ClearDeviceSpecificResources()
		{
			if( m_pTexture != null )
				m_pTexture.ClearDeviceSpecificResources();
		}

		public override void CreateDeviceSpecificResources()
		{
			if( m_pTexture != null )
				m_pTexture.CreateDeviceSpecificResources();
		}

		[return: MarshalAs( UnmanagedType.U1 )]
		public override bool IsObjectCompatibleWithDevice()
		{
			// A block with no texture yet holds nothing bound to a device, so it reports itself
			// compatible.
			if( m_pTexture != null )
				return m_pTexture.IsObjectCompatibleWithDevice();

			return true;
		}

		public override GLCharacterInfo GetCharacterInfo( int nChar )
		{
			// There is no range check: nChar must lie in [m_nStartCharacter, m_nStartCharacter +
			// 128), otherwise the array index throws.
			return m_arrCharacterInfo[nChar - m_nStartCharacter];
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public float GetTextureWidth()
		{
			return m_fTextureWidth;
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public float GetTextureHeight()
		{
			return m_fTextureHeight;
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public float GetScale()
		{
			return m_fScale;
		}

		/// <summary>
		/// Returns the font to render the block with. *pbDisposeFont is set true only when that
		/// font was created here by at least one shrink, in which case the caller owns it;
		/// otherwise m_pFont.m_Font comes back unchanged.
		/// </summary>
		protected unsafe System.Drawing.Font CalculateBlockParameters( HDC__* hDC, bool* pbDisposeFont )
		{
			System.Drawing.Font pFont;

			ManagedLOGFONT mlf = new ManagedLOGFONT();

			int nAttempts;

			float fMaxWidth = 0;
			float fHeight;
			float fCurrentWidth;

			pFont = m_pFont.m_Font;
			*pbDisposeFont = false;

			float fInitialHeight = pFont.Height;
			float fScale = 1.0f;

			// This initial texture size is totaly arbitrary. It is just used as
			// a base for the texture dimension. If the texture does not fit, its
			// size is increased to fit.
			m_fTextureWidth = c_sCharacterSpacing;
			m_fTextureHeight = c_sCharacterSpacing;

			fMaxWidth = 0;

			*pbDisposeFont = false;

			// We do not need to create all the texture at once. Instead, we will
			// start measuring the font and creating the 128 font chars texture. We 
			// will send this texture to the graphics card and then iterate to create
			// the next texture block
			MeasureCharactersDistance( pFont, hDC );

			pFont.ToLogFont( mlf );

			nAttempts = 0;
			// Each pass lays the range out left to right from an empty first row and leaves the
			// loop when the whole range fits.
			while( true )
			{
				fCurrentWidth = c_sCharacterSpacing;
				fHeight = m_fMaxCharacterHeight + c_sCharacterSpacing;

				int i = m_nStartCharacter;

				for( ; i < m_nEndCharacter; i++ )
				{
					fCurrentWidth = m_arrCharacterInfo[i - m_nStartCharacter].m_fWidth + c_sCharacterSpacing + fCurrentWidth;
					// fMaxWidth keeps the widest row seen, capped at the maximum texture size.
					if( fCurrentWidth > fMaxWidth )
					{
						if( fCurrentWidth > m_pFont.Device.GetMaxTextureSize() )
							fMaxWidth = m_pFont.Device.GetMaxTextureSize();
						else
							fMaxWidth = fCurrentWidth;
					}

					if( fCurrentWidth > m_pFont.Device.GetMaxTextureSize() )
					{
						// Stepping i back makes the loop place this same character again at the
						// start of a new, taller row.
						i--;
						fCurrentWidth = c_sCharacterSpacing;
						fHeight = m_fMaxCharacterHeight + c_sCharacterSpacing * 2 + fHeight;
					}

					// Breaking early leaves i below m_nEndCharacter, which marks the layout as not
					// fitting.
					if( fHeight > m_pFont.Device.GetMaxTextureSize() )
						break;
					// else: The fonts fits
				}

				if( i == m_nEndCharacter )
				{
					// We're good!!
					break;
				}
				else
				{
					// WE're not good. Reduce the font size and 
					// try again

					if( Math.Abs( mlf.lfHeight ) > 100 )
					{
						// To many attempt, let's exit
						mlf.lfHeight = 100;
						// Once the height magnitude exceeds 100, it is forced to 100 and fScale
						// becomes fInitialHeight / 100; for example, an initial height of 150
						// gives a scale of 1.5.
						fScale = fInitialHeight / mlf.lfHeight;
					}
					else
					{
						fScale *= 1.1f;
						// With an initial height of 20, the first retry gives fScale 1.1 and
						// lfHeight 18 (20 / 1.1 = 18.18, truncated), and the second gives 1.21 and
						// 16.
						mlf.lfHeight = (int)( fInitialHeight / fScale );
					}

					// prepare for the next attempt and reduce even further
					if( nAttempts != 0 )
						pFont.Dispose();
					// Fonts from earlier retries are disposed before being replaced (nAttempts >
					// 0). The first font belongs to m_pFont and is kept.
					pFont = System.Drawing.Font.FromLogFont( mlf );
					MeasureCharactersDistance( pFont, hDC );
					nAttempts++;
				}
			}

			m_fScale = fScale;
			m_fTextureWidth = ( fMaxWidth + 0.5f );
			m_fTextureHeight = ( fHeight + 0.5f );

			if( nAttempts != 0 )
				*pbDisposeFont = true;

			return pFont;
		}

		protected void CreateTextureFromBitmap( Bitmap pBitmap )
		{
			m_pTexture = new GLTexture( m_pFont.Device );
			m_pTexture.CreateFromAlphaBitmap( pBitmap, Color.White );
		}

		/// <summary>
		/// Restores the glyph sizes to the original font's scale after a shrink. With m_fScale 1.1,
		/// a measured width of 10 becomes 11.
		/// </summary>
		protected void ScaleFontParameters()
		{
			for( int n = m_nStartCharacter, i = 0; n < m_nEndCharacter; n++, i++ )
			{
				m_arrCharacterInfo[i].m_fWidth = m_arrCharacterInfo[i].m_fWidth * m_fScale;
				m_arrCharacterInfo[i].m_fHeight = m_arrCharacterInfo[i].m_fHeight * m_fScale;
				m_arrCharacterInfo[i].m_fCharacterWidth = m_arrCharacterInfo[i].m_fCharacterWidth * m_fScale;
			}
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public GLTexture m_pTexture;

		protected GL2DFont m_pFont;
		protected float m_fScale;
		protected GL2DCharacterInfo[] m_arrCharacterInfo;
		protected float m_fTextureWidth;
		protected float m_fTextureHeight;
		protected float m_fMaxCharacterHeight;
	}
}
