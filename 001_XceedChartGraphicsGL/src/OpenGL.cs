/*
 * Three thin static facades over the OpenGL imports in Module1, plus an enum of primitive and type
 * values. Gl takes int constants and casts them to uint before each call, which leaves the
 * positive values declared here unchanged. GL and C_OpenGl pass uint modes straight through, so
 * their callers use Module1 constants or All values cast to uint. No member here keeps state of
 * its own; every call acts on whichever GL context is current.
 */
namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// OpenGL names as the device code writes them: int enums, byte booleans. Every function
	/// forwards to its import in Module1.
	/// </summary>
	internal sealed class Gl
	{
		/// <summary>
		/// These are bytes because GLboolean, taken by glDepthMask and glColorMask and returned by
		/// glIsEnabled, is one byte wide.
		/// </summary>
		public const byte GL_FALSE = 0;
		public const byte GL_TRUE = 1;
		/// <summary>
		/// Buffer bits are OR-ed into one glClear mask, e.g. GL_COLOR_BUFFER_BIT |
		/// GL_DEPTH_BUFFER_BIT is 0x4100.
		/// </summary>
		public const int GL_DEPTH_BUFFER_BIT = 0x0100;
		public const int GL_COLOR_BUFFER_BIT = 0x4000;
		/// <summary>
		/// GL_ACCUM shares 0x0100 with GL_DEPTH_BUFFER_BIT, and GL_LIGHT0 shares 0x4000 with
		/// GL_COLOR_BUFFER_BIT; each pair goes to a different parameter, so the call decides the
		/// meaning.
		/// </summary>
		public const int GL_ACCUM = 0x0100;
		public const int GL_LOAD = 0x0101;
		public const int GL_RETURN = 0x0102;
		public const int GL_SRC_ALPHA = 0x0302;
		public const int GL_ONE_MINUS_SRC_ALPHA = 0x0303;
		public const int GL_LEQUAL = 0x0203;
		public const int GL_FRONT_AND_BACK = 0x0408;
		public const int GL_BACK = 0x0405;
		public const int GL_CCW = 0x0901;
		public const int GL_POINT_SMOOTH = 0x0B10;
		public const int GL_LINE_SMOOTH = 0x0B20;
		public const int GL_LINE_STIPPLE = 0x0B24;
		public const int GL_CULL_FACE = 0x0B44;
		public const int GL_LIGHTING = 0x0B50;
		public const int GL_LIGHT_MODEL_TWO_SIDE = 0x0B52;
		public const int GL_LIGHT_MODEL_AMBIENT = 0x0B53;
		public const int GL_COLOR_MATERIAL = 0x0B57;
		public const int GL_DEPTH_TEST = 0x0B71;
		public const int GL_NORMALIZE = 0x0BA1;
		public const int GL_BLEND = 0x0BE2;
		public const int GL_PERSPECTIVE_CORRECTION_HINT = 0x0C50;
		public const int GL_LINE_SMOOTH_HINT = 0x0C52;
		public const int GL_TEXTURE_GEN_S = 0x0C60;
		public const int GL_TEXTURE_GEN_T = 0x0C61;
		public const int GL_MAX_LIGHTS = 0x0D31;
		public const int GL_MAX_TEXTURE_SIZE = 0x0D33;
		public const int GL_TEXTURE_2D = 0x0DE1;
		public const int GL_NICEST = 0x1102;
		public const int GL_AMBIENT = 0x1200;
		public const int GL_DIFFUSE = 0x1201;
		public const int GL_SPECULAR = 0x1202;
		public const int GL_POSITION = 0x1203;
		public const int GL_EMISSION = 0x1600;
		public const int GL_SHININESS = 0x1601;
		public const int GL_NEAREST = 0x2600;
		public const int GL_LINEAR = 0x2601;
		public const int GL_TEXTURE_MAG_FILTER = 0x2800;
		public const int GL_TEXTURE_MIN_FILTER = 0x2801;
		/// <summary>
		/// Further planes and lights count up from these bases, so light i is GL_LIGHT0 + i, e.g.
		/// 0x4002 for the third; glGetIntegerv with GL_MAX_LIGHTS reports how many there are.
		/// </summary>
		public const int GL_CLIP_PLANE0 = 0x3000;
		public const int GL_LIGHT0 = 0x4000;
		public const int GL_POLYGON_OFFSET_FILL = 0x8037;
		public const int GL_VERTEX_ARRAY = 0x8074;
		public const int GL_NORMAL_ARRAY = 0x8075;
		public const int GL_TEXTURE_COORD_ARRAY = 0x8078;

		/// <summary>
		/// Each wrapper converts to the unsigned GLenum the import expects; every constant above is
		/// positive, so the number passes unchanged.
		/// </summary>
		public static void glEnable(int cap) { Module1.glEnable((uint)cap); }
		public static void glDisable(int cap) { Module1.glDisable((uint)cap); }
		/// <summary>
		/// The result is the GLboolean byte, so compare it with GL_TRUE or GL_FALSE rather than
		/// treating it as a C# bool.
		/// </summary>
		public static byte glIsEnabled(int cap) { return Module1.glIsEnabled((uint)cap); }
		public static void glEnableClientState(int array) { Module1.glEnableClientState((uint)array); }
		public static void glDisableClientState(int array) { Module1.glDisableClientState((uint)array); }
		public static void glTexParameteri(int target, int pname, int param) { Module1.glTexParameteri((uint)target, (uint)pname, param); }
		public static void glDepthMask(byte flag) { Module1.glDepthMask(flag); }
		public static void glColorMask(byte red, byte green, byte blue, byte alpha) { Module1.glColorMask(red, green, blue, alpha); }
		public static void glClear(int mask) { Module1.glClear((uint)mask); }
		public static void glClearColor(float red, float green, float blue, float alpha) { Module1.glClearColor(red, green, blue, alpha); }
		public static void glClearDepth(double depth) { Module1.glClearDepth(depth); }
		public static void glColor3f(float red, float green, float blue) { Module1.glColor3f(red, green, blue); }
		public static void glColor4f(float red, float green, float blue, float alpha) { Module1.glColor4f(red, green, blue, alpha); }
		/// <summary>
		/// While GL_POLYGON_OFFSET_FILL is enabled, filled polygons move in depth by factor times
		/// their depth slope plus units times the smallest resolvable depth step.
		/// </summary>
		public static void glPolygonOffset(float factor, float units) { Module1.glPolygonOffset(factor, units); }
		public static void glFlush() { Module1.glFlush(); }
		public static void glFinish() { Module1.glFinish(); }
		public static void glPushMatrix() { Module1.glPushMatrix(); }
		public static void glPopMatrix() { Module1.glPopMatrix(); }
		public static void glTranslatef(float x, float y, float z) { Module1.glTranslatef(x, y, z); }
		public static void glScalef(float x, float y, float z) { Module1.glScalef(x, y, z); }
		public static void glRotatef(float angle, float x, float y, float z) { Module1.glRotatef(angle, x, y, z); }
		public static void glLineWidth(float width) { Module1.glLineWidth(width); }
		/// <summary>
		/// The 16-bit pattern is read from its low bit, each bit repeated factor times along the
		/// line, and only while GL_LINE_STIPPLE is enabled.
		/// </summary>
		public static void glLineStipple(int factor, ushort pattern) { Module1.glLineStipple(factor, pattern); }
		public static void glLightModeli(int pname, int param) { Module1.glLightModeli((uint)pname, param); }
		/// <summary>
		/// The pointer must reach as many floats as pname needs: four for GL_AMBIENT, GL_DIFFUSE,
		/// GL_SPECULAR, GL_EMISSION, GL_POSITION and GL_LIGHT_MODEL_AMBIENT, one for GL_SHININESS.
		/// </summary>
		public static unsafe void glLightModelfv(int pname, float* param) { Module1.glLightModelfv((uint)pname, param); }
		public static unsafe void glLightfv(int light, int pname, float* param) { Module1.glLightfv((uint)light, (uint)pname, param); }
		public static unsafe void glMaterialfv(int face, int pname, float* param) { Module1.glMaterialfv((uint)face, (uint)pname, param); }
		/// <summary>
		/// param needs room for every integer the query writes; GL_MAX_LIGHTS and
		/// GL_MAX_TEXTURE_SIZE each write one.
		/// </summary>
		public static unsafe void glGetIntegerv(int pname, int* param) { Module1.glGetIntegerv((uint)pname, param); }
		/// <summary>
		/// GL_LOAD sets the accumulation buffer to the colour buffer times value, GL_ACCUM adds
		/// that product, and GL_RETURN writes the accumulation times value back into the colour
		/// buffer.
		/// </summary>
		public static void glAccum(int op, float value) { Module1.glAccum((uint)op, value); }
		public static void glHint(int target, int mode) { Module1.glHint((uint)target, (uint)mode); }
		public static void glFrontFace(int mode) { Module1.glFrontFace((uint)mode); }
		public static void glCullFace(int mode) { Module1.glCullFace((uint)mode); }
		public static void glDepthFunc(int func) { Module1.glDepthFunc((uint)func); }
		public static void glBlendFunc(int sfactor, int dfactor) { Module1.glBlendFunc((uint)sfactor, (uint)dfactor); }
	}

	/// <summary>
	/// Immediate-mode calls used by some primitives; the primitive types come from Module1.
	/// </summary>
	internal sealed class GL
	{
		/// <summary>
		/// Every glBegin must be closed by glEnd before the next one; between them only vertex,
		/// normal, colour and texture coordinate calls are allowed.
		/// </summary>
		public static void glBegin(uint mode) { Module1.glBegin(mode); }
		public static void glEnd() { Module1.glEnd(); }
		public static void glVertex3f(float x, float y, float z) { Module1.glVertex3f(x, y, z); }
		public static void glNormal3f(float x, float y, float z) { Module1.glNormal3f(x, y, z); }
		public static void glColor4f(float red, float green, float blue, float alpha) { Module1.glColor4f(red, green, blue, alpha); }
		public static void glPointSize(float size) { Module1.glPointSize(size); }
	}

	/// <summary>
	/// Immediate-mode and vertex-array calls taking the enum All cast to uint.
	/// </summary>
	internal sealed class C_OpenGl
	{
		public static void glBegin(uint mode) { Module1.glBegin(mode); }
		public static void glEnd() { Module1.glEnd(); }
		public static void glVertex3f(float x, float y, float z) { Module1.glVertex3f(x, y, z); }
		public static void glNormal3f(float x, float y, float z) { Module1.glNormal3f(x, y, z); }
		public static void glTexCoord2f(float s, float t) { Module1.glTexCoord2f(s, t); }
		/// <summary>
		/// OpenGL keeps the pointer rather than copying the data, so the buffer must stay allocated
		/// until the glDrawArrays that reads it; with size 3, Float and stride 0 the xyz floats are
		/// packed tightly.
		/// </summary>
		public static unsafe void glVertexPointer(int size, uint type, int stride, void* pointer) { Module1.glVertexPointer(size, type, stride, pointer); }
		/// <summary>
		/// Draws count vertices, starting at index first, from every enabled client array as
		/// primitives of type mode.
		/// </summary>
		public static void glDrawArrays(uint mode, int first, int count) { Module1.glDrawArrays(mode, first, count); }
	}

	/// <summary>
	/// Each value equals its GL_ constant, so (uint)All.Triangles is the same 4 as
	/// Module1.GL_TRIANGLES; Float is the GL_FLOAT type given to the pointer calls.
	/// </summary>
	internal enum All : uint
	{
		Lines = 0x0001,
		LineStrip = 0x0003,
		Triangles = 0x0004,
		TriangleStrip = 0x0005,
		TriangleFan = 0x0006,
		Quads = 0x0007,
		Float = 0x1406,
	}
}
