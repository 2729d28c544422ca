/*
 * Declares the native Win32 GDI, window and OpenGL/GLU entry points that the GL graphics code
 * calls, and adds small pointer-based helpers over the internal color, vector, plane and
 * sphere-segment structs. The helpers work in place on memory the caller owns. Many of them write
 * through their first pointer argument, and several return that same pointer so calls can be
 * nested in an expression. EmitVertex, EmitNormal and EmitColor pass struct fields straight to the
 * immediate-mode glVertex3f, glNormal3f and glColor3f calls, so they only take effect while a GL
 * context is current on the calling thread. DrawSphereSegment splits a segment's U range into
 * strips and passes each strip to DrawSphereStrip.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Security;
using System.Security.Permissions;

using Color = System.Drawing.Color;
using PointF = System.Drawing.PointF;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;
using RectangleF = System.Drawing.RectangleF;
using System.Drawing;
using System.Windows.Forms;

using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;


namespace Xceed.Chart.GraphicsGL
{
	internal partial class Module1
	{
		/// <summary>
		/// Every import in this class carries SuppressUnmanagedCodeSecurity, which skips the
		/// code-access security stack walk on each call. Handle parameters are typed as pointers to
		/// opaque structs such as HDC__ and HWND__, so the compiler keeps device contexts, windows
		/// and GL contexts apart. Winapi is the platform default convention, which is StdCall on
		/// 32-bit Windows, so it matches the StdCall imports further down. With ExactSpelling false
		/// and CharSet.Ansi, the runtime may also look up an "A"-suffixed name if the exact one is
		/// not found.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "DeleteObject", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int DeleteObject(void* p0);

		/// <summary>
		/// Used to free device contexts that CreateCompatibleDC creates. A DC obtained from GetDC
		/// is handed back with ReleaseDC instead, and mixing the two up leaks the handle or frees
		/// the wrong thing.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "DeleteDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int DeleteDC(HDC__* p0);

		/// <summary>
		/// Returns the object that was previously selected into the DC. Per Win32 rules, that
		/// object should be selected back before the DC is deleted, or before the newly selected
		/// bitmap is freed with DeleteObject.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "SelectObject", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void* SelectObject(HDC__* p0, void* p1);

		/// <summary>
		/// Binds a GL rendering context to the DC for the calling thread. Every gl* and glu* call
		/// below acts on whichever context is current on the thread that makes the call. Passing a
		/// null context releases the current one.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "wglMakeCurrent", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int wglMakeCurrent(HDC__* p0, HGLRC__* p1);

		/// <summary>
		/// Blocks until all GL commands already issued have finished. glFlush, by contrast, only
		/// pushes them to the driver without waiting. Code that reads finished pixels, such as
		/// glReadPixels followed by a GDI copy, relies on the blocking behaviour.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glFinish", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		public static extern void glFinish();

		/// <summary>
		/// Must use the same window handle that was passed to GetDC for this DC.
		/// </summary>
		[DllImport("user32", EntryPoint = "ReleaseDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int ReleaseDC(HWND__* p0, HDC__* p1);

		/// <summary>
		/// The second argument is a Win32 capability index, and the result is the value of that
		/// capability for the device.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetDeviceCaps", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int GetDeviceCaps(HDC__* p0, int p1);

		[DllImport("user32", EntryPoint = "GetDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HDC__* GetDC(HWND__* p0);

		/// <summary>
		/// The fourth argument receives a pointer to the bitmap's pixel memory. GDI owns that
		/// memory, and it stays valid until the returned bitmap is freed with DeleteObject.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "CreateDIBSection", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HBITMAP__* CreateDIBSection(HDC__* p0, tagBITMAPINFO* p1, uint p2, void** p3, void* p4, uint p5);

		/// <summary>
		/// Reads a rectangle from the buffer chosen by glReadBuffer into the memory at the last
		/// argument. GL counts rows from the bottom-left corner, so the first row written is the
		/// bottom row of the region. The destination must be large enough for width × height pixels
		/// in the given format and type, with each row padded to the alignment set through
		/// glPixelStorei.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glReadPixels", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glReadPixels(int p0, int p1, int p2, int p3, uint p4, uint p5, void* p6);

		[DllImport("opengl32", EntryPoint = "glReadBuffer", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		public static extern void glReadBuffer(uint p0);

		[DllImport("gdi32", EntryPoint = "CreateCompatibleDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HDC__* CreateCompatibleDC(HDC__* p0);

		/// <summary>
		/// The last argument is the raster operation code, which decides how source and destination
		/// pixels are combined.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "BitBlt", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int BitBlt(HDC__* p0, int p1, int p2, int p3, int p4, HDC__* p5, int p6, int p7, uint p8);

		/// <summary>
		/// SetViewportOrgEx and SetWindowOrgEx move the DC's coordinate origin. The pointer
		/// argument, when not null, receives the previous origin.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "SetViewportOrgEx", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SetViewportOrgEx(HDC__* p0, int p1, int p2, tagPOINT* p3);

		[DllImport("gdi32", EntryPoint = "SetWindowOrgEx", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SetWindowOrgEx(HDC__* p0, int p1, int p2, tagPOINT* p3);

		/// <summary>
		/// Restores a state saved by SaveDC. Passing a negative value restores relative to the most
		/// recent save, so each SaveDC should be matched by one RestoreDC.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "RestoreDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int RestoreDC(HDC__* p0, int p1);

		[DllImport("gdi32", EntryPoint = "SaveDC", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SaveDC(HDC__* p0);

		/// <summary>
		/// The DC must already have a pixel format set through ChoosePixelFormat and
		/// SetPixelFormat, or context creation fails and returns null. The usual order is
		/// ChoosePixelFormat, then SetPixelFormat, then wglCreateContext, then wglMakeCurrent.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "wglCreateContext", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HGLRC__* wglCreateContext(HDC__* p0);

		[DllImport("opengl32", EntryPoint = "glTranslatef", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glTranslatef(float p0, float p1, float p2);

		/// <summary>
		/// Multiplies the current matrix by a viewing transform built from eye, centre and up
		/// vectors, three doubles each. It is normally called after glMatrixMode selects the
		/// modelview matrix and glLoadIdentity resets it.
		/// </summary>
		[DllImport("glu32", EntryPoint = "gluLookAt", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void gluLookAt(double p0, double p1, double p2, double p3, double p4, double p5, double p6, double p7, double p8);

		[DllImport("opengl32", EntryPoint = "glLoadIdentity", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glLoadIdentity();

		[DllImport("opengl32", EntryPoint = "glMatrixMode", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glMatrixMode(uint p0);

		[DllImport("opengl32", EntryPoint = "glRotatef", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glRotatef(float p0, float p1, float p2, float p3);

		/// <summary>
		/// Reads 16 floats in column-major order and multiplies them into the current matrix. The
		/// pointer must address all 16 values.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glMultMatrixf", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glMultMatrixf(float* p0);

		[DllImport("opengl32", EntryPoint = "glScalef", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glScalef(float p0, float p1, float p2);

		[DllImport("opengl32", EntryPoint = "glOrtho", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glOrtho(double p0, double p1, double p2, double p3, double p4, double p5);

		/// <summary>
		/// glGetIntegerv and glGetDoublev write as many values as the queried state holds. For
		/// example, the viewport query writes 4 ints and a matrix query writes 16 doubles, so the
		/// buffer must be at least that large.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glGetIntegerv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glGetIntegerv(uint p0, int* p1);

		[DllImport("opengl32", EntryPoint = "glGetDoublev", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glGetDoublev(uint p0, double* p1);

		/// <summary>
		/// Maps an object-space point to window coordinates using a 16-double modelview matrix, a
		/// 16-double projection matrix and a 4-int viewport, and writes x, y and depth to the last
		/// three pointers. It returns nonzero on success. gluUnProject below performs the inverse
		/// mapping with the same matrix and viewport arguments.
		/// </summary>
		[DllImport("glu32", EntryPoint = "gluProject", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int gluProject(double p0, double p1, double p2, double* p3, double* p4, int* p5, double* p6, double* p7, double* p8);

		/// <summary>
		/// Each glPopMatrix must match an earlier glPushMatrix on the same matrix stack. An
		/// unbalanced pop or push leaves every later transform wrong.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glPopMatrix", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glPopMatrix();

		[DllImport("opengl32", EntryPoint = "glPushMatrix", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glPushMatrix();

		/// <summary>
		/// GL booleans are passed as bytes, with 0 for false and 1 for true. The same applies to
		/// glDepthMask and to the return value of glIsEnabled.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glColorMask", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glColorMask(byte p0, byte p1, byte p2, byte p3);

		[DllImport("opengl32", EntryPoint = "glDepthMask", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDepthMask(byte p0);

		/// <summary>
		/// Returns a class atom, or 0 on failure. A class name can only be registered once per
		/// module instance, so registering it again fails.
		/// </summary>
		[DllImport("user32", EntryPoint = "RegisterClassA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern ushort RegisterClassA(tagWNDCLASSA* p0);

		/// <summary>
		/// The second argument is either a pointer to an ANSI resource name or a numeric resource
		/// identifier passed in the pointer's place.
		/// </summary>
		[DllImport("user32", EntryPoint = "LoadCursorA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HICON__* LoadCursorA(HINSTANCE__* p0, sbyte* p1);

		/// <summary>
		/// Client-state arrays enabled here are read by glDrawArrays. Each enabled array needs a
		/// pointer set through glVertexPointer, glNormalPointer or glTexCoordPointer before
		/// drawing.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glEnableClientState", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glEnableClientState(uint p0);

		[DllImport("opengl32", EntryPoint = "glBlendFunc", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glBlendFunc(uint p0, uint p1);

		[DllImport("opengl32", EntryPoint = "glHint", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glHint(uint p0, uint p1);

		[DllImport("opengl32", EntryPoint = "glCullFace", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glCullFace(uint p0);

		[DllImport("opengl32", EntryPoint = "glFrontFace", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glFrontFace(uint p0);

		[DllImport("opengl32", EntryPoint = "glDepthFunc", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDepthFunc(uint p0);

		[DllImport("opengl32", EntryPoint = "glEnable", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glEnable(uint p0);

		[DllImport("opengl32", EntryPoint = "glClearDepth", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glClearDepth(double p0);

		[DllImport("opengl32", EntryPoint = "glDisableClientState", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDisableClientState(uint p0);

		[DllImport("opengl32", EntryPoint = "glDisable", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDisable(uint p0);

		/// <summary>
		/// Pushes queued commands to the driver without waiting for them to complete.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glFlush", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glFlush();

		/// <summary>
		/// Operates on the accumulation buffer, which exists only if the chosen pixel format
		/// requested one.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glAccum", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glAccum(uint p0, float p1);

		[DllImport("opengl32", EntryPoint = "glClear", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glClear(uint p0);

		/// <summary>
		/// The first argument repeats each bit of the 16-bit pattern that many times. The pattern
		/// only has an effect while line stippling is enabled through glEnable.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glLineStipple", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glLineStipple(int p0, ushort p1);

		[DllImport("opengl32", EntryPoint = "glLineWidth", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glLineWidth(float p0);

		[DllImport("opengl32", EntryPoint = "glTexParameteri", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glTexParameteri(uint p0, uint p1, int p2);

		/// <summary>
		/// The pointer must address as many floats as the material parameter needs, for example 4
		/// for a color.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glMaterialfv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glMaterialfv(uint p0, uint p1, float* p2);

		[DllImport("opengl32", EntryPoint = "glColor4f", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glColor4f(float p0, float p1, float p2, float p3);

		[DllImport("opengl32", EntryPoint = "glColor4fv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glColor4fv(float* p0);

		/// <summary>
		/// Shifts the depth of polygon fragments by factor × slope + units. It only applies to
		/// polygon modes whose offset has been enabled with glEnable.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glPolygonOffset", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glPolygonOffset(float p0, float p1);

		[DllImport("opengl32", EntryPoint = "glLightf", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glLightf(uint p0, uint p1, float p2);

		/// <summary>
		/// The float array must hold as many values as the light parameter needs, for example 4 for
		/// a position or a color.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glLightfv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glLightfv(uint p0, uint p1, float* p2);

		/// <summary>
		/// Takes four doubles A, B, C and D describing the plane Ax + By + Cz + D = 0. GL
		/// transforms the plane by the modelview matrix that is current when this is called.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glClipPlane", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glClipPlane(uint p0, double* p1);

		[DllImport("opengl32", EntryPoint = "glLightModeli", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glLightModeli(uint p0, int p1);

		[DllImport("opengl32", EntryPoint = "glIsEnabled", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern byte glIsEnabled(uint p0);

		[DllImport("opengl32", EntryPoint = "glClearColor", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glClearColor(float p0, float p1, float p2, float p3);

		/// <summary>
		/// Given window x, y and depth plus the same matrices and viewport used by gluProject,
		/// writes the object-space point to the last three pointers and returns nonzero on success.
		/// </summary>
		[DllImport("glu32", EntryPoint = "gluUnProject", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int gluUnProject(double p0, double p1, double p2, double* p3, double* p4, int* p5, double* p6, double* p7, double* p8);

		[DllImport("opengl32", EntryPoint = "glColor3f", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glColor3f(float p0, float p1, float p2);

		[DllImport("opengl32", EntryPoint = "glLightModelfv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glLightModelfv(uint p0, float* p1);

		/// <summary>
		/// GetPaletteEntries, CreatePalette, RealizePalette and SelectPalette manage logical
		/// palettes, which only matter when the display or bitmap uses indexed color.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetPaletteEntries", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern uint GetPaletteEntries(HPALETTE__* p0, uint p1, uint p2, tagPALETTEENTRY* p3);

		/// <summary>
		/// The object size passed in must match the structure that the pointer addresses, and the
		/// return value is the number of bytes written.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetObjectA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int GetObjectA(void* p0, int p1, void* p2);

		[DllImport("gdi32", EntryPoint = "CreatePalette", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HPALETTE__* CreatePalette(tagLOGPALETTE* p0);

		[DllImport("gdi32", EntryPoint = "RealizePalette", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern uint RealizePalette(HDC__* p0);

		[DllImport("gdi32", EntryPoint = "SelectPalette", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HPALETTE__* SelectPalette(HDC__* p0, HPALETTE__* p1, int p2);

		/// <summary>
		/// Sets color-table entries of the DIB section currently selected into the DC. It only
		/// applies to DIBs with 8 bits per pixel or fewer.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "SetDIBColorTable", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern uint SetDIBColorTable(HDC__* p0, uint p1, uint p2, tagRGBQUAD* p3);

		/// <summary>
		/// The context should not be current on any thread when it is deleted, so wglMakeCurrent
		/// with a null context normally comes first.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "wglDeleteContext", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int wglDeleteContext(HGLRC__* p0);

		[DllImport("opengl32", EntryPoint = "glViewport", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glViewport(int p0, int p1, int p2, int p3);

		/// <summary>
		/// Returns a COLORREF whose low byte is red, followed by green and then blue.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetPixel", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern uint GetPixel(HDC__* p0, int p1, int p2);

		[DllImport("gdi32", EntryPoint = "SetPixelFormat", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SetPixelFormat(HDC__* p0, int p1, tagPIXELFORMATDESCRIPTOR* p2);

		/// <summary>
		/// DescribePixelFormat fills the descriptor for a format index and returns the highest
		/// index available. The third argument is the size of the descriptor structure.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "DescribePixelFormat", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int DescribePixelFormat(HDC__* p0, int p1, uint p2, tagPIXELFORMATDESCRIPTOR* p3);

		[DllImport("gdi32", EntryPoint = "ChoosePixelFormat", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int ChoosePixelFormat(HDC__* p0, tagPIXELFORMATDESCRIPTOR* p1);

		/// <summary>
		/// Draws from the client arrays enabled by glEnableClientState and set by the pointer calls
		/// below. Memory handed to those pointer calls must stay fixed and alive until the draw
		/// call that reads it returns.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glDrawArrays", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDrawArrays(uint p0, int p1, int p2);

		[DllImport("opengl32", EntryPoint = "glTexCoordPointer", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glTexCoordPointer(int p0, uint p1, int p2, void* p3);

		[DllImport("opengl32", EntryPoint = "glNormalPointer", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glNormalPointer(uint p0, int p1, void* p2);

		[DllImport("opengl32", EntryPoint = "glVertexPointer", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glVertexPointer(int p0, uint p1, int p2, void* p3);

		/// <summary>
		/// Declared here with 32-bit wParam and lParam values, and the result is passed back as an
		/// int.
		/// </summary>
		[DllImport("user32", EntryPoint = "SendMessageA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SendMessageA(HWND__* p0, uint p1, uint p2, int p3);

		[DllImport("user32", EntryPoint = "InvalidateRect", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int InvalidateRect(HWND__* p0, tagRECT* p1, int p2);

		[DllImport("user32", EntryPoint = "SetCapture", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HWND__* SetCapture(HWND__* p0);

		[DllImport("user32", EntryPoint = "ReleaseCapture", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		public static extern int ReleaseCapture();

		/// <summary>
		/// Presents the back buffer. It only has an effect when the DC's pixel format is double
		/// buffered.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "SwapBuffers", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SwapBuffers(HDC__* p0);

		[DllImport("user32", EntryPoint = "MoveWindow", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int MoveWindow(HWND__* p0, int p1, int p2, int p3, int p4, int p5);

		/// <summary>
		/// Sets the row alignment and other packing rules that glReadPixels, glTexImage2D and
		/// glTexSubImage2D use when they walk client memory.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glPixelStorei", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		public static extern void glPixelStorei(uint p0, int p1);

		[DllImport("user32", EntryPoint = "GetParent", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HWND__* GetParent(HWND__* p0);

		[DllImport("user32", EntryPoint = "DestroyWindow", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int DestroyWindow(HWND__* p0);

		[DllImport("user32", EntryPoint = "IsWindow", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int IsWindow(HWND__* p0);

		/// <summary>
		/// The second argument is a Win32 window-long index, and the return value is the previous
		/// value at that index.
		/// </summary>
		[DllImport("user32", EntryPoint = "SetWindowLongA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int SetWindowLongA(HWND__* p0, int p1, int p2);

		/// <summary>
		/// The class name and window title are null-terminated ANSI strings passed as sbyte
		/// pointers. The function returns null on failure.
		/// </summary>
		[DllImport("user32", EntryPoint = "CreateWindowExA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern HWND__* CreateWindowExA(uint p0, sbyte* p1, sbyte* p2, uint p3, int p4, int p5, int p6, int p7, HWND__* p8, HMENU__* p9, HINSTANCE__* p10, void* p11);

		[DllImport("gdi32", EntryPoint = "GetTextMetricsA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int GetTextMetricsA(HDC__* p0, tagTEXTMETRICA* p1);

		/// <summary>
		/// Declared as Ansi but takes a ushort pointer, so the UTF-16 text is passed as is with no
		/// string marshalling. The third argument is the number of characters, not bytes.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetTextExtentPoint32W", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern int GetTextExtentPoint32W(HDC__* p0, ushort* p1, int p2, tagSIZE* p3);

		/// <summary>
		/// With a null array, returns the total number of kerning pairs for the selected font. That
		/// count can be used to size the array before a second call.
		/// </summary>
		[DllImport("gdi32", EntryPoint = "GetKerningPairsA", CharSet = CharSet.Ansi, SetLastError = false, ExactSpelling = false, PreserveSig = true, CallingConvention = CallingConvention.Winapi), SuppressUnmanagedCodeSecurity]
		unsafe public static extern uint GetKerningPairsA(HDC__* p0, uint p1, tagKERNINGPAIR* p2);

		/// <summary>
		/// glGenTextures writes that many new texture names into the array, and glDeleteTextures
		/// frees the names given. Each name must be bound with glBindTexture before the image calls
		/// can act on it.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glDeleteTextures", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glDeleteTextures(int p0, uint* p1);

		/// <summary>
		/// Replaces a region of a texture image that glTexImage2D has already allocated. The region
		/// must fit inside that image.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glTexSubImage2D", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glTexSubImage2D(uint p0, int p1, int p2, int p3, int p4, int p5, uint p6, uint p7, void* p8);

		[DllImport("opengl32", EntryPoint = "glBindTexture", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glBindTexture(uint p0, uint p1);

		/// <summary>
		/// Allocates and fills a whole texture level. A null data pointer allocates storage without
		/// filling it.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glTexImage2D", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glTexImage2D(uint p0, int p1, int p2, int p3, int p4, int p5, uint p6, uint p7, void* p8);

		[DllImport("opengl32", EntryPoint = "glGenTextures", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glGenTextures(int p0, uint* p1);

		/// <summary>
		/// glTexGenfv and glTexGeni configure automatic generation of texture coordinates.
		/// Generation only applies to coordinates enabled through glEnable.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glTexGenfv", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		unsafe public static extern void glTexGenfv(uint p0, uint p1, float* p2);

		[DllImport("opengl32", EntryPoint = "glTexGeni", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glTexGeni(uint p0, uint p1, int p2);

		/// <summary>
		/// Immediate-mode vertex, normal, color and texture-coordinate calls only draw between
		/// glBegin and glEnd. A normal or texture coordinate set before a vertex applies to that
		/// vertex and to the ones after it.
		/// </summary>
		[DllImport("opengl32", EntryPoint = "glEnd", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glEnd();

		[DllImport("opengl32", EntryPoint = "glVertex3f", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glVertex3f(float p0, float p1, float p2);

		[DllImport("opengl32", EntryPoint = "glNormal3f", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glNormal3f(float p0, float p1, float p2);

		[DllImport("opengl32", EntryPoint = "glBegin", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glBegin(uint p0);

		[DllImport("opengl32", EntryPoint = "glDepthRange", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glDepthRange(double p0, double p1);

		[DllImport("opengl32", EntryPoint = "glPointSize", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glPointSize(float p0);

		[DllImport("opengl32", EntryPoint = "glTexCoord2f", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true, PreserveSig = true, CallingConvention = CallingConvention.StdCall), SuppressUnmanagedCodeSecurity]
		public static extern void glTexCoord2f(float p0, float p1);

		/// <summary>
		/// Writes no fields and returns the pointer it was given, so the fields keep whatever the
		/// caller's memory already held.
		/// </summary>
		unsafe public static GLColorConverter* InitColorConverter(GLColorConverter* converter)
		{
			return converter;
		}

		/// <summary>
		/// Sets all four channels to 0. It does the same as the parameterless InitColor overload
		/// but returns nothing.
		/// </summary>
		public static unsafe void ZeroColor(GLInternalColor* color)
		{
			color->Red = 0f;
			color->Green = 0f;
			color->Blue = 0f;
			color->Alpha = 0f;
		}

		/// <summary>
		/// Keeps a channel within 0 to 255. For example, -3 becomes 0, 300 becomes 255 and 128
		/// stays 128. A NaN passes through unchanged, because both comparisons are false for NaN.
		/// </summary>
		public static float ClampColorChannel(float fValue)
		{
			if (fValue < 0f)
			{
				fValue = 0f;
			}
			else if (fValue > 255f)
			{
				fValue = 255f;
			}
			return fValue;
		}

		/// <summary>
		/// Zeroes every channel and returns the same pointer, so the result can be passed straight
		/// into another call.
		/// </summary>
		unsafe public static GLInternalColor* InitColor(GLInternalColor* color)
		{
			color->Red = 0f;
			color->Green = 0f;
			color->Blue = 0f;
			color->Alpha = 0f;
			return color;
		}

		/// <summary>
		/// Stores the four channels as given, with no clamping, and returns the same pointer.
		/// </summary>
		unsafe public static GLInternalColor* InitColor(GLInternalColor* color, float Red, float Green, float Blue, float Alpha)
		{
			color->Red = Red;
			color->Green = Green;
			color->Blue = Blue;
			color->Alpha = Alpha;
			return color;
		}

		/// <summary>
		/// Copies x, y and z from a managed Vector into the unmanaged struct.
		/// </summary>
		public static unsafe void SetVector(GLInternalVector* vector, ref Vector rFrom)
		{
			vector->x = rFrom.x;
			vector->y = rFrom.y;
			vector->z = rFrom.z;
		}

		/// <summary>
		/// Writes no fields and returns the pointer it was given.
		/// </summary>
		unsafe public static GLJitterOffsetManager* InitJitterOffsetManager(GLJitterOffsetManager* manager)
		{
			return manager;
		}

		/// <summary>
		/// Computes a single gray level from the magnitude of the RGB triple and writes it to all
		/// three outputs. Each byte product is promoted to int, so the sum of squares cannot
		/// overflow; the most it can reach is 3 × 65025 = 195075. The float result is truncated to
		/// uint and masked to its low 8 bits. For example, black (0, 0, 0) gives 0 in every
		/// channel.
		/// </summary>
		public static unsafe void ToGrayScale(byte nRed, byte nGreen, byte nBlue, byte* nGSRed, byte* nGSGreen, byte* nGSBlue)
		{
			byte gray = (byte)((uint)((float)Math.Sqrt(nBlue * nBlue + nGreen * nGreen + nRed * nRed) * 0.0022641197f * 255f) & 255u);
			*nGSRed = gray;
			*nGSGreen = gray;
			*nGSBlue = *nGSRed;
		}

		/// <summary>
		/// Forwards to the ANSI GetObjectA entry point.
		/// </summary>
		unsafe public static int GetObject(void* h, int c, void* pv)
		{
			return Module1.GetObjectA(h, c, pv);
		}

		/// <summary>
		/// Writes no fields and returns the pointer it was given. SetPlane fills in the
		/// coefficients.
		/// </summary>
		unsafe public static GLPlane* InitPlane(GLPlane* plane)
		{
			return plane;
		}

		/// <summary>
		/// Builds the plane Ax + By + Cz + D = 0 from a normal and a point on the plane, so D =
		/// -(normal · point). For example, normal (0, 0, 1) and point (2, 3, 5) give A = 0, B = 0,
		/// C = 1 and D = -5. The normal is not normalized here.
		/// </summary>
		unsafe public static void SetPlane(GLPlane* plane, GLInternalVector* vecNormal, GLInternalVector* vecPoint)
		{
			plane->A = vecNormal->x;
			plane->B = vecNormal->y;
			float normalZ = vecNormal->z;
			plane->C = normalZ;
			// D reads A and B back from the plane after they have been stored, which gives the
			// same result as using the normal's x and y directly.
			plane->D = -(vecPoint->z * normalZ + vecPoint->y * plane->B + vecPoint->x * plane->A);
		}

		/// <summary>
		/// Forwards to the ANSI SendMessageA entry point with unchanged arguments.
		/// </summary>
		unsafe public static int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam)
		{
			return Module1.SendMessageA(hWnd, Msg, wParam, lParam);
		}

		/// <summary>
		/// Forwards to the ANSI GetTextMetricsA entry point, which fills the ANSI text-metric
		/// structure for the font selected into the DC.
		/// </summary>
		unsafe public static int GetTextMetrics(HDC__* hdc, tagTEXTMETRICA* lptm)
		{
			return Module1.GetTextMetricsA(hdc, lptm);
		}

		public static unsafe void SetVector(GLInternalVector* vector, float x, float y, float z)
		{
			vector->x = x;
			vector->y = y;
			vector->z = z;
		}

		/// <summary>
		/// Sets x, y and z to 0.
		/// </summary>
		public static unsafe void ZeroVector(GLInternalVector* vector)
		{
			vector->x = 0f;
			vector->y = 0f;
			vector->z = 0f;
		}

		/// <summary>
		/// Copies the source into the target and returns the target. Passing the same pointer twice
		/// is harmless, because each field is read before it is written.
		/// </summary>
		unsafe public static GLInternalVector* CopyVector(GLInternalVector* vector, GLInternalVector* rSource)
		{
			vector->x = rSource->x;
			vector->y = rSource->y;
			vector->z = rSource->z;
			return vector;
		}

		/// <summary>
		/// Adds the second vector into the first, component by component. For example, (1, 2, 3)
		/// plus (4, 5, 6) leaves (5, 7, 9) in the first vector. Returns the first pointer.
		/// </summary>
		unsafe public static GLInternalVector* AddVector(GLInternalVector* vector, GLInternalVector* rWith)
		{
			vector->x = rWith->x + vector->x;
			vector->y = rWith->y + vector->y;
			vector->z = rWith->z + vector->z;
			return vector;
		}

		/// <summary>
		/// Returns the Euclidean length. For example, (3, 4, 0) gives 5.
		/// </summary>
		unsafe public static float VectorLength(GLInternalVector* vector)
		{
			return (float)Math.Sqrt((double)(vector->x * vector->x + vector->y * vector->y + vector->z * vector->z));
		}

		/// <summary>
		/// Rescales the vector to length fUnitLength while keeping its direction. For example, (3,
		/// 4, 0) with length 10 becomes (6, 8, 0). A zero vector is left unchanged rather than
		/// divided by zero. A negative fUnitLength flips the direction.
		/// </summary>
		public static unsafe void NormalizeVector(GLInternalVector* vector, float fUnitLength)
		{
			float fLengthSquared = vector->x * vector->x + vector->y * vector->y + vector->z * vector->z;
			float fLength = (float)Math.Sqrt(fLengthSquared);
			if (fLength != 0f)
			{
				float fInverseLength = 1f / fLength;
				vector->x = vector->x * fUnitLength * fInverseLength;
				vector->y = fUnitLength * vector->y * fInverseLength;
				vector->z = fUnitLength * vector->z * fInverseLength;
			}
		}

		/// <summary>
		/// Writes A, B, C and D in that order. The destination must hold at least 4 floats.
		/// </summary>
		public static unsafe void GetPlaneValues(GLPlane* plane, float* arrValues)
		{
			arrValues[0] = plane->A;
			arrValues[1] = plane->B;
			arrValues[2] = plane->C;
			arrValues[3] = plane->D;
		}

		/// <summary>
		/// Sets only x and y; z keeps its previous value.
		/// </summary>
		public static unsafe void SetVectorXY(GLInternalVector* vector, float x, float y)
		{
			vector->x = x;
			vector->y = y;
		}

		/// <summary>
		/// Sends the vector as a GL vertex, so it must be called between glBegin and glEnd.
		/// </summary>
		public static unsafe void EmitVertex(GLInternalVector* vector)
		{
			Module1.glVertex3f(vector->x, vector->y, vector->z);
		}

		/// <summary>
		/// Sets the current GL normal, which applies to the vertices emitted after it.
		/// </summary>
		public static unsafe void EmitNormal(GLInternalVector* vector)
		{
			Module1.glNormal3f(vector->x, vector->y, vector->z);
		}

		/// <summary>
		/// Stores vA × vB in the output. For example, vA = (1, 0, 0) and vB = (0, 1, 0) give x =
		/// 0·0 − 0·1 = 0, y = 0·0 − 1·0 = 0 and z = 1·1 − 0·0 = 1, that is (0, 0, 1). The output
		/// must not be the same struct as vA or vB, because x is written before y and z read the
		/// inputs.
		/// </summary>
		public static unsafe void CrossProduct(GLInternalVector* vector, GLInternalVector* vA, GLInternalVector* vB)
		{
			vector->x = vB->z * vA->y - vA->z * vB->y;
			vector->y = vA->z * vB->x - vA->x * vB->z;
			vector->z = vA->x * vB->y - vB->x * vA->y;
		}

		/// <summary>
		/// Scales the vector to unit length. For example, (0, 3, 4) becomes (0, 0.6, 0.8). A
		/// zero-length vector is left as it is.
		/// </summary>
		public static unsafe void NormalizeVector(GLInternalVector* vector)
		{
			float fLengthSquared = vector->x * vector->x + vector->y * vector->y + vector->z * vector->z;
			float fLength = (float)Math.Sqrt(fLengthSquared);
			if (fLength != 0f)
			{
				float fInverseLength = 1f / fLength;
				vector->x = fInverseLength * vector->x;
				vector->y = fInverseLength * vector->y;
				vector->z = fInverseLength * vector->z;
			}
		}

		/// <summary>
		/// Reports texture coordinates as present only when both U and V are nonzero. A coordinate
		/// of exactly 0 on either axis therefore counts as absent.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		unsafe public static bool HasUV(GLIntersectedPrimitiveInfo* info)
		{
			return info->U != 0f && info->V != 0f;
		}

		/// <summary>
		/// Same test as HasUV, applied to the Ut and Vt pair.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		unsafe public static bool HasUtVt(GLIntersectedPrimitiveInfo* info)
		{
			return info->Ut != 0f && info->Vt != 0f;
		}

		/// <summary>
		/// Rotates the vector about the Z axis by fAngle radians, in place, and leaves z untouched.
		/// The new x is held in a local because the new y still needs the original x. For example,
		/// (1, 0, z) rotated by π/2 becomes about (0, 1, z).
		/// </summary>
		public static unsafe void RotateVectorZ(GLInternalVector* vector, float fAngle)
		{
			float fCos = (float)Math.Cos(fAngle);
			float fSin = (float)Math.Sin(fAngle);
			float fNewX = vector->x * fCos - vector->y * fSin;
			vector->y = vector->y * fCos + vector->x * fSin;
			vector->x = fNewX;
		}

		/// <summary>
		/// Writes v rotated about Z by fAngle radians into the output and copies z across. The
		/// output must be a different struct from v, because x is written before y reads v's x. The
		/// other overload handles rotation in place.
		/// </summary>
		public static unsafe void RotateVectorZ(GLInternalVector* vector, GLInternalVector* v, float fAngle)
		{
			float fCos = (float)Math.Cos(fAngle);
			float fSin = (float)Math.Sin(fAngle);
			vector->x = v->x * fCos - v->y * fSin;
			vector->y = v->y * fCos + v->x * fSin;
			vector->z = v->z;
		}

		/// <summary>
		/// Multiplies each component by fMul and returns the same pointer. For example, (1, 2, 3)
		/// scaled by 2 becomes (2, 4, 6).
		/// </summary>
		unsafe public static GLInternalVector* ScaleVector(GLInternalVector* vector, float fMul)
		{
			vector->x *= fMul;
			vector->y *= fMul;
			vector->z *= fMul;
			return vector;
		}

		/// <summary>
		/// SetSegmentAnglesU and SetSegmentAnglesV only store the range limits. DrawSphereSegment
		/// reads AngleStartU and AngleEndU when it walks the U range.
		/// </summary>
		public static unsafe void SetSegmentAnglesU(GLSphereSegment* segment, float fStart, float fEnd)
		{
			segment->AngleStartU = fStart;
			segment->AngleEndU = fEnd;
		}

		public static unsafe void SetSegmentAnglesV(GLSphereSegment* segment, float fStart, float fEnd)
		{
			segment->AngleStartV = fStart;
			segment->AngleEndV = fEnd;
		}

		/// <summary>
		/// Walks the U range in steps of fIncrementAngle and hands each strip to DrawSphereStrip. The final call
		/// always closes the range exactly at AngleEndU, so a last, shorter strip is still drawn.
		/// Worked example: start 0, end 1, step 0.3 gives the strips (0, 0.3), (0.3, 0.6), (0.6,
		/// 0.9) and (0.9, 1). If start + step is already at or past the end, only the single strip
		/// from start to AngleEndU is drawn.
		/// </summary>
		public static unsafe void DrawSphereSegment(GLSphereSegment* segment, float fIncrementAngle)
		{
			float fBeginU = segment->AngleStartU;
			float fEndU = fBeginU + fIncrementAngle;
			// fIncrementAngle must be positive. If it is zero or negative while start is below
			// end, fEndU never reaches AngleEndU and the loop does not terminate.
			if (fEndU < segment->AngleEndU)
			{
				do
				{
					Module1.DrawSphereStrip(segment, fIncrementAngle, fBeginU, fEndU);
					fBeginU = fEndU;
					fEndU = fEndU + fIncrementAngle;
				}
				while (fEndU < segment->AngleEndU);
			}
			// When start is already at or past AngleEndU, this is the only call made, and it
			// passes the range exactly as stored.
			Module1.DrawSphereStrip(segment, fIncrementAngle, fBeginU, segment->AngleEndU);
		}

		/// <summary>
		/// Passes only red, green and blue. glColor3f sets alpha to 1, so the color's Alpha field
		/// has no effect here.
		/// </summary>
		public static unsafe void EmitColor(GLInternalColor* color)
		{
			Module1.glColor3f(color->Red, color->Green, color->Blue);
		}
	}
}
