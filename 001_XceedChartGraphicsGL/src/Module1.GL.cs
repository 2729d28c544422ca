using System;
using System.Runtime.InteropServices;
using System.Security;

namespace Xceed.Chart.GraphicsGL
{
	internal partial class Module1
	{
		public const uint GL_POINTS = 0;
		public const uint GL_LINES = 1;
		public const uint GL_LINE_LOOP = 2;
		public const uint GL_TRIANGLES = 4;
		public const uint GL_TRIANGLE_FAN = 6;
		public const uint GL_QUADS = 7;

		/// <summary>
		/// Default handling of the messages that the GL child window does not handle itself.
		/// </summary>
		[DllImport("user32", EntryPoint = "DefWindowProcA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int DefWindowProcA(HWND__* p0, uint p1, uint p2, int p3);

		/// <summary>
		/// Draws the strip of a unit sphere between longitudes fBeginU and fEndU as one quad strip
		/// that walks the latitudes AngleStartV..AngleEndV in steps of fIncrementAngle, the last step
		/// ending exactly at AngleEndV. Normals are the unit positions, and the faces wind
		/// counterclockwise seen from outside. Centre and size come from the current transform.
		/// </summary>
		public static unsafe void DrawSphereStrip(GLSphereSegment* segment, float fIncrementAngle, float fBeginU, float fEndU)
		{
			GLInternalVector vector;
			float fV = segment->AngleStartV;

			Module1.glBegin(8/*GL_QUAD_STRIP*/);
			while (true)
			{
				if (fV > segment->AngleEndV)
					fV = segment->AngleEndV;

				Module1.SetVector(&vector, (float)(Math.Cos(fV) * Math.Cos(fBeginU)), (float)Math.Sin(fV), (float)(-Math.Cos(fV) * Math.Sin(fBeginU)));
				Module1.EmitNormal(&vector);
				Module1.EmitVertex(&vector);
				Module1.SetVector(&vector, (float)(Math.Cos(fV) * Math.Cos(fEndU)), (float)Math.Sin(fV), (float)(-Math.Cos(fV) * Math.Sin(fEndU)));
				Module1.EmitNormal(&vector);
				Module1.EmitVertex(&vector);

				if (fV >= segment->AngleEndV)
					break;
				fV += fIncrementAngle;
			}
			Module1.glEnd();
		}
	}
}
