/*
 * Provides OpenGL fonts whose glyphs are grouped into 512 blocks of 128 UTF-16 code units, found
 * by character / 128 and built only when first needed. GLFont measures text by adding up rounded
 * glyph widths line by line, computes alignment offsets, stores kerning pairs, and forwards
 * device-resource calls to each block that exists. GL2DFont allocates the block array, builds a
 * GL2DFontCharacterBlock in PrepareCharacterBlock, and binds a block's texture with edge clamping.
 * Drawing first prepares every block the text touches, then measures the text or takes the
 * dimensions it is given, shifts the start point for alignment, and calls the textured draw
 * routine.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	public class GLFont : Xceed.Chart.GraphicsCore.SharedFont
	{
		public GLDevice Device { get { return m_pDevice; } }

		public GLFont( GLDevice pDevice, String familyName, float emSize, FontStyle style, GraphicsUnit unit, Byte gdiCharSet,
			[MarshalAs( UnmanagedType.U1 )] bool gdiVerticalFont )
			: base( pDevice.m_fScale2DObjects, familyName, emSize, style, unit, gdiCharSet, gdiVerticalFont )
		{
			m_pDevice = pDevice;
			m_pKerningPairs = new System.Collections.SortedList();
			m_nCharacterBlockSize = 128;
			// 65536 / 128 = 512 blocks, enough to cover every char value.
			m_nCharacterBlocks = 65536 / m_nCharacterBlockSize;
		}

		public override void Dispose()
		{
			Clear();
		}

		public override void ClearDeviceSpecificResources()
		{
			// The base constructor never allocates the block array, so it may still be null here.
			if( m_arrCharacterBlocks != null )
			{
				for( int i = 0; i < m_nCharacterBlocks; i++ )
				{
					if( m_arrCharacterBlocks[i] != null )
						m_arrCharacterBlocks[i].ClearDeviceSpecificResources();
				}
			}
		}

		public override void CreateDeviceSpecificResources()
		{
			// Some texture generations rely on m_pCurrentContext being set.
			// So we'll just set it on all of them at once.
			if( m_arrCharacterBlocks != null )
			{
				try
				{
					// The context is selected once for all blocks and released in finally, even if
					// a block throws.
					m_pDevice.SelectContext( true );

					for( int i = 0; i < m_nCharacterBlocks; i++ )
						if( m_arrCharacterBlocks[i] != null )
							m_arrCharacterBlocks[i].CreateDeviceSpecificResources();
				}
				finally
				{
					m_pDevice.SelectContext( false );
				}
			}
		}

		[return: MarshalAs( UnmanagedType.U1 )]
		public override bool IsObjectCompatibleWithDevice()
		{
			// With no blocks there is nothing bound to a device, so the font counts as compatible.
			if( m_arrCharacterBlocks == null )
				return true;

			for( int i = 0; i < m_nCharacterBlocks; i++ )
			{
				if( m_arrCharacterBlocks[i] != null )
				{
					if( !m_arrCharacterBlocks[i].IsObjectCompatibleWithDevice() )
						return false;
				}
			}
			return true;
		}

		public virtual void Create()
		{
		}

		public virtual void DrawStringAlign( float fStartX, float fStartY, float fZ, String pText,
			StringAlignment nHorizontalAlign,
			StringAlignment nVerticalAlign,
			float fOrientation )
		{
		}

		public virtual void DrawMeasuredStringAlign( float fStartX, float fStartY, float fZ, SizeF ptDimensions, String pText,
			StringAlignment nHorizontalAlign,
			StringAlignment nVerticalAlign,
			float fOrientation )
		{
		}

		public virtual void DrawString( float fStartX, float fStartY, float fZ, String pText, float fOrientation )
		{
		}

		[return: MarshalAs( UnmanagedType.U1 )]
		public virtual bool IsGLFont()
		{
			return true;
		}


		public int GetAscent()
		{
			return ( GetHeight() - GetDescent() );
		}

		/// <summary>
		/// Width is the widest line, built from glyph widths rounded to the nearest integer; height
		/// is one font height per line. For example, widths 6.4 and 7.6 give 6 + 8 = 14. No kerning
		/// is applied, '\r' is measured like any other glyph, and a trailing '\n' adds a line of
		/// height.
		/// </summary>
		public SizeF MeasureString( String pText )
		{
			int nCharacterBlockKey;
			int nPreviousBlockKey = -1;
			int nChar;
			float fTextWidth = 0;
			float fLineKernOffsetX = 0;

			GLFontCharacterBlock pcb = null;
			SizeF ptDimensions = new SizeF();

			// Empty text measures 0 x 0 rather than one line high.
			if( pText.Length == 0 )
			{
				ptDimensions.Width = 0.0f;
				ptDimensions.Height = 0.0f;
				return ptDimensions;
			}

			ptDimensions.Width = 0.0f;
			ptDimensions.Height = (float)GetHeight();

			for( int i = 0; i < pText.Length; i++ )
			{
				nChar = pText[i];

				if( nChar == '\n' )
				{
					if( fLineKernOffsetX > fTextWidth )
						fTextWidth = fLineKernOffsetX;
					fLineKernOffsetX = 0.0f;
					ptDimensions.Height += GetHeight();
				}
				else
				{

					// The block is looked up only when the character leaves the previous block.
					nCharacterBlockKey = nChar / m_nCharacterBlockSize;
					if( nCharacterBlockKey != nPreviousBlockKey )
					{
						// Measuring builds any missing block, so it can create glyph textures as a
						// side effect.
						if( m_arrCharacterBlocks[nCharacterBlockKey] == null )
							PrepareCharacterBlock( nCharacterBlockKey );
						pcb = m_arrCharacterBlocks[nCharacterBlockKey];
						nPreviousBlockKey = nCharacterBlockKey;
					}

					// Adding 0.5 before the int cast rounds a non-negative width to the nearest
					// integer.
					fLineKernOffsetX += (int)( pcb.GetCharacterInfo( nChar ).m_fWidth + 0.5f );
				}
			}
			if( fLineKernOffsetX > fTextWidth )
				fTextWidth = fLineKernOffsetX;
			ptDimensions.Width = fTextWidth;
			return ptDimensions;
		}

		/// <summary>
		/// Returns the offset to add to the start point so that the text box lines up with the
		/// anchor. Center rounds toward zero after negating: a width of 15 gives (int)(-8.0) = -8,
		/// and a width of 14 gives (int)(-7.5) = -7.
		/// </summary>
		public static PointF GetOffset(
				StringAlignment nHorizontalAlign,
				StringAlignment nVerticalTextAlign,
				ref SizeF szDimensions )
		{
			PointF ptOffset = new PointF();

			switch( nHorizontalAlign )
			{
				case StringAlignment.Near:
					ptOffset.X = 0.0f;
					break;
				case StringAlignment.Center:
					ptOffset.X = (int)( -( ( szDimensions.Width + 1 ) * 0.5f ) );
					break;
				case StringAlignment.Far:
					ptOffset.X = -szDimensions.Width;
					break;
			}

			switch( nVerticalTextAlign )
			{
				case StringAlignment.Near:
					ptOffset.Y = 0.0f;
					break;
				case StringAlignment.Center:
					ptOffset.Y = (int)( ( szDimensions.Height + 1 ) * -0.5f );
					break;
				case StringAlignment.Far:
					ptOffset.Y = -szDimensions.Height;
					break;
			}

			return ptOffset;
		}

		/// <summary>
		/// Disposes the font and the kerning pairs but leaves the character blocks alone;
		/// GL2DFont.Clear handles those.
		/// </summary>
		protected void Clear()
		{
			if( m_Font != null )
			{
				m_Font.Dispose();
				m_Font = null;
			}
			m_pKerningPairs.Clear();
		}

		/// <summary>
		/// Builds every missing block the text touches, so that later lookups which read blocks
		/// without creating them, such as GetLineOrigin, find them present.
		/// </summary>
		protected void PrepareToDrawString( String pText )
		{
			int nCharacterBlockKey;
			for( int i = 0; i < pText.Length; i++ )
			{
				nCharacterBlockKey = pText[i] / m_nCharacterBlockSize;
				if( m_arrCharacterBlocks[nCharacterBlockKey] == null )
					PrepareCharacterBlock( nCharacterBlockKey );
			}
		}

		protected virtual void PrepareCharacterBlock( int nKey )
		{
		}

		protected void AddPair( UInt16 nFirst, UInt16 nSecond, int nKernAmount )
		{
			// The second character goes in the high 16 bits and the first in the low bits. 'A'
			// (65) followed by 'V' (86) gives 86 * 65536 + 65 = 5636161.
			int nKey = nSecond << 16 | nFirst;

			// For a duplicate pair, the first kern amount stored is kept.
			if( m_pKerningPairs.IndexOfKey( nKey ) == -1 )
				m_pKerningPairs.Add( nKey, nKernAmount );
		}

		protected int GetKernAmount( UInt16 nFirst, UInt16 nSecond )
		{
			int nKernIndex;

			int nKey = nSecond << 16 | nFirst;

			nKernIndex = m_pKerningPairs.IndexOfKey( nKey );

			// A pair that is not stored kerns by 0.
			if( nKernIndex == -1 )
				return 0;
			else
				return Convert.ToInt32( m_pKerningPairs.GetByIndex( nKernIndex ) );

		}


		protected GLDevice m_pDevice;
		protected tagTEXTMETRICA m_TextMetrics;
		protected System.Collections.SortedList m_pKerningPairs;
		protected int m_nCharacterBlockSize;
		protected int m_nCharacterBlocks;

		/// <summary>
		/// Null until a derived class allocates it; each entry stays null until its block is
		/// prepared.
		/// </summary>
		internal GLFontCharacterBlock[] m_arrCharacterBlocks;
	}

	internal class GLCharacterInfo
	{
		public GLCharacterInfo()
		{ }

		public float m_fWidth;
		public float m_fHeight;
	}

	internal abstract class GLFontCharacterBlock : System.IDisposable
	{
		public GLFontCharacterBlock() { }

		public abstract GLCharacterInfo GetCharacterInfo( int nChar );
		public abstract void Dispose();

		public virtual void ClearDeviceSpecificResources() { }
		public virtual void CreateDeviceSpecificResources() { }

		[return: MarshalAs( UnmanagedType.U1 )]
		public virtual bool IsObjectCompatibleWithDevice()
		{
			return true;
		}

		/// <summary>
		/// Half-open character range [start, end) covered by the block.
		/// </summary>
		protected int m_nStartCharacter;
		protected int m_nEndCharacter;
	}

	[ClassInterface( ClassInterfaceType.AutoDual )]
	public partial class GL2DFont : GLFont
	{
		/// <summary>
		/// Shares the device's vertex array instead of owning its own.
		/// </summary>
		protected GLVertexArray m_pArray;
		protected float m_fScale;
		protected int m_nOriginalHeight;
		protected int m_nTextureWidth;
		protected int m_nTextureHeight;

		public GL2DFont( GLDevice pDevice, String familyName, float emSize, FontStyle style, GraphicsUnit unit, Byte gdiCharSet,
			[MarshalAs( UnmanagedType.U1 )] bool gdiVerticalFont )
			: base( pDevice, familyName, emSize, style, unit, gdiCharSet, gdiVerticalFont )
		{
			m_pArray = m_pDevice.m_pVertexArray;

			m_fScale = pDevice.m_fScale2DObjects;
			m_nOriginalHeight = 0;

			// Prepare the fonts storage
			// Characters are grouped in 128-characters blocks
			// One texture will thus contains 128 characters
			// 65536/128 = 512 texture per font
			m_nCharacterBlockSize = 128;
			m_nCharacterBlocks = 65536 / m_nCharacterBlockSize;

			// Allocate memory for the character block storage
			m_arrCharacterBlocks = new GLFontCharacterBlock[m_nCharacterBlocks];

			// Initialize the character blocks
			for( int i = 0; i < m_nCharacterBlocks; i++ )
				m_arrCharacterBlocks[i] = null;
		}

		public override void Dispose()
		{
			System.GC.SuppressFinalize( this );
			Clear();
		}

		/// <summary>
		/// Must run before drawing. It loads the text metrics, records the font height rounded to
		/// the nearest integer, and builds block 0 (codes 0–127).
		/// </summary>
		public override void Create()
		{
			InitTextMetric( m_pDevice.m_Graphics );
			m_nOriginalHeight = (int)( m_Font.Height + 0.5f );
			CreateInternal();
		}

		public override void DrawStringAlign( float fStartX, float fStartY, float fZ, String pText,
			StringAlignment nHorizontalAlign,
			StringAlignment nVerticalAlign,
			float fOrientation )
		{
			PointF ptCalculatedOffset = new PointF();
			SizeF szDimensions = new SizeF();
			SizeF szDrawingOffset = new SizeF();

			PrepareToDrawString( pText );
			szDimensions = MeasureString( pText );
			szDrawingOffset = szDimensions;
			// GetOffset receives a copy by ref, so szDimensions is left as measured.
			ptCalculatedOffset = GLFont.GetOffset( nHorizontalAlign, nVerticalAlign,
				ref szDrawingOffset );

			fStartX += ptCalculatedOffset.X;
			fStartY += ptCalculatedOffset.Y;

			// The full text width lets the draw routine place each line according to the
			// horizontal alignment.
			DrawStringInternalTextured( fStartX, fStartY, fZ, pText, szDrawingOffset.Width,
				nHorizontalAlign, fOrientation );
		}

		/// <summary>
		/// Skips measuring and uses the caller's dimensions, which must match pText for the
		/// alignment to come out right.
		/// </summary>
		public override void DrawMeasuredStringAlign( float fStartX, float fStartY, float fZ, SizeF szDimensions, String pText,
			StringAlignment nHorizontalAlign,
			StringAlignment nVerticalAlign,
			float fOrientation )
		{
			PointF ptCalculatedOffset = new PointF();

			PrepareToDrawString( pText );

			ptCalculatedOffset = GLFont.GetOffset( nHorizontalAlign, nVerticalAlign, ref szDimensions );

			fStartX += ptCalculatedOffset.X;
			fStartY += ptCalculatedOffset.Y;

			DrawStringInternalTextured( fStartX, fStartY, fZ, pText, szDimensions.Width,
				nHorizontalAlign, fOrientation );

		}

		public override void CreateDeviceSpecificResources()
		{
			InitFontParameters( m_Font, true );
			base.CreateDeviceSpecificResources();
		}

		/// <summary>
		/// Every block's texture and metrics depend on the font size, so after the base class
		/// rescales, all blocks are dropped and block 0 is rebuilt; the others are rebuilt on
		/// demand.
		/// </summary>
		public override void ScaleFont( float fScale, Graphics pGraphics )
		{
			base.ScaleFont( fScale, pGraphics );
			ClearDeviceSpecificResources();
			DeleteCharacterBlocks();
			CreateInternal();
		}

		/// <summary>
		/// The block at nCharacterBlock must already have been prepared; a null entry fails at the
		/// texture access.
		/// </summary>
		internal GL2DFontCharacterBlock SetCurrentCharacterBlock( int nCharacterBlock, [MarshalAs( UnmanagedType.U1 )] bool bTextureFilterNearest )
		{
			GL2DFontCharacterBlock pFCB = ( (GL2DFontCharacterBlock)m_arrCharacterBlocks[nCharacterBlock] );

			m_pDevice.SetTexture( pFCB.m_pTexture, null, bTextureFilterNearest );

			// SetTexture leaves a texture that is already current as it is, filter too, and the
			// block's texture serves both unrotated (nearest) and rotated (linear) text.
			if( bTextureFilterNearest )
				m_pDevice.SetTextureFilterNearestNF();
			else
				m_pDevice.SetTextureFilterLinearNF();

			// Clamping stops sampling at the texture's edges from wrapping around to the opposite
			// side.
			Module1.glTexParameteri(
				3553,//GL_TEXTURE_2D
				10242,//GL_TEXTURE_WRAP_S
				33071);//GL_CLAMP_TO_EDGE

			Module1.glTexParameteri(
                3553,//GL_TEXTURE_2D
                10243,//GL_TEXTURE_WRAP_T
                33071);//GL_CLAMP_TO_EDGE

			return pFCB;
		}

		protected void CreateInternal()
		{
			InitFontParameters( m_Font, true );
			PrepareCharacterBlock( 0 );
		}

		protected void DeleteCharacterBlocks()
		{
			if( m_arrCharacterBlocks != null )
			{
				for( int i = 0; i < m_nCharacterBlocks; i++ )
				{
					if( m_arrCharacterBlocks[i] != null )
					{
						m_arrCharacterBlocks[i].Dispose();
						m_arrCharacterBlocks[i] = null;
					}
				}
			}
		}

		protected void Clear()
		{
			base.Clear();
			DeleteCharacterBlocks();
			m_arrCharacterBlocks = null;
		}

		/// <summary>
		/// Returns the x offset of the line that starts at nIndex inside text of width fTextWidth:
		/// 0 for Near, half the leftover space for Center, and all of it for Far. For example,
		/// width 100 with a 60-wide line gives 20 for Center. The line width adds kerning and
		/// rounded glyph widths up to '\n' and skips '\r'. The first character is kerned against
		/// itself, because nPrevCharacter starts as that character.
		/// </summary>
		protected float GetLineOrigin( float fTextWidth, String pText, int nIndex,
			StringAlignment nHorizontalAlign )
		{
			float fLineWidth;
			int nCurrent;
			int nPrevCharacter;
			int nTextLen;
			GL2DFontCharacterBlock pCharacterBlock = null;

			if( nHorizontalAlign == StringAlignment.Near )
				return 0.0f;

			nTextLen = pText.Length;

			if( nIndex >= nTextLen )
				return 0.0f;

			fLineWidth = 0.0f;
			nPrevCharacter = (int)pText[nIndex];
			for( nCurrent = nIndex; nCurrent < nTextLen; nCurrent++ )
			{
				char wc = pText[nCurrent];

				if( wc == '\r' )
					continue;

				if( wc == '\n' )
					break;

				fLineWidth += GetKernAmount( (UInt16)nPrevCharacter, (UInt16)wc );
				nPrevCharacter = wc;

				int nCharacterBlockKey;

				nCharacterBlockKey = wc / m_nCharacterBlockSize;
				if( nCharacterBlockKey != -1 )
				{
					pCharacterBlock = (GL2DFontCharacterBlock)m_arrCharacterBlocks[nCharacterBlockKey];

				}

				fLineWidth += (int)( pCharacterBlock.GetCharacterInfo( wc ).m_fWidth + 0.5 );
			}

			if( nHorizontalAlign == StringAlignment.Center )
				return ( fTextWidth - fLineWidth ) * 0.5f;
			else
				return fTextWidth - fLineWidth;
		}

		/// <summary>
		/// Key 3 covers characters 384 to 511; the new block replaces whatever entry was in its
		/// slot.
		/// </summary>
		protected override void PrepareCharacterBlock( int nKey )
		{
			GL2DFontCharacterBlock pFCB;
			int nStartCharacter;
			int nEndCharacter;

			nStartCharacter = m_nCharacterBlockSize * nKey;
			nEndCharacter = m_nCharacterBlockSize + nStartCharacter;

			pFCB = new GL2DFontCharacterBlock( this, nStartCharacter, nEndCharacter );
			pFCB.Create();

			m_arrCharacterBlocks[nKey] = pFCB;
		}

		/// <summary>
		/// Writes one vertex position and its texture coordinate through the pointers, t into x and
		/// u into y.
		/// </summary>
		unsafe protected void InitFont2DVertex( GLInternalVector* pVertices,
			GLInternalVector2D* pTextureCoords,
			float x, float y, float z,
			float t, float u )
		{
			pVertices->x = x;
			pVertices->y = y;
			pVertices->z = z;
			pTextureCoords->x = t;
			pTextureCoords->y = u;
		}
	}
}
