/*
 * Lets GDI drawing end up in OpenGL. A GraphicsDeviceGDI draws into an offscreen 32-bit ARGB
 * bitmap, and ExportToTexture turns the painted area into a new GLTexture. PrepareToRender must
 * run before each drawing. It replaces the bitmap and its Graphics, points the GDI device at the
 * new Graphics and clears it to transparent. Render draws a texture as a 2D rectangle at its
 * original pixel size. Dispose frees the Graphics and bitmap but keeps the GDI device, so a later
 * PrepareToRender can make a new bitmap.
 */
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Drawing;
using System.Runtime.InteropServices;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
[System.Runtime.InteropServices.StructLayout(LayoutKind.Sequential)]
unsafe public class GLGraphicsDeviceGDIToTexture : SharedObject
{

// Public member attributes
// ========================


// Protected member variables
// ==========================



// Constructor and destructor
// ==========================


public GLGraphicsDeviceGDIToTexture(GLDevice pDevice)
{
	// The constructor ends with a 1x1 bitmap, so the GDI device has a Graphics target even before
	// the first PrepareToRender with a real size.
	m_pDevice = pDevice;
	m_pGraphicsDeviceGDI = new GraphicsDeviceGDI();
	m_pGraphicsDeviceGDI.InitPrimitives();
	m_pTextureMapper = new FillEffectMapping();
	PrepareToRender(new System.Drawing.Size(1, 1));
}

static GLGraphicsDeviceGDIToTexture()
{
	c_nTextSizeX = 256;
	c_nTextSizeY = 256;
}



// Public member functions
// =======================

public void PrepareToRender(System.Drawing.Size szBitmapSize)
{
	// m_pGraphicsDeviceGDI is public and may have been replaced with null. If so, it is rebuilt
	// together with a fresh texture mapper.
	if(m_pGraphicsDeviceGDI == null)
	{
		m_pGraphicsDeviceGDI = new GraphicsDeviceGDI();
		m_pGraphicsDeviceGDI.InitPrimitives();
		m_pTextureMapper = new FillEffectMapping();
	}

	// The Graphics draws on the bitmap, so it is disposed first. Both are then recreated at the
	// requested size.
	if(m_pGraphics != null)
	{
		m_pGraphics.Dispose();
		m_pGraphics = null;
		}
	if(m_pBitmap != null)
	{
		m_pBitmap.Dispose();
		m_pBitmap = null;
	}

	if(m_pBitmap == null)
	{
		m_pBitmap = new BitmapFunctions(
			szBitmapSize,
			System.Drawing.Imaging.PixelFormat.Format32bppArgb);

		m_pGraphics = System.Drawing.Graphics.FromImage(m_pBitmap.Bitmap);
		m_pGraphicsDeviceGDI.SetGraphics(m_pGraphics);
	}

	// Recorded so ExportToTexture copies exactly the area prepared here.
	m_Dimensions = szBitmapSize;

	// Pixels that the GDI drawing never touches stay fully transparent in the exported texture.
	m_pGraphics.Clear(System.Drawing.Color.Transparent);
}

public void Render(
	ref Vector vecCenter,
	GLTexture pTexture,
	[MarshalAs(UnmanagedType.U1)] bool bNearestFilter)
{
	// Opaque white colour and the texture are set before entering 2D polygon mode, which is left
	// again after the rectangle is drawn.
	m_pDevice.SetColorNF(1,1,1,1);
	m_pDevice.SetTextureNF(pTexture, m_pTextureMapper, bNearestFilter);

	m_pDevice.Activate2DPolygons(true);

	GLRectangle2D pRectangle = m_pDevice.Rectangle2D;
	// The rectangle takes the texture's original pixel size at depth 0. For example, a 100x40
	// texture gives a 100x40 rectangle centred on vecCenter.
	pRectangle.Dimensions = new Vector(pTexture.OriginalWidth, pTexture.OriginalHeight, 0);

	pRectangle.Center = vecCenter;
	pRectangle.Render();

	m_pDevice.Deactivate2DPolygons();
}

public GLTexture ExportToTexture()
{
	GLTexture pTexture;
	System.Drawing.Rectangle rBitmapPart;
        // The rectangle runs from the bitmap origin over the size of the last PrepareToRender.
        // Each call makes a new GLTexture, which belongs to the caller.
        rBitmapPart = new System.Drawing.Rectangle(0, 0, m_Dimensions.Width, m_Dimensions.Height);
        pTexture = new GLTexture(m_pDevice);
        pTexture.CreateFromBitmap(m_pBitmap.Bitmap, ref rBitmapPart, true, System.Drawing.Color.Transparent);

	return pTexture;
}

/// <summary>
/// Only the Graphics and bitmap are released, and each is set to null, so a second call does
/// nothing.
/// </summary>
public override void Dispose()
{

	if(m_pGraphics != null)
	{
		m_pGraphics.Dispose();
		m_pGraphics = null;
		}
	if(m_pBitmap != null)
	{
		m_pBitmap.Dispose();
		m_pBitmap = null;
	}
}


// Public operators
// ================



// Static functions
// ================



// Protected member functions
// ==========================



// Public member variables
// =======================

public GraphicsDeviceGDI m_pGraphicsDeviceGDI;


// Protected member variables
// ==========================

protected System.Drawing.Size m_Dimensions;
/// <summary>
/// Created from m_pBitmap's image in PrepareToRender and handed to the GDI device; replaced on
/// every PrepareToRender.
/// </summary>
protected System.Drawing.Graphics m_pGraphics;
protected BitmapFunctions m_pBitmap;
protected Material m_Material;
protected FillEffectMapping m_pTextureMapper;

protected GLDevice m_pDevice;

static protected int c_nTextSizeX;
static protected int c_nTextSizeY;
}
}
