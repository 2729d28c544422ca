using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// Renders on screen through a child window that covers the outer control and owns a
	/// double-buffered GL context. The device draws when the window gets WM_PAINT; mouse messages
	/// go on to the control.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class GLWindowRenderSurface : GLRenderSurface
	{
		unsafe private delegate int WindowProc(HWND__* hWnd, uint nMessage, uint wParam, int lParam);

		// The window class keeps a pointer to this delegate, so it must stay referenced.
		private static WindowProc s_pWindowProc;
		private static Hashtable s_mapWindowToSurface = new Hashtable();

		unsafe protected HWND__* m_hWnd;
		unsafe protected HDC__* m_hDC;
		protected System.Drawing.Graphics m_pCachedGraphics;
		protected GraphicsDeviceGDI m_pCachedGraphicsDeviceGDI;

		unsafe public GLWindowRenderSurface(GLDevice pDevice)
			: base(pDevice)
		{
			m_hWnd = null;
			m_hDC = null;
			m_pCachedGraphics = null;

			m_pCachedGraphicsDeviceGDI = new GraphicsDeviceGDI();
			m_pCachedGraphicsDeviceGDI.InitPrimitives();
		}

		unsafe public override void Init(Control pOuterControl, Size rcSurfaceDimensions, int nColorDepth)
		{
			try
			{
				base.Init(pOuterControl, rcSurfaceDimensions, nColorDepth);

				RegisterWindowClass();
				m_hWnd = Module1.CreateWindowExA(0, GLDevice.GetGLWindowClassName(), null,
					0x56000000u/*WS_CHILD|WS_VISIBLE|WS_CLIPSIBLINGS|WS_CLIPCHILDREN*/,
					0, 0, SurfaceDimensions.Width, SurfaceDimensions.Height,
					(HWND__*)pOuterControl.Handle.ToPointer(), null, null, null);
				s_mapWindowToSurface[(IntPtr)m_hWnd] = this;
				m_hDC = Module1.GetDC(m_hWnd);

				SetupPixelFormat(m_hDC, 0x25u/*PFD_DRAW_TO_WINDOW|PFD_SUPPORT_OPENGL|PFD_DOUBLEBUFFER*/);
				InitPaletteManager();

				// Overlays and GDI measuring work on the window DC.
				m_pCachedGraphics = System.Drawing.Graphics.FromHdc(new IntPtr(m_hDC));
				m_pCachedGraphicsDeviceGDI.SetGraphics(m_pCachedGraphics);
				m_pCachedGraphicsDeviceGDI.Scale2DObjects = m_pDevice.Scale2DObjects;
				m_pCachedGraphicsDeviceGDI.EnableAntialiasing = m_pDevice.EnableAntialiasing;
				UpdateGLDeviceCachedMembers();

				base.AttachToControlEvents();

				m_hGLContext = Module1.wglCreateContext(m_hDC);
			}
			finally
			{
				if (m_hGLContext == null)
					Clear();
			}
		}

		unsafe public override void Activate()
		{
			if (m_nActivateCount++ == 0)
			{
				if (m_pPaletteManager != null)
					m_pPaletteManager.ApplyPalette(m_hDC, 0);

				Module1.wglMakeCurrent(m_hDC, m_hGLContext);
			}
		}

		unsafe public override void Deactivate()
		{
			if (--m_nActivateCount == 0)
				Module1.wglMakeCurrent(null, null);
		}

		unsafe public override void Refresh()
		{
			Module1.InvalidateRect(m_hWnd, null, 0);
		}

		unsafe public override void OnResize(Object sender, EventArgs e)
		{
			Rectangle ClientRect = OuterControl.ClientRectangle;

			SurfaceDimensions = new Size(Math.Max(1, ClientRect.Width), Math.Max(1, ClientRect.Height));
			Module1.MoveWindow(m_hWnd, 0, 0, SurfaceDimensions.Width, SurfaceDimensions.Height, 1);
			base.OnResize(sender, e);
		}

		public override void OnPaint(Object sender, PaintEventArgs e)
		{
			// The control lies under the window, so its paint is passed on as a repaint of the
			// window.
			Refresh();
		}

		internal override void GetSurfaceInfo(ref GLRenderSurfaceInfo pRenderSurfaceInfo)
		{
			pRenderSurfaceInfo.m_bRenderToBitmap = false;
			pRenderSurfaceInfo.m_bTransparentBackground = m_pDevice.m_bTransparentBackground;
			pRenderSurfaceInfo.m_pOuterControl = OuterControl;
			pRenderSurfaceInfo.m_SurfaceDimensions = SurfaceDimensions;
			pRenderSurfaceInfo.m_nBitsPerPixel = m_nBitsPerPixel;
		}

		unsafe internal override void GetPixelColor(int nX, int nY, byte* arrPointColor)
		{
			Activate();
			try
			{
				// The last frame has been swapped to the front buffer.
				Module1.glReadBuffer(0x0404/*GL_FRONT*/);
				Module1.glReadPixels(nX, nY, 1, 1, 0x1907/*GL_RGB*/, 5121/*GL_UNSIGNED_BYTE*/, arrPointColor);
			}
			finally
			{
				Deactivate();
			}
		}

		internal override void UpdateGLDeviceCachedMembers()
		{
			m_pDevice.m_Graphics = m_pCachedGraphics;
			m_pDevice.m_pCachedGraphicsDeviceGDI = m_pCachedGraphicsDeviceGDI;
		}

		internal override GraphicsDeviceGDI GetGraphicsDeviceGDI()
		{
			return m_pCachedGraphicsDeviceGDI;
		}

		unsafe protected override void Clear()
		{
			if (m_pDevice != null)
				m_pDevice.ClearDeviceSpecificResources();

			if (m_pCachedGraphics != null)
			{
				m_pCachedGraphics.Dispose();
				m_pCachedGraphics = null;
			}

			// The context goes before the window whose DC it draws on.
			base.Clear();

			if (m_hWnd != null)
			{
				s_mapWindowToSurface.Remove((IntPtr)m_hWnd);
				if (m_hDC != null)
					Module1.ReleaseDC(m_hWnd, m_hDC);
				Module1.DestroyWindow(m_hWnd);
				m_hWnd = null;
				m_hDC = null;
			}

			base.DetachFromControlEvents();
		}

		/// <summary>
		/// Draws a frame into the back buffer, shows it, and draws the overlay over it.
		/// </summary>
		protected unsafe void Paint()
		{
			Activate();
			try
			{
				m_pDevice.RenderFrame();
				Module1.SwapBuffers(m_hDC);
			}
			finally
			{
				Deactivate();
			}
			m_pDevice.RenderOverlay();
		}

		unsafe private static void RegisterWindowClass()
		{
			if (GLDevice.m_sGLWindowClassName != null)
				return;

			s_pWindowProc = new WindowProc(WindowProcedure);
			GLDevice.m_sGLWindowClassName = (sbyte*)Marshal.StringToHGlobalAnsi("GLRenderSurfaceWindow").ToPointer();

			tagWNDCLASSA WindowClass = new tagWNDCLASSA();
			WindowClass.style = 0x0020/*CS_OWNDC*/;
			WindowClass.lpfnWndProc = Marshal.GetFunctionPointerForDelegate(s_pWindowProc).ToPointer();
			WindowClass.hCursor = Module1.LoadCursorA(null, (sbyte*)32512/*IDC_ARROW*/);
			WindowClass.lpszClassName = GLDevice.m_sGLWindowClassName;
			Module1.RegisterClassA(&WindowClass);
		}

		unsafe private static int WindowProcedure(HWND__* hWnd, uint nMessage, uint wParam, int lParam)
		{
			GLWindowRenderSurface pSurface = (GLWindowRenderSurface)s_mapWindowToSurface[(IntPtr)hWnd];

			if (pSurface != null)
			{
				if (nMessage == 0x000F/*WM_PAINT*/)
				{
					// DefWindowProc below then validates the window.
					pSurface.Paint();
				}
				else if (nMessage == 0x0014/*WM_ERASEBKGND*/)
				{
					return 1;
				}
				else if (nMessage >= 0x0200/*WM_MOUSEMOVE*/ && nMessage <= 0x020A/*WM_MOUSEWHEEL*/)
				{
					// The control receives the mouse as if it had no window over it, and keeps it
					// while a button is held.
					if (nMessage == 0x0201 || nMessage == 0x0204 || nMessage == 0x0207)
						Module1.SetCapture(hWnd);
					else if (nMessage == 0x0202 || nMessage == 0x0205 || nMessage == 0x0208)
						Module1.ReleaseCapture();

					return Module1.SendMessage(Module1.GetParent(hWnd), nMessage, wParam, lParam);
				}
			}
			return Module1.DefWindowProcA(hWnd, nMessage, wParam, lParam);
		}
	}
}
