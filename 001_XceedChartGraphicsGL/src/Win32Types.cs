/*
 * Blittable mirrors of Win32 handle and record types for the P/Invoke calls in Module1. Sequential
 * layout keeps the fields in declaration order with default packing, so each struct matches its
 * Win32 layout only while its field order and types stay as written. Pointer fields, such as those
 * in tagWNDCLASSA, take the size of a pointer in the running process.
 */
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	// Win32 handles are opaque: only pointers to them are passed around, no member is read.
	public struct HDC__ { public int unused; }
	public struct HWND__ { public int unused; }
	public struct HGLRC__ { public int unused; }
	public struct HPALETTE__ { public int unused; }
	public struct HBITMAP__ { public int unused; }
	public struct HINSTANCE__ { public int unused; }
	public struct HICON__ { public int unused; }
	public struct HMENU__ { public int unused; }

	/// <summary>
	/// Win32 expects nSize to hold the size of this struct and nVersion to be 1 before the
	/// descriptor is passed to the pixel format calls.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagPIXELFORMATDESCRIPTOR
	{
		public ushort nSize, nVersion;
		public uint dwFlags;
		public byte iPixelType, cColorBits, cRedBits, cRedShift, cGreenBits, cGreenShift, cBlueBits, cBlueShift;
		public byte cAlphaBits, cAlphaShift, cAccumBits, cAccumRedBits, cAccumGreenBits, cAccumBlueBits, cAccumAlphaBits;
		public byte cDepthBits, cStencilBits, cAuxBuffers, iLayerType, bReserved;
		public uint dwLayerMask, dwVisibleMask, dwDamageMask;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct tagTEXTMETRICA
	{
		public int tmHeight, tmAscent, tmDescent, tmInternalLeading, tmExternalLeading, tmAveCharWidth, tmMaxCharWidth;
		public int tmWeight, tmOverhang, tmDigitizedAspectX, tmDigitizedAspectY;
		public byte tmFirstChar, tmLastChar, tmDefaultChar, tmBreakChar, tmItalic, tmUnderlined, tmStruckOut, tmPitchAndFamily, tmCharSet;
	}

	/// <summary>
	/// biSize must hold the header size; a positive biHeight stores rows bottom-up and a negative
	/// one top-down.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagBITMAPINFOHEADER
	{
		public uint biSize;
		public int biWidth, biHeight;
		public ushort biPlanes, biBitCount;
		public uint biCompression, biSizeImage;
		public int biXPelsPerMeter, biYPelsPerMeter;
		public uint biClrUsed, biClrImportant;
	}

	/// <summary>
	/// Blue comes first, the byte order of a colour entry in a DIB.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagRGBQUAD
	{
		public byte rgbBlue, rgbGreen, rgbRed, rgbReserved;
	}

	/// <summary>
	/// Declared with one colour entry as in Win32; a colour table is allocated past the end.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagBITMAPINFO
	{
		public tagBITMAPINFOHEADER bmiHeader;
		public tagRGBQUAD bmiColors;
	}

	/// <summary>
	/// A palette passed to CreatePalette carries palVersion 0x300, and palNumEntries counts the
	/// entries laid out from palPalEntry onward.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagPALETTEENTRY
	{
		public byte peRed, peGreen, peBlue, peFlags;
	}

	/// <summary>
	/// Declared with one entry as in Win32; the other entries are allocated past the end.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct tagLOGPALETTE
	{
		public ushort palVersion, palNumEntries;
		public tagPALETTEENTRY palPalEntry;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct tagPOINT
	{
		public int x, y;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct tagRECT
	{
		public int left, top, right, bottom;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct tagSIZE
	{
		public int cx, cy;
	}

	[StructLayout(LayoutKind.Sequential)]
	public struct tagKERNINGPAIR
	{
		/// <summary>
		/// iKernAmount is the spacing, in logical units, added when wFirst is followed by wSecond.
		/// </summary>
		public ushort wFirst, wSecond;
		public int iKernAmount;
	}

	/// <summary>
	/// lpfnWndProc holds a native function pointer, for example one made by
	/// Marshal.GetFunctionPointerForDelegate, and the delegate behind it has to outlive the
	/// registered class.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public unsafe struct tagWNDCLASSA
	{
		public uint style;
		public void* lpfnWndProc;
		public int cbClsExtra, cbWndExtra;
		public HINSTANCE__* hInstance;
		public HICON__* hIcon;
		public HICON__* hCursor;
		public void* hbrBackground;
		public sbyte* lpszMenuName;
		public sbyte* lpszClassName;
	}
}
