/*
 * Renders OpenGL charts on Windows surfaces. GLRenderSurface owns the GL context, pixel format and
 * viewport offsets. GLBitmapRenderSurface draws into a DIB selected into a memory DC and copies
 * the result to a WinForms control when it paints. Init builds the memory DC and bitmap, chooses a
 * pixel format, creates the context and saves the DC state. Activate and Deactivate bracket GL
 * work, and only the outermost pair switches the current context. Refresh and OnResize mark the
 * bitmap stale so the next OnPaint renders again. The file also holds an 8-bit palette helper, a
 * value type that records a surface's settings so FromSurfaceInfo can rebuild it, and a cube whose
 * eight projected corners give a screen rectangle.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using System.Security.Permissions;
using System.Runtime;

namespace Xceed.Chart.GraphicsGL
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class GLRenderSurface : RenderSurfaceBase
	{
		/// <summary>
		/// Receives the requested format and, after DescribePixelFormat, the format the driver
		/// actually chose.
		/// </summary>
		internal tagPIXELFORMATDESCRIPTOR m_PixelFormatDescriptor;
		protected GLPaletteManager m_pPaletteManager;
		protected GLDevice m_pDevice;
		/// <summary>
		/// Native GL rendering context; null until a subclass creates it, and reset to null by
		/// Clear after deletion.
		/// </summary>
		unsafe protected HGLRC__* m_hGLContext;
		protected bool m_bSelectionMode;
		protected int m_nPixelFormat;
		protected int m_nBitsPerPixel;
		/// <summary>
		/// Nesting depth of Activate calls; the context changes only when this moves between 0 and
		/// 1.
		/// </summary>
		protected int m_nActivateCount;
		/// <summary>
		/// Added to every x origin passed to SetViewport, so a scene can be drawn shifted by a
		/// fixed amount.
		/// </summary>
		protected int m_nViewportOffsetX;
		protected int m_nViewportOffsetY;

		unsafe public GLRenderSurface(GLDevice pDevice)
			: base(pDevice)
		{
			m_nActivateCount = 0;
			m_nViewportOffsetX = 0;
			m_nViewportOffsetY = 0;
			m_hGLContext = null;
			m_bSelectionMode = false;
			m_pDevice = pDevice;
		}	

		public override void Init(Control pOuterControl, Size rcSurfaceDimensions, int nColorDepth)
		{
			// Starts from the screen's capability value; a bitmap surface later overwrites this
			// with the depth it actually creates.
			m_nBitsPerPixel = GetBitsPerPixel();		

			OuterControl = pOuterControl;

			// A zero width or height is stored as 1, so the surface never has an empty extent.
			if ( rcSurfaceDimensions.Width == 0 )
				SurfaceDimensions.Width = 1;
			else
				SurfaceDimensions.Width = rcSurfaceDimensions.Width;

			if ( rcSurfaceDimensions.Height == 0 )
				SurfaceDimensions.Height = 1;
			else
				SurfaceDimensions.Height = rcSurfaceDimensions.Height;

			// The as-cast leaves the callback null when the control does not implement
			// IFormControlCallback.
			m_Device.m_pFormControlCallback = pOuterControl as IFormControlCallback;

		}

		public override void Refresh()
		{

		}

		public override void Dispose()
		{
			// Clear deletes the GL context if one exists.
			GC.SuppressFinalize(this);
			Clear();
		}

		/// <summary>
		/// Queries the screen DC through GetDeviceCaps and releases that DC before returning, so no
		/// handle is held.
		/// </summary>
		unsafe public int GetBitsPerPixel()
		{
			HDC__* hDC = Module1.GetDC(null);
			int result = Module1.GetDeviceCaps(hDC, 12);
			Module1.ReleaseDC(null, hDC);
			return result;
		}

		public void SetViewport(int nX, int nY, int nWidth, int nHeight)
		{
			// Only the origin is shifted; width and height pass through unchanged. For example,
			// offset X 100 with nX 20 gives an origin of 120.
			Module1.glViewport(m_nViewportOffsetX + nX, m_nViewportOffsetY + nY, nWidth, nHeight);
		}

		public virtual void Activate()
		{
		}

		public virtual void Deactivate()
		{
		}

		public bool SelectionMode
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return m_bSelectionMode;
			}

			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				m_bSelectionMode = value;
			}
		}

		public int ViewportOffsetX
		{
			get
			{
				return m_nViewportOffsetX;
			}
			set
			{
				m_nViewportOffsetX = value;
			}
		}

		public int ViewportOffsetY
		{
			get
			{
				return m_nViewportOffsetY;
			}
			set
			{
				m_nViewportOffsetY = value;
			}
		}

		public GLDevice Device
		{
			get
			{
				return m_pDevice;
			}
		}

		internal virtual void GetSurfaceInfo(ref GLRenderSurfaceInfo pRenderSurfaceInfo)
		{

		}

		unsafe internal virtual void GetPixelColor(int nX, int nY, byte* arrPoint)
		{

		}

		internal virtual void UpdateGLDeviceCachedMembers()
		{

		}

		internal virtual GraphicsDeviceGDI GetGraphicsDeviceGDI()
		{
			return null;
		}

		internal int GetActivateCount()
		{
			return m_nActivateCount;
		}

		unsafe internal HGLRC__* GetGLContext()
		{
			return m_hGLContext;
		}

		internal virtual int GetViewportOffsetX(int nXValue)
		{
			return 0;
		}

		internal virtual int GetViewportOffsetY(int nYValue)
		{
			return 0;
		}

		/// <summary>
		/// The info's render-to-bitmap flag selects a bitmap surface (which may keep a control),
		/// otherwise a window surface. Both get the same control, size and depth.
		/// </summary>
		internal static GLRenderSurface FromSurfaceInfo(GLDevice pDevice, ref GLRenderSurfaceInfo pRenderSurfaceInfo)
		{
			if ( !pRenderSurfaceInfo.m_bRenderToBitmap )
			{
				GLWindowRenderSurface pRenderSurface;

				pRenderSurface = new GLWindowRenderSurface(pDevice);
				pRenderSurface.Init(pRenderSurfaceInfo.m_pOuterControl, pRenderSurfaceInfo.m_SurfaceDimensions, pRenderSurfaceInfo.m_nBitsPerPixel);

				return pRenderSurface;
			}
			else
			{
				GLBitmapRenderSurface pRenderSurface;

				pRenderSurface = new GLBitmapRenderSurface(pDevice);
				pRenderSurface.Init(pRenderSurfaceInfo.m_pOuterControl, pRenderSurfaceInfo.m_SurfaceDimensions, pRenderSurfaceInfo.m_nBitsPerPixel);

				return pRenderSurface;
			}
		}

		unsafe protected virtual void Clear()
		{
			// Deletion happens only once, because the handle is nulled afterwards; repeated calls
			// to Clear do nothing.
			if ( m_hGLContext != null )
			{
				Module1.wglDeleteContext(m_hGLContext);
				m_hGLContext = null;
			}
		}

		protected void InitPaletteManager()
		{
			// A palette is built only for 8 bits per pixel; at other depths m_pPaletteManager is
			// left as it was.
			if ( m_nBitsPerPixel == 8 )
			{
				m_pPaletteManager = new GLPaletteManager();
				m_pPaletteManager.InitPalette(0);
			}
		}

		/// <summary>
		/// Chooses and sets an RGBA pixel format with the surface's colour depth, a depth buffer,
		/// an accumulation buffer for jittering and, for a transparent background, alpha.
		/// </summary>
		unsafe protected void SetupPixelFormat(HDC__* hDC, uint dwFlags)
		{
			m_PixelFormatDescriptor = new tagPIXELFORMATDESCRIPTOR();
			// The size and version fields must be filled in before the descriptor is passed to the
			// Win32 format functions.
			m_PixelFormatDescriptor.nSize = (ushort)sizeof(tagPIXELFORMATDESCRIPTOR);
			m_PixelFormatDescriptor.nVersion = 1;
			m_PixelFormatDescriptor.dwFlags = dwFlags;
			m_PixelFormatDescriptor.iPixelType = 0/*PFD_TYPE_RGBA*/;
			m_PixelFormatDescriptor.cColorBits = (byte)m_nBitsPerPixel;
			m_PixelFormatDescriptor.cAlphaBits = (byte)(m_pDevice.m_bTransparentBackground ? 8 : 0);
			m_PixelFormatDescriptor.cAccumBits = 64;
			m_PixelFormatDescriptor.cDepthBits = 32;
			m_PixelFormatDescriptor.iLayerType = 0/*PFD_MAIN_PLANE*/;

			// The descriptor is a field of a managed object, so it is pinned while native code
			// holds its address.
			fixed (tagPIXELFORMATDESCRIPTOR* pPixelFormatDescriptor = &m_PixelFormatDescriptor)
			{
				m_nPixelFormat = Module1.ChoosePixelFormat(hDC, pPixelFormatDescriptor);
				Module1.SetPixelFormat(hDC, m_nPixelFormat, pPixelFormatDescriptor);
				// This overwrites the requested values with the chosen format's real ones, so
				// later reads see what the driver granted.
				Module1.DescribePixelFormat(hDC, m_nPixelFormat, (uint)sizeof(tagPIXELFORMATDESCRIPTOR), pPixelFormatDescriptor);
			}
		}

		unsafe protected void GetBitmapPixelColorHDC(HDC__* hDC, int nX, int nY, byte* arrColor)
		{
			// Turns a bottom-up row into a top-down one. With a height of 300, row 0 becomes 299.
			nY = SurfaceDimensions.Height - 1 - nY;
			// Makes the point relative to the bitmap portion that contains it; in the base class
			// both offsets are 0.
			nX = nX - GetViewportOffsetX(nX);
			nY = nY - GetViewportOffsetY(nY);

			// A COLORREF holds red in its low byte, then green, then blue, and that is the order
			// in which they are written to arrColor.
			uint color = Module1.GetPixel(hDC, nX, nY);
			
			*(sbyte*)arrColor = (sbyte)(color);
			*(sbyte*)(arrColor + 1) = (sbyte)(color >> 8);
			*(sbyte*)(arrColor + 2) = (sbyte)(color >> 16);
		}
	}

	[ClassInterface(ClassInterfaceType.AutoDual)]
	public partial class GLBitmapRenderSurface : GLRenderSurface
	{
		/// <summary>
		/// Largest bitmap width created at once; a larger surface is covered in portions of this
		/// size.
		/// </summary>
		protected int m_nMaxBitmapWidth;
		protected int m_nMaxBitmapHeight;
		unsafe protected HBITMAP__* m_hbmOutput;
		/// <summary>
		/// The bitmap that the memory DC held before m_hbmOutput was selected; it is put back
		/// before the DIB or the DC is deleted.
		/// </summary>
		unsafe protected HBITMAP__* m_hbmOldBitmap;
		unsafe protected HDC__* m_hMemDC;

		/// <summary>
		/// GDI drawing device over the memory DC. OnPaint briefly points it at the control's
		/// Graphics to draw overlays.
		/// </summary>
		protected GraphicsDeviceGDI m_pCachedGraphicsDeviceGDI;
		protected System.Drawing.Graphics m_pCachedGraphics;

		/// <summary>
		/// ARGB bitmap that is drawn in place of the block copy when the device has a transparent
		/// background.
		/// </summary>
		protected Bitmap m_pTransparentBitmap;

		protected int m_nCacheRows;
		protected int m_nCacheCols;
		protected int m_nCacheBitmapWidth;
		protected int m_nCacheBitmapHeight;
		/// <summary>
		/// Level returned by SaveDC on the memory DC; OnPaint restores to it and saves again.
		/// </summary>
		protected int m_nSaveDCCookie;

		/// <summary>
		/// Set by Refresh and OnResize so the next OnPaint renders again; cleared once it has
		/// rendered.
		/// </summary>
		protected bool m_bUpdateBitmap;
		/// <summary>
		/// Copy of the device flag taken at Init and reported by GetSurfaceInfo. OnPaint reads the
		/// device's own flag.
		/// </summary>
		protected bool m_bTransparentBackground;


		unsafe public GLBitmapRenderSurface(GLDevice pDevice)
			: base(pDevice)
		{
			m_hbmOutput			= null;
			m_hbmOldBitmap		= null;
			m_hMemDC			= null;
			m_pTransparentBitmap = null;
			m_bTransparentBackground = false;
			m_bUpdateBitmap		= true;
			m_nMaxBitmapHeight	= 0;
			m_nMaxBitmapWidth	= 0;
			m_pCachedGraphics	= null;
			m_nSaveDCCookie		= 0;

			// The GDI device is created once per surface; CreateOutputBitmap only swaps the
			// Graphics it draws with.
			m_pCachedGraphicsDeviceGDI = new GraphicsDeviceGDI();
			m_pCachedGraphicsDeviceGDI.InitPrimitives();

		}

		public override void Dispose()
		{
			Clear();
			GC.SuppressFinalize(this);
		}

		unsafe public override void Activate()
		{
			// The post-increment means only the first, outermost call sees 0, applies the palette
			// and makes the context current on the memory DC.
			int nActivateCount = m_nActivateCount++;

			if ( nActivateCount == 0 )
			{
				if ( m_pPaletteManager != null )
					m_pPaletteManager.ApplyPalette(m_hMemDC, 0);

				Module1.wglMakeCurrent(m_hMemDC, m_hGLContext);
			}		
		}

		unsafe public override void Deactivate()
		{
			--m_nActivateCount;
			
			// Only the last matching Deactivate finishes pending GL commands and releases the
			// context, so the bitmap is complete before it is read.
			if ( m_nActivateCount == 0 )
			{
				Module1.glFinish();
				Module1.wglMakeCurrent(null, null);
			}
		}

		public override void Refresh()
		{
			// No rendering happens here. The flag plus Invalidate defer the work to the next
			// OnPaint.
			m_bUpdateBitmap = true;

			if ( OuterControl != null )
				OuterControl.Invalidate();
		}

		public override void OnResize(Object sender, EventArgs e)
		{
			Rectangle ClientRect;

			ClientRect = OuterControl.ClientRectangle;

			// The surface takes the control's full client size, and the bitmap is rebuilt at that
			// size with the current depth.
			SurfaceDimensions = new Size(ClientRect.Width, ClientRect.Height);					

			CreateOutputBitmap(SurfaceDimensions, m_nBitsPerPixel);
			Refresh();
			base.OnResize(sender, e);
		}

		unsafe public virtual void OnDestroy(Object sender, EventArgs e)
		{
			Clear();
		}

		unsafe public override void OnPaint(Object sender, PaintEventArgs e)
		{
			Graphics objGraphics;
			HDC__* hDC;
			Graphics GraphicsDeviceGDIback;
			
			objGraphics = e.Graphics;
			hDC = (HDC__*)objGraphics.GetHdc().ToPointer();
			
			// Returns the memory DC to the state saved in Init or by the last paint and reselects the
			// output bitmap. Origins are reset so the blit reads from the bitmap's top-left corner.
			// A restore takes the saved state off the DC's stack, so it is saved again.
			Module1.RestoreDC(m_hMemDC, m_nSaveDCCookie);
			Module1.SelectObject(m_hMemDC, m_hbmOutput);
			Module1.SetWindowOrgEx(m_hMemDC, 0, 0, null);
			Module1.SetViewportOrgEx(m_hMemDC, 0, 0, null);
			m_nSaveDCCookie = Module1.SaveDC(m_hMemDC);

			// Renders only when marked stale; otherwise the last bitmap is copied again without
			// calling the device.
			if ( m_bUpdateBitmap )
			{
				if( m_pDevice.m_bTransparentBackground )
					UpdateTransparentBitmap();
				else
					m_pDevice.Render();

				m_bUpdateBitmap = false;
			}

			// Restoring a second time discards any DC state that rendering left behind before the
			// bitmap is copied; the state is saved again for the next paint.
			Module1.RestoreDC(m_hMemDC, m_nSaveDCCookie);
			m_nSaveDCCookie = Module1.SaveDC(m_hMemDC);

			// The opaque path copies the memory DC straight onto the control's DC while that DC is
			// still held.
			if(!m_pDevice.m_bTransparentBackground)
			{
				Module1.BitBlt(hDC, 0, 0, SurfaceDimensions.Width, SurfaceDimensions.Height, m_hMemDC, 0, 0, 0x00CC0020u);
			}
			
			// The Graphics must be released from its HDC before DrawImage, because GDI+ calls on
			// it fail while the HDC is held.
			objGraphics.ReleaseHdc(new System.IntPtr(hDC));

			if(m_pDevice.m_bTransparentBackground)
				objGraphics.DrawImage(m_pTransparentBitmap, 0, 0, SurfaceDimensions.Width, SurfaceDimensions.Height);

			// The overlay draws directly on the paint Graphics; the previous Graphics is restored
			// so later drawing targets the memory DC again.
			GraphicsDeviceGDIback = m_pCachedGraphicsDeviceGDI.m_Graphics;
			m_pCachedGraphicsDeviceGDI.m_Graphics = e.Graphics;
			m_pDevice.RenderOverlay();
			m_pCachedGraphicsDeviceGDI.m_Graphics = GraphicsDeviceGDIback;
		}

		unsafe public override void Init(Control pOuterControl, Size rcSurfaceDimensions, int nColorDepth)
		{
			Size				CalculatedBitmapDimensions;
			
			try
			{
				CalculatedBitmapDimensions = new Size();
				m_bTransparentBackground = m_pDevice.m_bTransparentBackground;

				// The limits must be known before clamping. For example, 2500x800 with a maximum
				// of 1000x1000 gives a 1000x800 bitmap, while SurfaceDimensions stays 2500x800.
				InitMaxBitmapDimensions();

				CalculatedBitmapDimensions = rcSurfaceDimensions;

				if ( CalculatedBitmapDimensions.Width > m_nMaxBitmapWidth )
					CalculatedBitmapDimensions.Width = m_nMaxBitmapWidth;
			
				if ( CalculatedBitmapDimensions.Height > m_nMaxBitmapHeight )
					CalculatedBitmapDimensions.Height = m_nMaxBitmapHeight;
				
				// Runs before the bitmap is created, so the depth that CreateOutputBitmap stores
				// replaces the screen value set here.
				base.Init(pOuterControl, rcSurfaceDimensions, nColorDepth);

				CreateOutputBitmap(CalculatedBitmapDimensions, nColorDepth);
				
				// Needs the memory DC and the final m_nBitsPerPixel, both of which are set by
				// CreateOutputBitmap.
				SetupPixelFormat(m_hMemDC, 120u);

				base.AttachToControlEvents();
				base.SetBitmapSurfaceControlFlags();

				m_hGLContext = null;
				// Nulled first so the finally block sees null if the call throws, not an earlier
				// handle.
				m_hGLContext = Module1.wglCreateContext(m_hMemDC);

				m_nSaveDCCookie = Module1.SaveDC(m_hMemDC);
			}
			finally
			{
				// If no context exists, by failure or exception, Clear frees the DC, the bitmaps
				// and the event hooks made so far.
				if ( m_hGLContext == null )
					Clear();			
			}
		}

		public override void SetControlFlagsForOverlayDrawing()
		{
			(OuterControl as IFormControlCallback).SetControlStyles(ControlStyles.DoubleBuffer, true);
		}

		public override void SetNormalControlFlags()
		{
			(OuterControl as IFormControlCallback).SetControlStyles(ControlStyles.DoubleBuffer, false);
		}

		unsafe public HBITMAP__* OutputBitmap
		{
			get
			{
				return m_hbmOutput;
			}
		}

		unsafe public HDC__* OutputMemDC
		{
			get
			{
				return m_hMemDC;
			}
		}

		public Bitmap TransparentBitmap
		{
			get
			{
				return m_pTransparentBitmap;
			}
		}

		public int MaxBitmapWidth
		{
			get
			{
				return m_nMaxBitmapWidth;
			}
		}

		public int MaxBitmapHeight
		{
			get
			{
				return m_nMaxBitmapHeight;
			}
		}

		/// <summary>
		/// Integer division rounds down to a multiple of the portion width. For example, 2500 with
		/// a width of 1000 gives 2000.
		/// </summary>
		internal override int GetViewportOffsetX(int nXValue)
		{
			return (nXValue / m_nMaxBitmapWidth) * m_nMaxBitmapWidth;
		}

		internal override int GetViewportOffsetY(int nYValue)
		{
			return (nYValue / m_nMaxBitmapHeight) * m_nMaxBitmapHeight;
		}

		unsafe internal override void GetPixelColor(int nX, int nY, byte* arrPointColor)
		{
			GetBitmapPixelColorHDC(m_hMemDC, nX, nY, arrPointColor);
		}

		/// <summary>
		/// Records this surface's settings so that FromSurfaceInfo can build another bitmap surface
		/// with the same control, size and depth.
		/// </summary>
		internal override void GetSurfaceInfo(ref GLRenderSurfaceInfo pRenderSurfaceInfo)
		{
			pRenderSurfaceInfo.m_bRenderToBitmap = true;
			pRenderSurfaceInfo.m_bTransparentBackground = m_bTransparentBackground;
			pRenderSurfaceInfo.m_pOuterControl = this.OuterControl;
			pRenderSurfaceInfo.m_SurfaceDimensions = SurfaceDimensions;
			pRenderSurfaceInfo.m_nBitsPerPixel = m_nBitsPerPixel;
		}


		internal override GraphicsDeviceGDI GetGraphicsDeviceGDI()
		{
			return m_pCachedGraphicsDeviceGDI;
		}

		internal virtual Graphics GetCachedGraphicsObject()
		{
			return m_pCachedGraphics;
		}

		/// <summary>
		/// Pushes the current Graphics and GDI device into the GL device, so this must run again
		/// whenever CreateOutputBitmap replaces them.
		/// </summary>
		internal override void UpdateGLDeviceCachedMembers()
		{
			m_pDevice.m_Graphics					= m_pCachedGraphics;			
			m_pDevice.m_pCachedGraphicsDeviceGDI	= m_pCachedGraphicsDeviceGDI;
		}

		unsafe protected override void Clear()
		{	
			// Device resources are released first, before the DC and bitmaps they may draw into
			// are deleted.
			if ( m_pDevice != null )
				m_pDevice.ClearDeviceSpecificResources();

			if ( m_hMemDC != null )
			{
				// The original bitmap is put back so that the DIB is no longer selected when it is
				// deleted below.
				if ( m_hbmOldBitmap != null )
					Module1.SelectObject(m_hMemDC, m_hbmOldBitmap);

				m_pCachedGraphics.Dispose();
				m_pCachedGraphics = null;

				Module1.DeleteDC(m_hMemDC);
				m_hMemDC		= null;
				m_hbmOldBitmap	= null;
			}		

			if ( m_hbmOutput != null )
			{
				Module1.DeleteObject(m_hbmOutput);
				m_hbmOutput = null;
			}
			if ( m_pTransparentBitmap != null )
			{
				m_pTransparentBitmap.Dispose();
				m_pTransparentBitmap = null;
			}

			// The base Clear then deletes the GL context.
			base.DetachFromControlEvents();
			base.Clear();
		}

		unsafe protected void InitMaxBitmapDimensions()
		{
			// When rendering in portions is off, a limit of 1000000 leaves practically any size
			// unclamped.
			if( !m_pDevice.RenderLargeBitmapsOnPortions )
			{
				m_nMaxBitmapWidth = 1000000;
				m_nMaxBitmapHeight = 1000000;
			}
			else
			{
				if(m_pDevice.MaxBitmapSizeEqualsScreen)
				{
					// The limits come from two capabilities of the screen DC, which is released
					// immediately after.
					HDC__* hDC = Module1.GetDC(null);
					m_nMaxBitmapWidth = Module1.GetDeviceCaps(hDC, 8);
					m_nMaxBitmapHeight = Module1.GetDeviceCaps(hDC, 10);
					Module1.ReleaseDC(null, hDC);
				}
				else
				{
					m_nMaxBitmapWidth = m_pDevice.MaxBitmapWidth;
					m_nMaxBitmapHeight = m_pDevice.MaxBitmapHeight;
				}
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		unsafe protected bool CreateOutputBitmap(Size Size, int nColorDepth)
		{
			int nCalculatedColorDepth;
			
			// -1 means no depth was requested, and 24 is used instead.
			if(nColorDepth == -1)
				nCalculatedColorDepth = 24;
			else
				nCalculatedColorDepth = nColorDepth;

			// The first call creates a DC compatible with the screen. Later calls keep that DC and
			// only replace its bitmap.
			if ( m_hMemDC == null )
			{
				HDC__* hdc = Module1.GetDC(null);

				m_hMemDC = Module1.CreateCompatibleDC(hdc);

				Module1.ReleaseDC(null, hdc);				
			}
			else if ( m_hbmOutput != null )
			{				
				// A bitmap cannot be deleted while it is selected into a DC, so the old one is
				// reselected first.
				Module1.SelectObject(m_hMemDC, m_hbmOldBitmap);
				Module1.DeleteObject(m_hbmOutput);
				m_hbmOutput = null;
			}

			if(m_pDevice.m_bTransparentBackground)
			{
				if(m_pTransparentBitmap != null)
				{
					m_pTransparentBitmap.Dispose();
					m_pTransparentBitmap = null;
				}
				// With a zero width or height no transparent bitmap is created, and the field
				// stays null.
				if(Size.Width > 0 && Size.Height > 0)
					m_pTransparentBitmap = new Bitmap(Size.Width, Size.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);

			}

			if ( m_hMemDC != null )
			{
				m_hbmOutput = CreateDIB(Size, nCalculatedColorDepth);

				m_hbmOldBitmap = (HBITMAP__*)Module1.SelectObject(m_hMemDC, m_hbmOutput);

				// A new Graphics is made for each bitmap, because the previous one is bound to the
				// bitmap that was just deleted.
				System.Drawing.Graphics g = System.Drawing.Graphics.FromHdc(new System.IntPtr(m_hMemDC));

				if(m_pCachedGraphics != null)
					m_pCachedGraphics.Dispose();

				m_pCachedGraphics = g;

				// Clearing to transparent makes the pixels left undrawn keep no alpha.
				m_pCachedGraphics.Clear(Color.Transparent);

				m_pCachedGraphics.SmoothingMode = m_pDevice.EnableAntialiasing ? System.Drawing.Drawing2D.SmoothingMode.AntiAlias : System.Drawing.Drawing2D.SmoothingMode.None;

				m_pCachedGraphicsDeviceGDI.SetGraphics(m_pCachedGraphics);
				m_pCachedGraphicsDeviceGDI.Scale2DObjects = m_pDevice.Scale2DObjects;
				m_pCachedGraphicsDeviceGDI.EnableAntialiasing = m_pDevice.EnableAntialiasing;

				UpdateGLDeviceCachedMembers();
			}

			// Stored after the bitmap exists so that InitPaletteManager and SetupPixelFormat see
			// the created depth.
			m_nBitsPerPixel = nCalculatedColorDepth;

			InitPaletteManager();

			// At 8 bits the DIB's colour table is filled from the palette that InitPaletteManager
			// has just created.
			if ( m_nBitsPerPixel == 8 )
				m_pPaletteManager.SetBitmapColorTable(m_hMemDC);

			return true;
		}
	}

	public partial class GLPaletteManager
	{
		protected static GeneratedPalette m_threeto8;
		protected static TwoToEightPalette m_twoto8;
		protected static OneToEightPalette m_oneto8;
		protected static Default20Override m_defaultOverride;
		protected static DefaultPalEntries m_defaultPalEntry;
		unsafe protected HPALETTE__* m_hPalette;

		unsafe public GLPaletteManager()
		{
			m_hPalette = null;
		}

		/// <summary>
		/// Does nothing while no palette handle exists; otherwise it selects the palette and then
		/// realizes it, in that order.
		/// </summary>
		unsafe public void ApplyPalette(HDC__* hDC, int bForceBackground)
		{
			if (m_hPalette != null)
			{
				Module1.SelectPalette(hDC, m_hPalette, bForceBackground);
				Module1.RealizePalette(hDC);
			}
		}

		/// <summary>
		/// Copies the one entry at nIndex into pPalEntry.
		/// </summary>
		unsafe public void GetPalEntry(int nIndex, tagPALETTEENTRY* pPalEntry)
		{
			Module1.GetPaletteEntries(m_hPalette, (uint) nIndex, 1, pPalEntry);
		}

		unsafe public HPALETTE__* GetPalette()
		{
			return m_hPalette;
		}

		unsafe protected void InitPalEntries(tagLOGPALETTE* pPal)
		{			
			// The entries start after the 4-byte header, so pointer - 1 is the first entry's red
			// byte and pointer + 2 is its flags byte.
			byte* pPalEntries = (byte*) pPal + 5;
			
			int nPalEntry = 0;
			
			// Fills 256 four-byte entries. Red, green and blue come from the entry index through
			// ComponentFromIndex with 3, 3 and 2 bits at shifts 0, 3 and 6, and the flags are 0.
			do 
			{
				*(pPalEntries - 1)	= ComponentFromIndex(nPalEntry, 3, 0);
				*(pPalEntries)		= ComponentFromIndex(nPalEntry, 3, 3);
				*(pPalEntries + 1)	= ComponentFromIndex(nPalEntry, 2, 6);
				*(pPalEntries + 2)	= 0;
				
				++nPalEntry;
				pPalEntries += 4;
			} 
			while (nPalEntry < 256);
		}
		
		unsafe protected void DeleteContents()
		{
			Module1.DeleteObject(m_hPalette);
		}
	}

	internal struct GLRenderSurfaceInfo
	{
		public Size m_SurfaceDimensions;
		public Control m_pOuterControl;
		public int m_nBitsPerPixel;
		public bool m_bRenderToBitmap;
		public bool m_bTransparentBackground;

		public GLRenderSurfaceInfo()
		{
			m_SurfaceDimensions		= new Size();
			m_pOuterControl			= null;
			m_nBitsPerPixel			= 0;
			// A surface described by the constructor defaults to rendering into a bitmap;
			// default(GLRenderSurfaceInfo) skips this constructor and leaves false.
			m_bRenderToBitmap		= true;
			m_bTransparentBackground= false;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool operator ==(GLRenderSurfaceInfo RenderSurface1, GLRenderSurfaceInfo RenderSurface2)
		{
			// Two infos are equal only when all five fields match; the control is compared by
			// reference.
			return RenderSurface1.m_SurfaceDimensions == RenderSurface2.m_SurfaceDimensions && 
				RenderSurface1.m_pOuterControl == RenderSurface2.m_pOuterControl &&
				RenderSurface1.m_nBitsPerPixel == RenderSurface2.m_nBitsPerPixel &&
				RenderSurface1.m_bRenderToBitmap == RenderSurface2.m_bRenderToBitmap &&
				RenderSurface1.m_bTransparentBackground == RenderSurface2.m_bTransparentBackground;
		}

		public static bool operator !=(GLRenderSurfaceInfo RenderSurface1, GLRenderSurfaceInfo RenderSurface2)
		{
			return !(RenderSurface1 == RenderSurface2);
		}
	}

	public class GLBoundCube
	{
		public Vector[] m_arrSceneCube;
		public Vector m_vecSemiDimensions;
	
		public GLBoundCube()
		{
			m_arrSceneCube = new Vector[8];
		}

		/// <summary>
		/// Corners 0 to 3 lie at negative y and corners 4 to 7 at positive y, in the same x and z
		/// order.
		/// </summary>
		public void ConstructBoundCube(Vector vecDimensions, Vector vecSceneOffset)
		{
			int nIndex;
			
			// For example, dimensions (10,4,6) give half sizes (5,2,3).
			m_vecSemiDimensions = new Vector(vecDimensions.x * 0.5f, vecDimensions.y * 0.5f, vecDimensions.z * 0.5f);			

			m_arrSceneCube[0] = new Vector(-m_vecSemiDimensions.x, -m_vecSemiDimensions.y, -m_vecSemiDimensions.z);
			m_arrSceneCube[1] = new Vector(-m_vecSemiDimensions.x, -m_vecSemiDimensions.y, m_vecSemiDimensions.z);
			m_arrSceneCube[2] = new Vector(m_vecSemiDimensions.x, -m_vecSemiDimensions.y, m_vecSemiDimensions.z);
			m_arrSceneCube[3] = new Vector(m_vecSemiDimensions.x, -m_vecSemiDimensions.y, -m_vecSemiDimensions.z);
			m_arrSceneCube[4] = new Vector(-m_vecSemiDimensions.x, m_vecSemiDimensions.y, -m_vecSemiDimensions.z);
			m_arrSceneCube[5] = new Vector(-m_vecSemiDimensions.x, m_vecSemiDimensions.y, m_vecSemiDimensions.z);
			m_arrSceneCube[6] = new Vector(m_vecSemiDimensions.x, m_vecSemiDimensions.y, m_vecSemiDimensions.z);
			m_arrSceneCube[7] = new Vector(m_vecSemiDimensions.x, m_vecSemiDimensions.y, -m_vecSemiDimensions.z);
			
			// Every corner is shifted by minus the offset. With offset (1,0,0), corner 0 moves
			// from (-5,-2,-3) to (-6,-2,-3).
			nIndex = 0;
			do 
			{
				m_arrSceneCube[nIndex] = new Vector(m_arrSceneCube[nIndex].x - vecSceneOffset.x, m_arrSceneCube[nIndex].y - vecSceneOffset.y, m_arrSceneCube[nIndex].z - vecSceneOffset.z);
			} 
			while (++nIndex < 8);
		}

		public RectangleF GetCubeBoundRectangle(ViewBase pView)
		{
			int nIndex;
			float left,top,right,bottom;
			Vector vecTempPoint = new Vector();

			// The first projected corner seeds all four edges, so the min and max scan compares
			// only corners 1 to 7.
			GLCamera.ProjectInt(pView, ref m_arrSceneCube[0], ref vecTempPoint);
			left  = vecTempPoint.x;
			top	  = vecTempPoint.y;
			right = vecTempPoint.x;
			bottom= vecTempPoint.y;
			
			nIndex = 1;
			do 
			{
				GLCamera.ProjectInt(pView, ref m_arrSceneCube[nIndex], ref vecTempPoint);
				
				if ( left > vecTempPoint.x )
					left = vecTempPoint.x;
				
				if ( top > vecTempPoint.y )
					top = vecTempPoint.y;
				
				if ( right < vecTempPoint.x )
					right = vecTempPoint.x;
				
				if ( bottom < vecTempPoint.y )
					bottom = vecTempPoint.y;
			} 
			while (++nIndex < 8);

			// Left and top hold the smallest projected x and y; width and height are the spans to
			// the largest.
			return new RectangleF(left, top, Math.Abs(right - left), Math.Abs(bottom - top));
		}

		public void StretchBoundCubeHeight(ViewBase pView, float fRatio)
		{
			Vector vecZP, vecZN, vecYP, vecYN, vecXP, vecXN;
			Vector vecTemp1, vecTemp2;

			vecTemp1 = new Vector();
			vecTemp2 = new Vector();
			vecXP = new Vector();
			vecYP = new Vector();
			vecZP = new Vector();

			vecXN = new Vector();
			vecYN = new Vector();
			vecZN = new Vector();

			vecXP.SetXYZ(m_vecSemiDimensions.x, 0, 0);
			vecYP.SetXYZ(0, m_vecSemiDimensions.y, 0);
			vecZP.SetXYZ(0, 0, m_vecSemiDimensions.z);

			vecXN.SetXYZ(-m_vecSemiDimensions.x, 0, 0);
			vecYN.SetXYZ(0, -m_vecSemiDimensions.y, 0);
			vecZN.SetXYZ(0, 0, -m_vecSemiDimensions.z);

			GLCamera.ProjectInt(pView, ref vecXP, ref vecTemp1);
			GLCamera.ProjectInt(pView, ref vecXN, ref vecTemp2);

			GLCamera.ProjectInt(pView, ref vecYP, ref vecTemp1);
			GLCamera.ProjectInt(pView, ref vecYN, ref vecTemp2);

			GLCamera.ProjectInt(pView, ref vecZP, ref vecTemp1);
			GLCamera.ProjectInt(pView, ref vecZN, ref vecTemp2);
		}

		public void StretchBoundCubeWidht(ViewBase pView, float fRatio)
		{

		}
	}
}
