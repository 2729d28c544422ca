using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// A GL texture made from a bitmap. The pixels are kept as RGBA, top row first, padded to
	/// power-of-two dimensions, so the texture can be uploaded again after the GL context has
	/// changed. Texel (x, y) of the source lies at (x / TextureWidth, y / TextureHeight).
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class GLTexture : SharedObject
	{
		protected GLDevice m_pDevice;
		protected uint m_nTextureName;
		protected byte[] m_arrPixels;
		protected int m_nTextureWidth;
		protected int m_nTextureHeight;
		protected int m_nImageWidth;
		protected int m_nImageHeight;
		protected int m_nOriginalWidth;
		protected int m_nOriginalHeight;
		protected GLTextureImportMode m_nImportMode;

		public GLTexture(GraphicsDeviceBase pDevice)
		{
			m_pDevice = (GLDevice)pDevice;
			m_nTextureName = 0;
			m_arrPixels = null;
			m_nImportMode = GLTextureImportMode.timRGB;
		}

		public override void Dispose()
		{
			GC.SuppressFinalize(this);
			DeleteContents();
		}

		public void CreateFromBitmap(Bitmap pBitmap)
		{
			Rectangle rcSource = new Rectangle(0, 0, pBitmap.Width, pBitmap.Height);
			CreateFromBitmap(pBitmap, ref rcSource, false, Color.Black);
		}

		/// <summary>
		/// With bHasBorder the padding around the image takes BorderColor; otherwise the image's
		/// last column and row are repeated into it, so filtering at the edges stays clean.
		/// </summary>
		public virtual void CreateFromBitmap(Bitmap pBitmap, ref Rectangle pszSource, [MarshalAs(UnmanagedType.U1)] bool bHasBorder, Color BorderColor)
		{
			ImportBitmap(pBitmap, pszSource, bHasBorder, BorderColor, false);
		}

		/// <summary>
		/// For glyph atlases drawn light on dark (or on transparent): every texel gets Color, and
		/// its alpha is the source alpha times the source brightness.
		/// </summary>
		public void CreateFromAlphaBitmap(Bitmap pBitmap, Color Color)
		{
			ImportBitmap(pBitmap, new Rectangle(0, 0, pBitmap.Width, pBitmap.Height), true, Color, true);
		}

		/// <summary>
		/// Binds the texture, uploading it first if the context has none yet, and enables
		/// texturing.
		/// </summary>
		public void Activate()
		{
			if (m_nTextureName == 0)
				CreateDeviceSpecificResources();

			Module1.glBindTexture(3553/*GL_TEXTURE_2D*/, m_nTextureName);
			Module1.glEnable(3553/*GL_TEXTURE_2D*/);
		}

		/// <summary>
		/// Object-linear texture generation that lays the image with its lower-left corner at
		/// v1, its upper-left corner at v2 and its lower-right corner at v3.
		/// </summary>
		public unsafe void SetTextureGenerationPlanes(GLInternalVector* v1, GLInternalVector* v2, GLInternalVector* v3)
		{
			GLInternalVector vecAxis;
			GLPlane plane;
			float* arrPlane = stackalloc float[4];
			float fLength;

			// s grows from 0 at v1 to the image's right edge at v3.
			Module1.SetVector(&vecAxis, v3->x - v1->x, v3->y - v1->y, v3->z - v1->z);
			fLength = Module1.VectorLength(&vecAxis);
			Module1.ScaleVector(&vecAxis, m_nImageWidth / (float)m_nTextureWidth / (fLength * fLength));
			Module1.SetPlane(Module1.InitPlane(&plane), &vecAxis, v1);
			Module1.GetPlaneValues(&plane, arrPlane);
			Module1.glTexGeni(0x2000/*GL_S*/, 0x2500/*GL_TEXTURE_GEN_MODE*/, 0x2401/*GL_OBJECT_LINEAR*/);
			Module1.glTexGenfv(0x2000/*GL_S*/, 0x2501/*GL_OBJECT_PLANE*/, arrPlane);

			// t grows from 0 (the top row) at v2 to the image's bottom row at v1.
			Module1.SetVector(&vecAxis, v1->x - v2->x, v1->y - v2->y, v1->z - v2->z);
			fLength = Module1.VectorLength(&vecAxis);
			Module1.ScaleVector(&vecAxis, m_nImageHeight / (float)m_nTextureHeight / (fLength * fLength));
			Module1.SetPlane(&plane, &vecAxis, v2);
			Module1.GetPlaneValues(&plane, arrPlane);
			Module1.glTexGeni(0x2001/*GL_T*/, 0x2500/*GL_TEXTURE_GEN_MODE*/, 0x2401/*GL_OBJECT_LINEAR*/);
			Module1.glTexGenfv(0x2001/*GL_T*/, 0x2501/*GL_OBJECT_PLANE*/, arrPlane);
		}

		public unsafe void SetTextureGenerationPlanes(ref Vector v1, ref Vector v2, ref Vector v3)
		{
			GLInternalVector vec1, vec2, vec3;
			Module1.SetVector(&vec1, ref v1);
			Module1.SetVector(&vec2, ref v2);
			Module1.SetVector(&vec3, ref v3);
			SetTextureGenerationPlanes(&vec1, &vec2, &vec3);
		}

		/// <summary>
		/// Deletes the GL texture and the kept pixels.
		/// </summary>
		public void DeleteContents()
		{
			ClearDeviceSpecificResources();
			m_arrPixels = null;
		}

		public override unsafe void ClearDeviceSpecificResources()
		{
			if (m_nTextureName != 0)
			{
				uint nTextureName = m_nTextureName;
				Module1.glDeleteTextures(1, &nTextureName);
				m_nTextureName = 0;
			}

			// The device must bind again whatever texture comes next under this object.
			if (m_pDevice.m_pCurrentTexture == this)
				m_pDevice.m_pCurrentTexture = null;
		}

		public override unsafe void CreateDeviceSpecificResources()
		{
			if (m_nTextureName != 0 || m_arrPixels == null)
				return;

			uint nTextureName = 0;
			Module1.glGenTextures(1, &nTextureName);
			m_nTextureName = nTextureName;

			Module1.glBindTexture(3553/*GL_TEXTURE_2D*/, m_nTextureName);
			Module1.glPixelStorei(3317/*GL_UNPACK_ALIGNMENT*/, 1);
			Module1.glTexParameteri(3553/*GL_TEXTURE_2D*/, 10241/*GL_TEXTURE_MIN_FILTER*/, 9729/*GL_LINEAR*/);
			Module1.glTexParameteri(3553/*GL_TEXTURE_2D*/, 10240/*GL_TEXTURE_MAG_FILTER*/, 9729/*GL_LINEAR*/);
			// A texture is laid once over what it fills; at its edges it must not wrap round.
			Module1.glTexParameteri(3553/*GL_TEXTURE_2D*/, 10242/*GL_TEXTURE_WRAP_S*/, 0x812F/*GL_CLAMP_TO_EDGE*/);
			Module1.glTexParameteri(3553/*GL_TEXTURE_2D*/, 10243/*GL_TEXTURE_WRAP_T*/, 0x812F/*GL_CLAMP_TO_EDGE*/);

			fixed (byte* pPixels = m_arrPixels)
				Module1.glTexImage2D(3553/*GL_TEXTURE_2D*/, 0, 4, m_nTextureWidth, m_nTextureHeight, 0, 6408/*GL_RGBA*/, 5121/*GL_UNSIGNED_BYTE*/, pPixels);
		}

		public int OriginalWidth
		{
			get { return m_nOriginalWidth; }
		}

		public int OriginalHeight
		{
			get { return m_nOriginalHeight; }
		}

		/// <summary>
		/// The padded width in source pixels (larger than the GL width when the image had to be
		/// shrunk to the maximum texture size).
		/// </summary>
		public float TextureWidth
		{
			get { return m_nTextureWidth * (float)m_nOriginalWidth / m_nImageWidth; }
		}

		public float TextureHeight
		{
			get { return m_nTextureHeight * (float)m_nOriginalHeight / m_nImageHeight; }
		}

		public GLTextureImportMode ImportMode
		{
			get { return m_nImportMode; }
			set { m_nImportMode = value; }
		}

		/// <summary>
		/// Copies the source rectangle into the padded RGBA pixels, shrinking it (nearest texel)
		/// where it exceeds the device's maximum texture size, and uploads them.
		/// </summary>
		protected unsafe void ImportBitmap(Bitmap pBitmap, Rectangle rcSource, bool bHasBorder, Color BorderColor, bool bAlphaBitmap)
		{
			int nMaxTextureSize = m_pDevice.GetMaxTextureSize();

			m_nOriginalWidth = rcSource.Width;
			m_nOriginalHeight = rcSource.Height;
			m_nImageWidth = Math.Max(1, (nMaxTextureSize > 0) ? Math.Min(rcSource.Width, nMaxTextureSize) : rcSource.Width);
			m_nImageHeight = Math.Max(1, (nMaxTextureSize > 0) ? Math.Min(rcSource.Height, nMaxTextureSize) : rcSource.Height);

			for (m_nTextureWidth = 1; m_nTextureWidth < m_nImageWidth; m_nTextureWidth *= 2) ;
			for (m_nTextureHeight = 1; m_nTextureHeight < m_nImageHeight; m_nTextureHeight *= 2) ;

			m_arrPixels = new byte[m_nTextureWidth * m_nTextureHeight * 4];

			BitmapData data = pBitmap.LockBits(rcSource, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
			try
			{
				fixed (byte* pPixels = m_arrPixels)
				{
					byte* pTexel = pPixels;
					for (int y = 0; y < m_nTextureHeight; y++)
					{
						int nSourceY = Math.Min(y, m_nImageHeight - 1) * rcSource.Height / m_nImageHeight;
						byte* pRow = (byte*)data.Scan0 + nSourceY * data.Stride;

						for (int x = 0; x < m_nTextureWidth; x++, pTexel += 4)
						{
							// Source pixels are B, G, R, A in memory.
							byte* pSource = pRow + Math.Min(x, m_nImageWidth - 1) * rcSource.Width / m_nImageWidth * 4;

							if (bAlphaBitmap)
							{
								pTexel[0] = BorderColor.R;
								pTexel[1] = BorderColor.G;
								pTexel[2] = BorderColor.B;
								pTexel[3] = (x < m_nImageWidth && y < m_nImageHeight) ? (byte)(pSource[3] * (pSource[0] + pSource[1] + pSource[2]) / 765) : (byte)0;
							}
							else if (bHasBorder && (x >= m_nImageWidth || y >= m_nImageHeight))
							{
								pTexel[0] = BorderColor.R;
								pTexel[1] = BorderColor.G;
								pTexel[2] = BorderColor.B;
								pTexel[3] = BorderColor.A;
							}
							else
							{
								pTexel[0] = pSource[2];
								pTexel[1] = pSource[1];
								pTexel[2] = pSource[0];
								pTexel[3] = pSource[3];
								GLColorConverter.Convert(m_nImportMode, pTexel, pTexel + 1, pTexel + 2);
							}
						}
					}
				}
			}
			finally
			{
				pBitmap.UnlockBits(data);
			}

			ClearDeviceSpecificResources();
			CreateDeviceSpecificResources();
		}
	}
}
