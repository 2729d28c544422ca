using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// x, y, z packed in 12 bytes, so arrays of it go straight to glVertexPointer and
	/// glNormalPointer. The vector helpers of Module1 (SetVector, EmitVertex, ...) are its members.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLInternalVector
	{
		public float x, y, z;
	}

	/// <summary>
	/// A texture coordinate pair, packed for glTexCoordPointer.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLInternalVector2D
	{
		public float x, y;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct GLInternalColor
	{
		public float Red, Green, Blue, Alpha;
	}

	/// <summary>
	/// The plane Ax + By + Cz + D = 0, written by Module1.GetPlaneValues in the order glTexGenfv reads.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLPlane
	{
		public float A, B, C, D;
	}

	/// <summary>
	/// Longitude (U) and latitude (V) ranges, in radians, of a unit sphere segment.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLSphereSegment
	{
		public float AngleStartU, AngleEndU, AngleStartV, AngleEndV;
	}

	/// <summary>
	/// The slab of an intersected primitive: its bottom and top heights, the half-widths at the
	/// top (Mul*1) and bottom (Mul*2) cuts, and the texture mapping flags tested by Module1.HasUV/HasUtVt.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLIntersectedPrimitiveInfo
	{
		public float m_fIntersect1, m_fIntersect2;
		public float m_fIntersectMulX1, m_fIntersectMulZ1, m_fIntersectMulX2, m_fIntersectMulZ2;
		public float U, V, Ut, Vt;
	}

	/// <summary>
	/// Starts with the GLIntersectedPrimitiveInfo layout, so a pointer to it can be passed as one
	/// to PrepareRenderInfo, and adds the corner coordinates of the lower (3) and upper (4) cuts.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLIntersectedPyramidInfo
	{
		public float m_fIntersect1, m_fIntersect2;
		public float m_fIntersectMulX1, m_fIntersectMulZ1, m_fIntersectMulX2, m_fIntersectMulZ2;
		public float U, V, Ut, Vt;
		public float m_fXMin3, m_fXMax3, m_fZMin3, m_fZMax3;
		public float m_fXMin4, m_fXMax4, m_fZMin4, m_fZMax4;
	}

	/// <summary>
	/// Arc step, edge radius and heights, and the outer (1, 4) and inset (2, 3) planes of a
	/// smooth-edge bar, filled by GLSmoothEdgeBar.InitRenderInfo.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLSmoothBarRenderInfo
	{
		public float fInitialAngle, fRadius, fTopHeight, fBottomHeight;
		public float x1, x2, x3, x4;
		public float y1, y2, y3, y4;
		public float z1, z2, z3, z4;
	}

	/// <summary>
	/// Sub-pixel offsets, in pixels, of the passes that the accumulation buffer averages when
	/// jittering is on.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLJitterOffsetManager
	{
		public const int PassCount = 4;
		private static readonly float[] c_arrOffsets = { 0.375f, 0.25f, 0.125f, 0.75f, 0.875f, 0.25f, 0.625f, 0.75f };

		public static float GetOffsetX(int nPass) { return c_arrOffsets[nPass * 2] - 0.5f; }
		public static float GetOffsetY(int nPass) { return c_arrOffsets[nPass * 2 + 1] - 0.5f; }
	}

	/// <summary>
	/// Converts colours as the texture import modes ask: Module1.ToGrayScale gives the grey level.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLColorConverter
	{
		public static unsafe void Convert(GLTextureImportMode nMode, byte* pRed, byte* pGreen, byte* pBlue)
		{
			if (nMode == GLTextureImportMode.timRGB)
				return;
			Module1.ToGrayScale(*pRed, *pGreen, *pBlue, pRed, pGreen, pBlue);
			if (nMode == GLTextureImportMode.timGrayScaleInvert)
			{
				*pRed = (byte)(255 - *pRed);
				*pGreen = *pBlue = *pRed;
			}
		}
	}

	/// <summary>
	/// Selection works by reading back the colours of the image map, so no GL selection state is
	/// kept.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct GLSelectContext
	{
	}
}
