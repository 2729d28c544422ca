/*
 * Managed counterpart of the Win32 LOGFONTW structure for interop, with sequential layout keeping
 * native field order.
 */
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	[StructLayout (LayoutKind.Sequential, CharSet=CharSet.Unicode)] 
	internal class ManagedLOGFONT
	{
		public int lfHeight; 
		public int lfWidth; 
		public int lfEscapement; 
		public int lfOrientation; 
		public int lfWeight; 
		public byte lfItalic; 
		public byte lfUnderline; 
		public byte lfStrikeOut; 
		public byte lfCharSet; 
		public byte lfOutPrecision; 
		public byte lfClipPrecision; 
		public byte lfQuality; 
		public byte lfPitchAndFamily; 
		/// <summary>
		/// Marshalled inline as a fixed 32-character buffer, as LOGFONT's face name field requires.
		/// </summary>
		[MarshalAs (UnmanagedType.ByValTStr, SizeConst=32)] 
		public string lfFaceName;
	}
}
