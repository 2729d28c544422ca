using System;
using System.Runtime.InteropServices;
using System.Diagnostics;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsCore.SVG;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Utilities;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;






namespace Xceed.Chart.GraphicsGL
{
  public class GLDevice : GraphicsDeviceBase
  {
    // OpenGL definitions
    // ********************************************************************************

    public static unsafe sbyte * m_sGLWindowClassName;

    private   Brush                        m_pTextBrush;          
    private   float                        m_fJitterOffsetX; 
    private   float                        m_fJitterOffsetY; 
    private   int                          m_nMaxTextureSize;
    private   int                          m_nMaxLightsCount;
    private   int                          m_nMaxBitmapHeight;
    private   int                          m_nMaxBitmapWidth;
    private   bool                         m_bMaxBitmapSizeEqualsScreen; 

    // Overriden values from the GraphicsDeviceBase
    private   bool                         m_bAlphaPassIsRequested; 
    private   RenderPass                   m_nRenderPass;

    private unsafe GLSelectContext *      m_pSelectContext;

    private   GLImageMap                   m_pImageMap;

    
    // Those var is use control each time its activate a State
    // and the premitive class call the change of the State.
    // The value change between true or false depending in its
    // color, angle and susbss property.
    internal   bool                         m_bLightsEnabled;
    internal   bool                         m_bRenderNormals;

    // This bool is use when its activate the Line Rendering State,
    // and is use for enable or disable the second stage of the draw
    // with this we realize an anti-alising with an opengl funtion
    internal   bool                         m_bRenderLinesOnTwoStages;

    //Internal var
    internal   float                       m_fCoordinatesRatio;

    /// <summary>
    /// This is the initial capacity of the shared vertex array that all primitives batch into.
    /// </summary>
    internal const int                     cVertexArraySize = 1024;
    internal   GLTexture                   m_pCurrentTexture;
    internal   GLTextureCollection         m_pTextureCollection;
    internal   GLFontCollection            m_pFontCollection;
    internal   GLVertexArray               m_pVertexArray;
    internal   FillEffectMapping           m_pFEMapping;

    // Shared object collections
    // **********************************************************************
    internal SlowKeySharedObjectCollection m_pCachedTextureCollection;    
    
    // Sometimes we need to use the GDI device (for example: to cache the 2D texts)
    // To do this, we just need to create a temporary Bitmap and a GraphicsDeviceGDI object
    internal   GraphicsDeviceGDI           m_pCachedGraphicsDeviceGDI;

    // Camera and 2D to texture device
    // **********************************************************************
    public     GLCamera                    Camera;
    public     GLGraphicsDeviceGDIToTexture GraphicsDeviceGDIToTexture;

    // Primitives
    // **********************************************************************
    public     GLBar                       Bar;
    public     GLPyramid                   Pyramid;
    public     GLInvertedPyramid           InvertedPyramid;
    public     GLIntersectedPyramid        IntersectedPyramid;
    public     GLCone                      Cone;
    public     GLInvertedCone              InvertedCone;
    public     GLIntersectedCone           IntersectedCone;
    public     GLSphere                    Sphere;
    public     GLSphere                    Sphere1;
    public     GLSphere                    Sphere2;
    public     GLSphere                    Sphere3;
    public     GLCylinder                  Cylinder;
    public     GLSmoothEdgeBar             SmoothEdgeBar;
    public     GLCutEdgeBar                CutEdgeBar;
    public     GLPie                       Pie;
    public     GLSmoothEdgePie             SmoothEdgePie;
    public     GLTorusSegment              TorusSegment;
    public     GLQuad                      Quad;
    public     GLTriangle                  Triangle;
    public     GL2SidedQuad                Quad2S;
    public     GL2SidedTriangle            Triangle2S;
    public     GLSurfacePolygon            SurfacePolygon;
    public     GLPoint                     Point;
    public     GLLine                      Line;
    public     GLLineArray                 LineArray;
    public     GLLineStrip                 LineStrip;
    public     GLEllipse                   Ellipse;
    public     GLRectangle                 Rectangle;
    public     GLCutEdgeRect               CutEdgeRect;
    public     GLStar                      Star;
    public     GLCross                     Cross;
    public     GLDiagonalCross             DiagonalCross;
    public     GLEllipse2D                 Ellipse2D;
    public     GLRectangle2D               Rectangle2D;
    public     GLCutEdgeRect2D             CutEdgeRect2D;
    public     GLSmoothEdgeRect2D          SmoothEdgeRect2D;
    public     GLDiamond2D                 Diamond2D;
    public     GLTriangle2D                Triangle2D;
    public     GLInvertedTriangle2D        InvertedTriangle2D;
    public     GLFrameRectangle            FrameRectangle;
    public     GLImageFrameRectangle       ImageFrameRectangle;

    // Device methods
    // ****************************************************************************
    public GLDevice()
    {
      m_pCurrentTexture           = null;
      m_pFEMapping                = null;
      m_nMaxTextureSize           = 0;
      m_bMaxBitmapSizeEqualsScreen= false;
      // Bitmaps are limited to 2048 by 2048 pixels by default, until the MaxBitmapWidth and
      // MaxBitmapHeight setters change it.
      m_nMaxBitmapHeight          = 2048;
      m_nMaxBitmapWidth           = 2048;
      m_fJitterOffsetX            = 0;
      m_fJitterOffsetY            = 0;
      m_pImageMap                 = null;
      m_nMaxLightsCount = 0;

      m_fCoordinatesRatio         = 1.0f;

      // Shared object collections
      // **********************************************************************
      m_pFormControlCallback      = null;
      
      m_pTextBrush                = null; 
      
      m_bAlphaPassIsRequested = false;
      m_nRenderPass           = RenderPass.RENDER_PASS_SOLID;

      // Default value for the render two stages variable
      m_bRenderLinesOnTwoStages   = true;

      
      // Lighting and normals start on. The polygon and alpha states then switch them according to
      // m_bLightsEnabled.
      m_bLightsEnabled            = true;
      m_bRenderNormals            = true;

      m_pTextureCollection = new GLTextureCollection(this);
      m_pCachedTextureCollection = new SlowKeySharedObjectCollection(this);
      m_pFontCollection = new GLFontCollection(this);
      
      // Graphics device that allows to draw 2D elements to a texture
      GraphicsDeviceGDIToTexture = new GLGraphicsDeviceGDIToTexture( this );
      
      // Camera
      // **********************************************************************
      Camera                   = new GLCamera(this);

      // 2D Element renderers  
      BackplaneRenderer          = new GLBackplaneRenderer(this);
      TextRenderer               = new GLTextRenderer(this);
      BackgroundRenderer         = new GLBackgroundRenderer(this);
      SelectionRenderer          = new GLSelectionRectRenderer(this);

      
      // Vertex arrays to improve performance
      // **********************************************************************
      m_pVertexArray = new GLVertexArray();
      
      // Initialize it to the default size
      m_pVertexArray.Init(cVertexArraySize); 
    }

    public virtual void OnRender()
    {}

    //
    // Draw one frame on the current surface, with its GL context selected.
    public override void Render()
    {
      SelectContext(true);
      RenderFrame();
      SelectContext(false);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public bool SelectContext( 
      [MarshalAs(UnmanagedType.U1)]bool bSelect )
    {
      // Without a surface there is no context to select, and false tells the caller that nothing
      // was done.
      if (m_RenderSurface == null)
      {
        return false;
      }

      if (bSelect)
      {
        ((GLRenderSurface)m_RenderSurface).Activate();
      }
      else
      {
        ((GLRenderSurface)m_RenderSurface).Deactivate();
      }
      return true;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public bool IsBitmapRenderSurface()
    {
      if( m_RenderSurface == null )
      {
        return false;
      }
      return ((m_RenderSurface as GLBitmapRenderSurface) != null);
    }

    //
    // Release device-specific resources like textures, glyphs, etc. We do this in order to use
    // less memory when rendering a bitmap
    public unsafe void ClearDeviceSpecificResources()
    {
      // Nothing is released unless a GL context exists, since GL objects can only be deleted with
      // a context current.
      if (m_RenderSurface != null && ((GLRenderSurface)m_RenderSurface).GetGLContext() != null)
      {
        try
        {
          SelectContext(true);
          m_pTextureCollection.ClearDeviceSpecificResources();
          m_pCachedTextureCollection.ClearDeviceSpecificResources();
          m_pFontCollection.ClearDeviceSpecificResources();
          GraphicsDeviceGDIToTexture.ClearDeviceSpecificResources();
        }
        finally
        {
          SelectContext(false);
        }
      }
    }


    //
    // Turn on polygon rendering state. From this call all the polygon primitives will be rendered until the call to
    // DeactivatePolygonRendering is received
    public void ActivatePolygonRendering()
    {
      // Culling is on for solid polygons. Lighting and the normal array follow m_bLightsEnabled,
      // and are only changed in window rendering.
      Gl.glEnable(Gl.GL_CULL_FACE);

      if (m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING)
      {
        // Solid polygons are drawn without blending.
        Gl.glDisable(Gl.GL_BLEND);
        
        if (m_bLightsEnabled)
        {
          Gl.glEnableClientState(Gl.GL_NORMAL_ARRAY);
          Gl.glEnable(Gl.GL_LIGHTING);

          m_bRenderNormals = true;
        }
        else
        {
          Gl.glDisableClientState(Gl.GL_NORMAL_ARRAY);
          Gl.glDisable( Gl.GL_LIGHTING );                         
          
          m_bRenderNormals = false;
        }
      }
    }

    //
    // Turn off polygon rendering state. After a call to this method all the polygon primitives will be stored until
    // a primitive of a different type is renderized (flushing the buffer in the process) or a call to FlushArrays is received
    public void DeactivatePolygonRendering()
    {
      m_pVertexArray.FlushArrays();
    }

    //
    // Turn on alpha rendering state. From this call all the alpha primitives will be rendered until the call to
    // DeactivateAlphaRendering is received
    // Currently, the user has to set the alpha function in order to use this state, and is also responsability
    // to external code to sort all the objects correctly
    public void ActivateAlphaRendering()
    {
      Gl.glEnable( Gl.GL_CULL_FACE );

      if (m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING)
      {        
        Gl.glEnable( Gl.GL_BLEND );
        // Transparent surfaces are drawn without writing depth, so they do not hide transparent
        // surfaces drawn after them. DeactivateAlphaRendering turns depth writes back on.
        Gl.glDepthMask( Gl.GL_FALSE );
        if (m_bLightsEnabled)
        {
          Gl.glEnableClientState(Gl.GL_NORMAL_ARRAY);
          Gl.glEnable( Gl.GL_LIGHTING );                         
          m_bRenderNormals = true;
        }
        else
        {          
          Gl.glDisableClientState(Gl.GL_NORMAL_ARRAY);
          Gl.glDisable( Gl.GL_LIGHTING );                         
          m_bRenderNormals = false;
        }
      }
    }

    //
    // Turn off alpha rendering state. After a call to this method all the alpha primitives will be stored until
    // a primitive of a different type is renderized (flushing the buffer in the process) or a call to FlushArrays is received
    public void DeactivateAlphaRendering()
    {
      // The flush comes before depth writes are restored, so the buffered transparent primitives
      // are still drawn without them.
      m_pVertexArray.FlushArrays();
      Gl.glDepthMask( Gl.GL_TRUE );
    }

  
    //
    // Turn on line rendering state. From this call we can use the line primitives in order to draw to the screen
    public void ActivateLineRendering()
    {
      if (m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING)
      {
        Gl.glDisable(Gl.GL_TEXTURE_2D);
        m_pCurrentTexture = null;
        m_pFEMapping      = null;

        Gl.glDisable(Gl.GL_LIGHTING);
        Gl.glDisableClientState(Gl.GL_NORMAL_ARRAY);        
        m_bRenderNormals = false;

        // Line and point smoothing work through blending, which is only enabled over an opaque
        // background.
        if( this.m_bEnableAntialiasing && !this.m_bTransparentBackground )
        {
          Gl.glEnable(Gl.GL_LINE_SMOOTH);          
          Gl.glEnable( Gl.GL_POINT_SMOOTH );
          Gl.glEnable( Gl.GL_BLEND );          
          
          m_bRenderLinesOnTwoStages = true;
        }
        else
        {
          Gl.glDisable(Gl.GL_LINE_SMOOTH);           
          Gl.glDisable( Gl.GL_POINT_SMOOTH );
          Gl.glDisable( Gl.GL_BLEND );
          
          m_bRenderLinesOnTwoStages = false;
        }
      }
      else
      {
        // Outside window rendering only line smoothing is toggled. Blending, lighting and texture
        // state are left as they are.
        if( this.m_bEnableAntialiasing )
        {
          Gl.glEnable( Gl.GL_LINE_SMOOTH );
        }
        else
        {
          Gl.glDisable( Gl.GL_LINE_SMOOTH );          
        }
      }
    }

    //
    // Turn off line rendering state. After a call to this method all the line primitives will be stored until
    // a primitive of a different type is renderized (after flushing the buffer in the process) or a call to FlushArrays is received
    public void DeactivateLineRendering()
    {
      m_pVertexArray.FlushArrays();
     
      Gl.glDisable( Gl.GL_POINT_SMOOTH );
      
      // Depth writes and all four colour channels are restored, so no mask left by the line stages
      // carries into later passes.
      Gl.glDepthMask( Gl.GL_TRUE );
      Gl.glColorMask(Gl.GL_TRUE, Gl.GL_TRUE, Gl.GL_TRUE, Gl.GL_TRUE);
    }

    //
    // Turn on 2D rendering. In this mode we can render anything in 2D. We need to make sure to disable all the
    // stages that we don't want to use in this mode
    public void Activate2DRendering()
    {
      if( IsBitmapRenderSurface() )
      {
        Gl.glFlush();
      }
      
      // Overlays are drawn over the 3D scene regardless of depth and without culling, so 2D shapes
      // show whatever their winding.
      Gl.glDepthMask(Gl.GL_FALSE);
      Gl.glDisable(Gl.GL_DEPTH_TEST);
      Gl.glDisable(Gl.GL_CULL_FACE);
      Gl.glDisable(Gl.GL_POLYGON_OFFSET_FILL);      
      
      if (m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING)
      {
        Gl.glDisableClientState(Gl.GL_NORMAL_ARRAY);
        Gl.glDisable(Gl.GL_LIGHTING);
        m_bRenderNormals = false;

        m_bRenderLinesOnTwoStages = false;
      }
    }

    //
    // Turn off 2D rendering
    public void Deactivate2DRendering()
    {
      m_pVertexArray.FlushArrays();
      
      // Restores the depth and polygon offset states set by SetDefaultGLStates. Face culling stays
      // off until the polygon or alpha state turns it on again.
      Gl.glDepthMask(Gl.GL_TRUE);
      Gl.glEnable(Gl.GL_DEPTH_TEST);
      Gl.glEnable(Gl.GL_POLYGON_OFFSET_FILL);
      
      Gl.glDisable(Gl.GL_BLEND);
    }

    //
    // Turn on 2D Text rendering
    public void Activate2DTexts()
    {
      if( m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING )
      {
        // Text blending, anti-aliasing and texture mapping requires the source-alpha blend function.
        Gl.glEnable(Gl.GL_BLEND);
        
        // Enable texture coordinate arrays for the triangles used to render the glyphs
        Gl.glEnableClientState(Gl.GL_TEXTURE_COORD_ARRAY);
      }
    }

    //
    // Turn off 2D Text rendering
    public void Deactivate2DTexts()
    {
      // The flush must come before the texture coordinate array is disabled, because the buffered
      // glyph triangles still use it.
      m_pVertexArray.FlushArrays();
      
      // Disable the texture coordinate arrays
      Gl.glDisableClientState(Gl.GL_TEXTURE_COORD_ARRAY);
    }

    //
    // Turn on 2D polygon rendering
    public void Activate2DPolygons( [MarshalAs(UnmanagedType.U1)]bool bEnableBlending )
    {
      if( m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING )
      {
        if( bEnableBlending )
        {
          Gl.glEnable(Gl.GL_BLEND);
        }
        else
        {
          Gl.glDisable(Gl.GL_BLEND);
        }      
      }
    }

    //
    // Turn off 2D Polygon rendering
    public void Deactivate2DPolygons()
    {
      m_pVertexArray.FlushArrays();
    }

    //
    // Turn on 2D line rendering
    public void Activate2DLines( [MarshalAs(UnmanagedType.U1)]bool bEnableBlending )
    {
      if( m_nRenderMode == DeviceRenderMode.WINDOW_RENDERING )
      {
        // Lines are drawn untextured. Blending and smoothing are used only when the caller asks
        // for blending, antialiasing is on and the background is opaque.
        Gl.glDisable(Gl.GL_TEXTURE_2D);
        m_pCurrentTexture = null;
        m_pFEMapping      = null;
        
        if( bEnableBlending && m_bEnableAntialiasing && !m_bTransparentBackground )
        {
          Gl.glEnable(Gl.GL_BLEND);
          Gl.glEnable(Gl.GL_LINE_SMOOTH);
        }
        else
        {
          Gl.glDisable(Gl.GL_BLEND);
          Gl.glDisable(Gl.GL_LINE_SMOOTH);
        }
      }
    }

    //
    // Turn off 2D Line rendering
    public void Deactivate2DLines()
    {
      m_pVertexArray.FlushArrays();
    }

    //
    // Set a fill effect to be activated in the device, all polygons renderized after this call will use
    // the color/material/texture from this object. The material is changed only flush is done
    public void ActivateFillEffect( FillEffectBase fe )
    {
      // Flushing first makes everything batched so far draw with the previous material. The
      // no-flush setters below depend on it.
      m_pVertexArray.FlushArrays();
      
      if( fe.m_nType == FillEffectType.COLOR_FILLEFFECT )
      {
        SetColorMaterialNF( ref fe.m_Material );
        SetTextureNF( null, null, true );
      }
      else
      {
        GLTexture pTexture = GetTextureFromFillEffect( fe );
        // If the texture cannot be created, the fill falls back to its plain material colour.
        if( pTexture == null )
        {
          // Failed to create the texture
          SetColorMaterialNF( ref fe.m_Material );
          SetTextureNF( null, null, true );
        }
        else
        {
          // White keeps the texture colours untinted, while the material's diffuse alpha still
          // sets the transparency.
          SetColorNF( 1.0f, 1.0f, 1.0f, fe.m_Material.Diffuse.A );
          SetMaterialNF( ref fe.m_Material );
          SetTextureNF( pTexture, fe.m_Mapping, true );
        }
      }
    }

    //
    // Set a linear properties object to be activated in the device, all primitives renderized after this call will
    // use the color/width/pattern from this object. The line properties are changed only if a flush is done
    public void ActivateLineProperties( LinePropertiesBase lp )
    {
      // Flushing first makes lines batched so far keep their previous width, pattern and colour.
      m_pVertexArray.FlushArrays();
      SetLinePropertiesNF( lp.m_nWidth, (short)lp.m_nPattern, (short)lp.m_nFactor );
      SetColorNF( ref lp.m_Color );      
    }

    //
    // Set a frame properties object to be activated in the device, all primitives (frames) renderized after this call will
    // use the color from this object. The frame properties are changed only if a flush is done
    public void ActivateFrameProperties( Frame fp )
    {
      m_pVertexArray.FlushArrays();
      // Frame borders are always drawn one unit wide. Only the pattern, factor and colour come
      // from the border.
      SetLinePropertiesNF( 1.0f, (short)fp.m_Border.m_nPattern, (short)fp.m_Border.m_nFactor );
      SetColorNF( ref fp.m_Border.m_Color );      
    }

    //
    // Set the polygon offset to render a shape
    public void ActivateOffsetNF( LinePropertiesBase lp )
    {
      if( lp.m_nWidth > 0 )
      {
        // The offset factor grows with the outline width, so filled faces are pushed further back
        // behind thicker outlines. A width of zero or less removes the offset.
        Gl.glPolygonOffset( lp.m_nWidth, 1.5f );         
      }
      else
      {
        Gl.glPolygonOffset( 0, 0 );
      }
    }

    //
    // Returns true if the device can renderize the specific fill effect in the current objects pass,
    // the color/texture will be activated only if the return is true.
    [return: MarshalAs(UnmanagedType.U1)]
    public bool CanRenderFE( FillEffectBase fe )
    {
      switch( m_nRenderPass )
      {
        case RenderPass.RENDER_PASS_SOLID:
          if( !fe.IsTransparent() )
          {
            return true;
          }
          else
          {
            // A transparent fill met in the solid pass is skipped and flags that an alpha pass is
            // needed. In the alpha pass only transparent fills are drawn, and any other pass draws
            // everything.
            m_bAlphaPassIsRequested = true;
            return false;
          }

        case RenderPass.RENDER_PASS_ALPHA:
          return fe.IsTransparent();
      }
      return true;
    }

    //
    // Set the event sink currently associated to the object, if the device mode is selection
    public override void SetEventSink( IObjectEventSink pObjectEventSink,int nID )
    {
      if( m_nRenderMode == DeviceRenderMode.SELECTION_RENDERING )
      {
        m_pVertexArray.FlushArrays();
        // Flushing first keeps vertices batched under the previous sink from being drawn in this
        // sink's colour.
        uint nEventSinkID = m_pImageMap.AddEventSink( pObjectEventSink, nID );
        // The sink ID is split into three bytes and drawn as a flat RGB colour, so a pixel read
        // from the image map gives the ID back. Only the low 24 bits are encoded. Example: ID
        // 0x030201 gives R = 1/255, G = 2/255 and B = 3/255.
        float fR = ( (byte)(nEventSinkID) ) * 1.0f/0x000000ff;
        float fG = ( (byte)(nEventSinkID>>8) ) * 1.0f/0x000000ff;
        float fB = ( (byte)(nEventSinkID>>16) ) * 1.0f/0x000000ff;
        Gl.glColor3f(fR,fG,fB);
      }
    }

    public override void SetEventSinkBackground( IObjectEventSink pObjectEventSink )
    {
      if( m_nRenderMode == DeviceRenderMode.SELECTION_RENDERING )
      {
        m_pVertexArray.FlushArrays();
        // The background is registered with int.MaxValue as its ID and written as the clear
        // colour, so every pixel that no object covers maps back to the background sink.
        uint nEventSinkID = m_pImageMap.AddEventSink( pObjectEventSink,int.MaxValue );
        float fR = ( (byte)(nEventSinkID) ) * 1.0f/0x000000ff;
        float fG = ( (byte)(nEventSinkID>>8) ) * 1.0f/0x000000ff;
        float fB = ( (byte)(nEventSinkID>>16) ) * 1.0f/0x000000ff;
        Gl.glClearColor(fR,fG,fB,1.0f);
      }
    }
    

    public void SetTexture( GLTexture pTexture, FillEffectMapping pTextureMapper,
                            [MarshalAs(UnmanagedType.U1)] bool bNearestFilter )
    {
      // Outside window rendering no texture is used. Clearing the cached pair forces a full
      // activation on the next window-mode call.
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        m_pCurrentTexture = null;
        m_pFEMapping      = null;
      }
      else if( ( m_pCurrentTexture != pTexture ) || ( m_pFEMapping != pTextureMapper ) )
      {
        // Batched vertices must be drawn with the texture that was current when they were added,
        // so the flush comes before the switch.
        m_pVertexArray.FlushArrays();

        m_pCurrentTexture = pTexture;
        m_pFEMapping      = pTextureMapper;

        if( pTexture != null )
        {          
          pTexture.Activate();

          // Enable automatic texture coordinate generation
          if( pTextureMapper != null)
          {
            Gl.glEnable( Gl.GL_TEXTURE_GEN_S );            
            Gl.glEnable( Gl.GL_TEXTURE_GEN_T );
          }
          else
          {
            Gl.glDisable( Gl.GL_TEXTURE_GEN_S );            
            Gl.glDisable( Gl.GL_TEXTURE_GEN_T );
          }

          // Set the texture filters
          if(bNearestFilter)
          {
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_NEAREST );
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_NEAREST );
          }
          else
          {
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_LINEAR );
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_LINEAR );
          }          
        }
        else
        {
          Gl.glDisable(Gl.GL_TEXTURE_2D);          
        }
      }
    }

    public void SetColor( ref Color c )
    {
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        return;
      }

      m_pVertexArray.FlushArrays();      
      Gl.glColor4f( c.R * 1.0f/0x000000ff, c.G * 1.0f/0x000000ff, c.B * 1.0f/0x000000ff, c.A * 1.0f/0x000000ff );
    }

    public void SetColor( float r, float g, float b, float a )
    {
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        return;
      }

      m_pVertexArray.FlushArrays();
      Gl.glColor4f( r, g, b, a );
    }

    public void SetLineProperties( float fWidth, short nPattern, short nFactor )
    {
      m_pVertexArray.FlushArrays();

      Gl.glLineWidth(fWidth);

      // As a short, -1 is the all-ones 16-bit pattern 0xFFFF, which is a solid line, so stippling
      // is turned off instead.
      if( nPattern == -1 ) // 0xFFFF
      {
        Gl.glDisable( Gl.GL_LINE_STIPPLE );
      }
      else
      {
        Gl.glEnable( Gl.GL_LINE_STIPPLE );
        // The cast keeps the 16 bits of the short unchanged, so a negative short becomes a pattern
        // with the high bit set.
        Gl.glLineStipple( nFactor, (UInt16)nPattern );
      }
    }
    
    // *********************************************************************
    // * No flush functions
    // *********************************************************************
    public void SetTextureNF( GLTexture pTexture, FillEffectMapping pTextureMapper,
                            [MarshalAs(UnmanagedType.U1)] bool bNearestFilter )
    {
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        m_pCurrentTexture = null;
        m_pFEMapping      = null;
      }
      else if( ( m_pCurrentTexture != pTexture ) || ( m_pFEMapping != pTextureMapper ) )
      {
        m_pCurrentTexture = pTexture;
        m_pFEMapping      = pTextureMapper;

        if( pTexture != null )
        {
          pTexture.Activate();

          // Enable automatic texture coordinate generation
          if( pTextureMapper != null)
          {
            Gl.glEnable( Gl.GL_TEXTURE_GEN_S );
            Gl.glEnable( Gl.GL_TEXTURE_GEN_T );
          }
          else
          {
            Gl.glDisable( Gl.GL_TEXTURE_GEN_S );
            Gl.glDisable( Gl.GL_TEXTURE_GEN_T );
          }

          // Set the texture filters
          if(bNearestFilter)
          {
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_NEAREST );
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_NEAREST );
          }
          else
          {
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_LINEAR );
            Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_LINEAR );
          }          
        }
        else
        {
          Gl.glDisable(Gl.GL_TEXTURE_2D);
        }
      }
    }

    public void SetColorNF( ref Color c )
    {
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        return;
      }

      Gl.glColor4f( c.R * 1.0f/0x000000ff, c.G * 1.0f/0x000000ff, c.B * 1.0f/0x000000ff, c.A * 1.0f/0x000000ff );
    }

    public void SetColorNF( float r, float g, float b, float a )
    {
      if( m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        return;
      }

      Gl.glColor4f( r, g, b, a );
    }

    public void SetLinePropertiesNF( float fWidth, short nPattern, short nFactor )
    {
      Gl.glLineWidth(fWidth);
      if( nPattern == -1 ) // 0xFFFF
      {
        Gl.glDisable( Gl.GL_LINE_STIPPLE );
      }
      else
      {
        Gl.glEnable( Gl.GL_LINE_STIPPLE );
        Gl.glLineStipple( nFactor, (UInt16)nPattern );
      }
    }
    // *********************************************************************
    // * End of the no flush functions
    // *********************************************************************

    public void SetTextureFilterNearestNF()
    {
      Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_NEAREST );
      Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_NEAREST );      
    }

    public void SetTextureFilterLinearNF()
    {
      Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MAG_FILTER, Gl.GL_LINEAR );
      Gl.glTexParameteri( Gl.GL_TEXTURE_2D, Gl.GL_TEXTURE_MIN_FILTER, Gl.GL_LINEAR );      
    }

    public void EnablePolygonOffsetNF()
    {
      Gl.glEnable( Gl.GL_POLYGON_OFFSET_FILL );
    }

    public void DisablePolygonOffsetNF()
    {
      Gl.glDisable( Gl.GL_POLYGON_OFFSET_FILL );
    }

    public void PolygonOffsetNF(float fFactor, float fUnits)
    {
      Gl.glPolygonOffset( fFactor, fUnits );
    }

    public void EnableCullingNF()
    {
      Gl.glEnable( Gl.GL_CULL_FACE );
    }

    public void DisableCullingNF()
    {
      Gl.glDisable( Gl.GL_CULL_FACE );
    }

    public void EnableDepthTestNF()
    {
      Gl.glEnable( Gl.GL_DEPTH_TEST );      
    }

    public void DisableDepthTestNF()
    {
      Gl.glDisable( Gl.GL_DEPTH_TEST );
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public bool EnableTwoSidedRenderingNF()
    {
      // Returns whether culling was on. The caller passes it back to DisableTwoSidedRenderingNF so
      // culling is left as it was found.
      bool bCulling = ( Gl.glIsEnabled( Gl.GL_CULL_FACE ) == Gl.GL_TRUE );
      Gl.glDisable( Gl.GL_CULL_FACE );
      Gl.glLightModeli( Gl.GL_LIGHT_MODEL_TWO_SIDE, Gl.GL_TRUE );
      return bCulling;
    }

    public void DisableTwoSidedRenderingNF( [MarshalAs(UnmanagedType.U1)]bool bEnableCulling )
    {
      Gl.glLightModeli( Gl.GL_LIGHT_MODEL_TWO_SIDE, Gl.GL_FALSE );

      if( bEnableCulling )
      {
        Gl.glEnable( Gl.GL_CULL_FACE );
      }
    }

    public void EnableColorMaterialNF()
    {
      Gl.glEnable( Gl.GL_COLOR_MATERIAL );
    }

    public void DisableColorMaterialNF()
    {
      Gl.glDisable( Gl.GL_COLOR_MATERIAL );
    }

    public void DisableClipPlaneNF( int nClipPlane )
    {
      // nClipPlane is a zero-based index counted from GL_CLIP_PLANE0.
      Gl.glDisable( Gl.GL_CLIP_PLANE0 + nClipPlane );
    }

    // Transforms utilities
    public void BeginTransform()
    {
      // Flushing before both the push and the pop makes batched vertices draw under the matrix
      // they were added with. Each BeginTransform needs a matching EndTransform.
      m_pVertexArray.FlushArrays();
      Gl.glPushMatrix();
    }

    public void EndTransform()
    {
      m_pVertexArray.FlushArrays();
      Gl.glPopMatrix();
    }

    public void BeginTransformNF()
    {
      Gl.glPushMatrix();
    }

    public void EndTransformNF()
    {
      Gl.glPopMatrix();
    }

    public void SetRotationNF( float angle, float x, float y,float z )
    {
      Gl.glRotatef( angle, x, y, z );
    }

    public void SetTranslationNF( float x, float y, float z )
    {
      Gl.glTranslatef( x, y, z );
    }

    public void SetScaleNF( float x, float y, float z )
    {
      Gl.glScalef( x, y, z );
    }

    public void FlushArrays()
    {
      m_pVertexArray.FlushArrays();
    }

    [return: MarshalAs(UnmanagedType.U1)]
    public bool IsVertexArrayEmpty()
    {
      return m_pVertexArray.IsEmpty();
    }

    public GLTextureCollection TextureCollection
    {
      get
      {
        return m_pTextureCollection;
      }
    }

    public GLFontCollection FontCollection
    {
      get
      {
        return m_pFontCollection;
      }
    }

    public float JitterOffsetX
    {
      get
      {
        return m_fJitterOffsetX;
      }
    }

    public float JitterOffsetY
    {
      get
      {
        return m_fJitterOffsetY;
      }
    }

    public GLTexture CurrentTexture
    {
      get
      {
        return m_pCurrentTexture;
      }
    }    

    public FillEffectMapping TextureMapper
    {
      get
      {
        return m_pFEMapping;
      }
    }

    public override string RenderSVGDocument( Size szDimenisons, SVGRenderSettings psvgRenderSettings )
    {
      // This device produces no SVG output, and callers get null.
      return (null);
    }

    public float CoordinatesRatio
    {
      get 
      {
        return m_fCoordinatesRatio;
      }
      set
      {
        m_fCoordinatesRatio = value;
      }
    }

    public override void CreateImageMap()
    {
      // The same instance is held both here, with its GL type, and in the base field.
      m_pImageMap = new GLImageMap();
      m_ImageMap = m_pImageMap;
    }

    public override void UpdateImageMap( Size szControlDimensions )
    {
      DeviceRenderMode nOldRenderMode = m_nRenderMode;
      // The image map is produced by an ordinary render in selection mode into the map's own
      // bitmap. The previous render mode is put back afterwards.
      m_nRenderMode = DeviceRenderMode.SELECTION_RENDERING;
      m_pImageMap.Init( szControlDimensions );
      RenderToBitmap( m_pImageMap.m_pBitmap );
      m_pImageMap.m_bValid = true;
      m_nRenderMode = nOldRenderMode;
    }



    static unsafe public sbyte * GetGLWindowClassName()
    {
      return( m_sGLWindowClassName );      
    }

    public override void Init(   [MarshalAs(UnmanagedType.U1)]bool bRenderToBitmap,
                                 Control pOuterControl, Size szDimensions,
                                 int nColorDepth,
                                 [MarshalAs(UnmanagedType.U1)]bool bTransparentBackground )
    {
      bool bOnlyCreateNewContext;
      // A device without a surface is being set up for the first time. Primitives are created only
      // then.
      bool bFirstTime = (m_RenderSurface == null);

      if (bFirstTime)
      {
        // The first time we have to create the instances (just for not having to deal here with the
        // case m_RenderSurface == null when a renderer object is created
        bOnlyCreateNewContext = false;
        InitPrimitives();
      }
      else
      {
        // Switching between a window surface and a bitmap surface gives a context of a different
        // format. Resources that cannot carry over are cleared once the new context is current.
        bOnlyCreateNewContext = (IsBitmapRenderSurface() != bRenderToBitmap );

        //
        //Release device specific resources
        //
        ClearDeviceSpecificResources();

        // Device resources are released while the old surface and its context still exist, and
        // only then is the surface disposed.
        m_RenderSurface.Dispose();
      }

      //
      //Reset the cached graphics device
      //
      m_pCachedGraphicsDeviceGDI = null;

      //
      //Force the new background mode
      //
      m_bTransparentBackground = bTransparentBackground;

      //
      //Create a new RenderSurface
      //
      if (bRenderToBitmap)
      {
        m_RenderSurface = new GLBitmapRenderSurface(this);
      }
      else
      {
        m_RenderSurface = new GLWindowRenderSurface(this);
      }
      m_RenderSurface.Init( pOuterControl, szDimensions, nColorDepth );

      //
      //Now take all the initialization done
      //
      try
      {
        // Set the render context as active
        SelectContext( true );

        //
        // Query OpenGL and obtain the parameters for this renderer
        ObtainDeviceParams();

        //
        //Clear incompatible device specific resources if necessary
        //
        if (bOnlyCreateNewContext)
        {
          ClearIncompatibleResources();
        }

        // Create the device specific resources
        if (bFirstTime == false)
        {
          // On the first Init nothing has been created yet, so only later calls rebuild resources
          // on the new context.
          CreateDeviceSpecificResources();
        }

        SetDefaultGLStates();
      }
      finally
      {
        // Deactivate the current context
        SelectContext(false);
      }
    }

    //
    // Render a 2D document to a Bitmap.  Note that the output of this method is flipped horizontally.
    //
    // 1. If the GLDevice is not initialized, we need to call Init, and then, Render to bitmap
    //    It is important to notice that we must pass to the Init function exactly the same
    //    dimensions of the bitmap passed for rendering. In this way, we will avoid re-creating
    //    the render surface
    //
    // 2. If the GLDevice is initialized as a window render surface, we create a new GL Device
    //    for Bitmap rendering
    //
    // 3. If the GLDevice is initialized as a Bitmap render surface, we check the
    //    bitmap dimensions, and if they are different, re-create the render device
    //    
    public override void RenderToBitmap(Bitmap pBitmap)
    {
      GLRenderSurface pOldRenderSurface = null;

      if( m_RenderSurface == null )
      {
        // Implementation for 1.
        Init( true, null, pBitmap.Size, Image.GetPixelFormatSize(pBitmap.PixelFormat), m_bTransparentBackground );
        RenderLargeBitmap( pBitmap );
        return;
      }

      GLRenderSurfaceInfo RSInfo = new GLRenderSurfaceInfo();
      GLRenderSurfaceInfo RSOldInfo = new GLRenderSurfaceInfo();

      RSInfo.m_bRenderToBitmap     = true;
      RSInfo.m_pOuterControl       = null;
      RSInfo.m_SurfaceDimensions   = pBitmap.Size;
      RSInfo.m_nBitsPerPixel       = Image.GetPixelFormatSize( pBitmap.PixelFormat );   

      ((GLRenderSurface)m_RenderSurface).GetSurfaceInfo( ref RSOldInfo );
      // The current surface's settings are compared with those the bitmap needs, and the surface
      // is reused only if they match. Otherwise the device renders on a temporary bitmap surface
      // and reconnects the old one afterwards.
      bool bCompatibleSurface = ( RSOldInfo == RSInfo );
      if( bCompatibleSurface == false )
      {
        pOldRenderSurface = DisconnectFromRenderSurface();
        // The replacement surface is always created with 24 bits per pixel, whatever the bitmap's
        // pixel format.
        Init( true, RSOldInfo.m_pOuterControl, pBitmap.Size, 24, m_bTransparentBackground );
      }

      // Implementation for 2.
      RenderLargeBitmap( pBitmap );
      
      if( bCompatibleSurface == false )
      {
        // Reconnecting disposes the temporary bitmap surface and rebuilds resources on the old
        // one.
        ConnectToRenderSurface( pOldRenderSurface );
      }
    }

    //
    // Convert the bitmap to gray
    //
    public override void RenderToGrayBitmap( Bitmap pBitmap )
    {
      RenderToBitmap( pBitmap );
      
      // The gray conversion works on the finished bitmap, so it must follow the render.
      BitmapFunctions bf = new BitmapFunctions( pBitmap );
      bf.ConvertToGrayScale();
      bf.Detach();
    }

    //
    // This method is used to render bitmaps on a image file for printing
    public override void RenderToBitmapAndLeaveSurface(Bitmap pBitmap)
    {
      GLRenderSurface pOldRenderSurface;

      if( m_RenderSurface == null )
      {
        // This should never happen
        Init( true, null, pBitmap.Size, Image.GetPixelFormatSize(pBitmap.PixelFormat), m_bTransparentBackground );        
      }
      else
      {
        GLRenderSurfaceInfo RSInfo;
        RSInfo = new GLRenderSurfaceInfo();
        
        GLRenderSurfaceInfo RSOldInfo;
        RSOldInfo = new GLRenderSurfaceInfo();

        RSInfo.m_bRenderToBitmap     = true;
        RSInfo.m_pOuterControl       = null;
        RSInfo.m_SurfaceDimensions   = pBitmap.Size;
        RSInfo.m_nBitsPerPixel       = Image.GetPixelFormatSize( pBitmap.PixelFormat );   

        ((GLRenderSurface)m_RenderSurface).GetSurfaceInfo( ref RSOldInfo );
        // Unlike RenderToBitmap, here the old surface is disposed and the device stays on the
        // bitmap surface afterwards.
        if( RSOldInfo != RSInfo )
        {
          pOldRenderSurface = DisconnectFromRenderSurface();
          Init( true, RSOldInfo.m_pOuterControl, pBitmap.Size, 24, m_bTransparentBackground );
          if( pOldRenderSurface != null)
          {
            pOldRenderSurface.Dispose();
          }
        }
      }
      m_RenderSurface.Refresh();
      RenderLargeBitmap( pBitmap );
    }

    public override void OnScale2DObjectsChanged()
    {

      try
      {        
        // The context is made current for the font and texture work below and released in finally,
        // even if that work throws.
        SelectContext( true );
        
        //
        //Reset the cached device
        //
        if( m_pCachedGraphicsDeviceGDI != null )
        {
          m_pCachedGraphicsDeviceGDI.Scale2DObjects = m_fScale2DObjects;          
        }
        GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.Scale2DObjects = m_fScale2DObjects;

        //
        //Recreate 2D fonts
        //
        m_pFontCollection.Recreate2DFonts( m_fScale2DObjects );
        
        //
        //Release all the cached textures
        //
        m_pCachedTextureCollection.ClearDeviceSpecificResources();
        // Cached textures hold 2D content drawn at the old scale. Their GL objects were released
        // above, and now the entries themselves are dropped.
        m_pCachedTextureCollection.Clear();

      }
      finally
      {
        SelectContext( false );
      }
    }

    //
    // Called when the Enable antialiasing property is changed
    // We need to reset the cached graphic device
    public override void OnEnableAntialiasingChanged()
    {
      //
      //Reset the cached device
      //
      if( m_pCachedGraphicsDeviceGDI != null )
      {
        // Both GDI devices draw 2D content for this device, so they follow its antialiasing
        // setting.
        m_pCachedGraphicsDeviceGDI.EnableAntialiasing = m_bEnableAntialiasing;
      }
      GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.EnableAntialiasing = m_bEnableAntialiasing;
    }


    // Object management methods
    // ********************************************************************
    //
    // Dispose device-specific or device-independent objects which are no longer needed. This
    // usually happens when a new document is opened.
    public override void DisposeUnusedObjects()
    {
      //
      // Dispose the texture collection
      m_pTextureCollection.DisposeUnusedObjects();

      //
      // Dispose the cached texture collection
      m_pCachedTextureCollection.DisposeUnusedObjects();

      //
      // Dispose the font collection
      m_pFontCollection.DisposeUnusedObjects();

      // Dispose the cached 2d text texture
      if( m_pCachedGraphicsDeviceGDI != null )
      {
        m_pCachedGraphicsDeviceGDI.DisposeUnusedObjects();
      }
      
      GraphicsDeviceGDIToTexture.m_pGraphicsDeviceGDI.DisposeUnusedObjects();      
    }

    //
    //An external event (e.g. Excel is going to print the document) wants you to clear all the cached objects.
    public override void ClearCachedObjects()
    {
      try
      {
        //We need an active render context in order to execute this method
        SelectContext(true);

        m_pTextureCollection.Clear();
        m_pCachedTextureCollection.Clear();
        m_pFontCollection.Clear();
      }
      finally
      {
        SelectContext(false);
      }
    }

    //
    //An external event (tipically, somebody is going to use our 2D renderers to create objects like FEs) wants 
    //to retrieve the exact size of a texture
    public override Size GetImageBestSize(FillEffectBase pFillEffect)
    {
      System.Diagnostics.Debug.Assert(pFillEffect.m_nType == FillEffectType.PICTURE_FILLEFFECT );

      if (IsBitmapRenderSurface())
      {        
        // On a bitmap surface the size comes from the cached GDI device, not from a GL texture.
        return m_pCachedGraphicsDeviceGDI.GetImageBestSize(pFillEffect);
      }
      // Asking for the size creates the texture if it does not exist yet. A texture that cannot be
      // created leaves the size that the fill's image gives.
      GLTexture texture = GetTextureFromFillEffect(pFillEffect);
      if (texture == null)
        return base.GetImageBestSize(pFillEffect);
      return new Size(texture.OriginalWidth, texture.OriginalHeight);
    }

    // Events
    // ******************************************************************

    public override void OnCacheSelectionRenderingChanged()
    {
      
      // Turning off selection caching drops the image map. CreateImageMap builds a new one.
      if( (m_bCacheSelectionRendering == false) && (m_pImageMap != null) )
      {
        m_pImageMap.Dispose();
        m_pImageMap = null;
      }
    }


    //
    // Implementation Helper functions
    //
    void FreeUnmanagedResources()
    {
      // Free unmanaged objects      
      if (m_pVertexArray != null)
      {
        m_pVertexArray = null;
      }
    }

    void SetDefaultGLStates()
    {
      // Default gl states
      Gl.glClearDepth( 1.0 );			
      Gl.glEnable( Gl.GL_DEPTH_TEST );
      // LEQUAL lets geometry drawn again at the same depth pass the test, for example a shape
      // redrawn over itself.
      Gl.glDepthFunc( Gl.GL_LEQUAL );
      
      Gl.glFrontFace(Gl.GL_CCW);
      Gl.glCullFace(Gl.GL_BACK);

      Gl.glHint( Gl.GL_PERSPECTIVE_CORRECTION_HINT, Gl.GL_NICEST );
      Gl.glHint( Gl.GL_LINE_SMOOTH_HINT, Gl.GL_NICEST );    	  
      // This blend function applies whenever one of the state methods enables GL_BLEND.
      Gl.glBlendFunc( Gl.GL_SRC_ALPHA, Gl.GL_ONE_MINUS_SRC_ALPHA );

      // Enable client states
      Gl.glEnableClientState(Gl.GL_VERTEX_ARRAY);      
      // Polygon offset is on by default, and ActivateOffsetNF sets its amount for each shape.
      Gl.glEnable( Gl.GL_POLYGON_OFFSET_FILL );
    }


    void InitPrimitives()
    {
      // Creation of the objects
      Bar = new GLBar();
      Bar.Init(this);

      Pyramid = new GLPyramid();
      Pyramid.Init(this);

      InvertedPyramid = new GLInvertedPyramid();
      InvertedPyramid.Init(this);

      IntersectedPyramid = new GLIntersectedPyramid();
      IntersectedPyramid.Init(this);

      Cone = new GLCone();
      Cone.Init(this);

      InvertedCone = new GLInvertedCone();
      InvertedCone.Init(this);

      IntersectedCone = new GLIntersectedCone();
      IntersectedCone.Init(this);

      Quad = new GLQuad();
      Quad.Init(this);

      Pie = new GLPie();
      Pie.Init(this);

      Line = new GLLine();
      Line.Init(this);

      Cylinder = new GLCylinder();
      Cylinder.Init(this);

      Sphere1 = new GLSphere();
      Sphere1.Init(this, 1);

      Sphere2 = new GLSphere();
      Sphere2.Init(this, 2);

      Sphere3 = new GLSphere();
      Sphere3.Init(this, 3);

      Sphere = new GLSphere();
      Sphere.Init(this, 4);

      Triangle = new GLTriangle();
      Triangle.Init(this);

      TorusSegment = new GLTorusSegment();
      TorusSegment.Init(this);

      Diamond2D = new GLDiamond2D();
      Diamond2D.Init(this);

      Triangle2D = new GLTriangle2D();
      Triangle2D.Init(this);

      InvertedTriangle2D = new GLInvertedTriangle2D();
      InvertedTriangle2D.Init(this);

      Rectangle = new GLRectangle();
      Rectangle.Init(this);

      FrameRectangle = new GLFrameRectangle();
      FrameRectangle.Init(this);

      Rectangle2D = new GLRectangle2D();
      Rectangle2D.Init(this);
     
      Ellipse = new GLEllipse();
      Ellipse.Init(this);

      Ellipse2D = new GLEllipse2D();
      Ellipse2D.Init(this);

      CutEdgeRect = new GLCutEdgeRect();
      CutEdgeRect.Init(this);

      CutEdgeRect2D = new GLCutEdgeRect2D();
      CutEdgeRect2D.Init(this);

      SmoothEdgeRect2D = new GLSmoothEdgeRect2D();
      SmoothEdgeRect2D.Init(this);

      Star = new GLStar();
      Star.Init(this);

      Cross = new GLCross();
      Cross.Init(this);

      DiagonalCross = new GLDiagonalCross();
      DiagonalCross.Init(this);

      Quad2S = new GL2SidedQuad();
      Quad2S.Init(this);

      Triangle2S = new GL2SidedTriangle();
      Triangle2S.Init(this);

      LineArray = new GLLineArray();
      LineArray.Init(this, 64);

      LineStrip = new GLLineStrip();
      LineStrip.Init(this, 64);

      Point = new GLPoint();
      Point.Init(this);

      SmoothEdgePie = new GLSmoothEdgePie();
      SmoothEdgePie.Init(this);

      SmoothEdgeBar = new GLSmoothEdgeBar();
      SmoothEdgeBar.Init(this);

      CutEdgeBar = new GLCutEdgeBar();
      CutEdgeBar.Init(this);

      SurfacePolygon = new GLSurfacePolygon();
      SurfacePolygon.Init(this);

      ImageFrameRectangle = new GLImageFrameRectangle();
      ImageFrameRectangle.Init(this);
    }

    //
    //Internal: recreate the render surface and obtain the OpenGL parameters again
    internal void RecreateRenderSurface()
    {
      GLRenderSurfaceInfo Info;
      Info = new GLRenderSurfaceInfo();

      ((GLRenderSurface)m_RenderSurface).GetSurfaceInfo( ref Info );
      // The device is initialised again with the settings the current surface reports.
      Init( ref Info );
    }

    //
    //Internal: Disconnect from the render surface and release device-independent resources 
    internal GLRenderSurface DisconnectFromRenderSurface()
    {
      if( m_RenderSurface == null )
      {        
        return null;
      }
      GLRenderSurface pOldSurface = (GLRenderSurface) m_RenderSurface;

      // Device resources are released, but the surface itself is not disposed. The caller receives
      // it and either reconnects it or disposes it.
      ClearDeviceSpecificResources();
      m_RenderSurface = null;
      
      return pOldSurface;
    }

    //
    //Internal: Connect to the render surface and create device-specific resources again
    internal void ConnectToRenderSurface( GLRenderSurface pRenderSurface )
    {
      // If no surface is connected, the primitives are created here, since Init has not done it.
      if( m_RenderSurface == null )
      {
        // It should never happen...
        // However, for robustness in the release version we always initialize the primitives here
        InitPrimitives();
      }
      else
      {
        // Release device specific resources
        ClearDeviceSpecificResources();

        // Destroy the current render surface
        m_RenderSurface.Dispose();
      }

      // Connect to the render surface
      m_RenderSurface = pRenderSurface;

      // Rebuild cached members      
      pRenderSurface.UpdateGLDeviceCachedMembers();

      // Query OpenGL and obtain the parameters for this renderer
      try
      {
        // The device's cached members have already been rebuilt from the new surface, before its
        // context is made current and resources are recreated.
        SelectContext(true);
        ObtainDeviceParams();
        // Create the device specific resources
        CreateDeviceSpecificResources();
        SetDefaultGLStates();
      }
      finally
      {
        SelectContext(false);
      }
    }

    internal void InnerRender()
    {
      // Selection rendering needs the ID colours to reach the bitmap unchanged. Texturing,
      // lighting and blending would alter or mix them, so they are turned off and the cached
      // texture state is reset to match.
      if( m_nRenderMode == DeviceRenderMode.SELECTION_RENDERING )
      {
        Gl.glDisable(Gl.GL_TEXTURE_2D);
        m_pCurrentTexture = null;
        m_pFEMapping      = null;

        Gl.glDisable(Gl.GL_LIGHTING);
        Gl.glDisableClientState(Gl.GL_NORMAL_ARRAY);        
        m_bRenderNormals = false;

        Gl.glDisable(Gl.GL_BLEND);
        m_bRenderLinesOnTwoStages = false;
      }

      OnRender();
      // glFinish waits until every command has completed, so the rendered pixels are final when
      // this returns.
      Gl.glFinish();
    }


    //
    //Internal: query the limits of the current context
    internal unsafe void ObtainDeviceParams()
    {
      int nValue = 0;
      Gl.glGetIntegerv( Gl.GL_MAX_TEXTURE_SIZE, &nValue );
      m_nMaxTextureSize = nValue;

      nValue = 0;
      Gl.glGetIntegerv( Gl.GL_MAX_LIGHTS, &nValue );
      m_nMaxLightsCount = nValue;
    }

    //
    //Internal: initialize the device on a surface like the one described
    internal void Init( ref GLRenderSurfaceInfo pRenderSurfaceInfo )
    {
      Init( pRenderSurfaceInfo.m_bRenderToBitmap, pRenderSurfaceInfo.m_pOuterControl, pRenderSurfaceInfo.m_SurfaceDimensions,
            pRenderSurfaceInfo.m_nBitsPerPixel, pRenderSurfaceInfo.m_bTransparentBackground );
    }

    //
    //Internal: render the bitmap surface into pBitmap, one bitmap-sized tile at a time. For each
    //tile the viewport, and the GDI device's drawing into the same bitmap, are shifted so that the
    //tile's part of the surface falls on the rendered bitmap, which is then read back into the
    //tile's place.
    internal void RenderLargeBitmap( Bitmap pBitmap )
    {
      GLBitmapRenderSurface pSurface = (GLBitmapRenderSurface)m_RenderSurface;
      Size szSurface = pSurface.SurfaceDimensions;
      int nTileWidth = Math.Min( pSurface.MaxBitmapWidth, szSurface.Width );
      int nTileHeight = Math.Min( pSurface.MaxBitmapHeight, szSurface.Height );

      try
      {
        SelectContext( true );

        for( int nTop = 0; nTop < szSurface.Height; nTop += nTileHeight )
        {
          for( int nLeft = 0; nLeft < szSurface.Width; nLeft += nTileWidth )
          {
            // GL counts rows from the bottom, so the tile's top row goes to the bitmap's top row.
            pSurface.ViewportOffsetX = -nLeft;
            pSurface.ViewportOffsetY = nTop + nTileHeight - szSurface.Height;
            m_pCachedGraphicsDeviceGDI.m_Graphics.ResetTransform();
            m_pCachedGraphicsDeviceGDI.m_Graphics.TranslateTransform( -nLeft, -nTop );

            RenderFrame();
            pSurface.ReadPixels( pBitmap, nLeft, nTop );
          }
        }
      }
      finally
      {
        pSurface.ViewportOffsetX = 0;
        pSurface.ViewportOffsetY = 0;
        m_pCachedGraphicsDeviceGDI.m_Graphics.ResetTransform();
        SelectContext( false );
      }
    }

    //
    //Internal: render one frame. With jittering on (in window rendering), the frame is drawn once
    //for each jitter offset of the camera and the passes are averaged in the accumulation buffer.
    internal void RenderFrame()
    {
      if( !EnableJittering || m_nRenderMode != DeviceRenderMode.WINDOW_RENDERING )
      {
        InnerRender();
        return;
      }

      for( int nPass = 0; nPass < GLJitterOffsetManager.PassCount; nPass++ )
      {
        m_fJitterOffsetX = GLJitterOffsetManager.GetOffsetX( nPass );
        m_fJitterOffsetY = GLJitterOffsetManager.GetOffsetY( nPass );
        InnerRender();
        Gl.glAccum( ( nPass == 0 ) ? Gl.GL_LOAD : Gl.GL_ACCUM, 1.0f / GLJitterOffsetManager.PassCount );
      }
      Gl.glAccum( Gl.GL_RETURN, 1.0f );

      m_fJitterOffsetX = 0;
      m_fJitterOffsetY = 0;
    }

    //
    // Set the material for lit polygons. A null material leaves the current one.
    public unsafe void SetMaterialNF( ref Material pMaterial )
    {
      if( pMaterial == null )
      {
        return;
      }

      float* arrValues = stackalloc float[4];

      GetColorValues( ref pMaterial.Ambient, arrValues );
      Gl.glMaterialfv( Gl.GL_FRONT_AND_BACK, Gl.GL_AMBIENT, arrValues );
      GetColorValues( ref pMaterial.Diffuse, arrValues );
      Gl.glMaterialfv( Gl.GL_FRONT_AND_BACK, Gl.GL_DIFFUSE, arrValues );
      GetColorValues( ref pMaterial.Specular, arrValues );
      Gl.glMaterialfv( Gl.GL_FRONT_AND_BACK, Gl.GL_SPECULAR, arrValues );
      GetColorValues( ref pMaterial.Emission, arrValues );
      Gl.glMaterialfv( Gl.GL_FRONT_AND_BACK, Gl.GL_EMISSION, arrValues );
      arrValues[0] = pMaterial.Shininess;
      Gl.glMaterialfv( Gl.GL_FRONT_AND_BACK, Gl.GL_SHININESS, arrValues );
    }

    //
    // Set the material and the same colour for unlit polygons
    public void SetColorMaterialNF( ref Material pMaterial )
    {
      if( pMaterial == null )
      {
        return;
      }

      SetColorNF( pMaterial.Diffuse.R, pMaterial.Diffuse.G, pMaterial.Diffuse.B, pMaterial.Diffuse.A );
      SetMaterialNF( ref pMaterial );
    }

    //
    // Turn on the lights of the light model (as many as OpenGL offers). The light positions are
    // in scene coordinates, so this must follow the activation of the 3D camera. Polygons are lit
    // from then on if the model enables lighting.
    public unsafe void ActivateLightModel( LightModel pLightModel )
    {
      float* arrValues = stackalloc float[4];

      m_bLightsEnabled = pLightModel.m_bEnableLighting;

      GetColorValues( ref pLightModel.m_GlobalAmbient, arrValues );
      Gl.glLightModelfv( Gl.GL_LIGHT_MODEL_AMBIENT, arrValues );

      for( int nLight = 0; nLight < m_nMaxLightsCount; nLight++ )
      {
        if( nLight >= pLightModel.m_Lights.Count )
        {
          Gl.glDisable( Gl.GL_LIGHT0 + nLight );
          continue;
        }

        LightSource pLight = pLightModel.m_Lights[nLight];

        // A w of 0 makes the light directional, shining from the position's direction.
        arrValues[0] = pLight.m_vPosition.x;
        arrValues[1] = pLight.m_vPosition.y;
        arrValues[2] = pLight.m_vPosition.z;
        arrValues[3] = pLight.m_bDirectional ? 0.0f : 1.0f;
        Gl.glLightfv( Gl.GL_LIGHT0 + nLight, Gl.GL_POSITION, arrValues );

        GetColorValues( ref pLight.m_Ambient, arrValues );
        Gl.glLightfv( Gl.GL_LIGHT0 + nLight, Gl.GL_AMBIENT, arrValues );
        GetColorValues( ref pLight.m_Diffuse, arrValues );
        Gl.glLightfv( Gl.GL_LIGHT0 + nLight, Gl.GL_DIFFUSE, arrValues );
        GetColorValues( ref pLight.m_Specular, arrValues );
        Gl.glLightfv( Gl.GL_LIGHT0 + nLight, Gl.GL_SPECULAR, arrValues );

        Gl.glEnable( Gl.GL_LIGHT0 + nLight );
      }

      // Primitives are scaled to their dimensions, so their normals are rescaled to unit length.
      Gl.glEnable( Gl.GL_NORMALIZE );
    }

    static unsafe void GetColorValues( ref InternalColor c, float* arrValues )
    {
      arrValues[0] = c.R;
      arrValues[1] = c.G;
      arrValues[2] = c.B;
      arrValues[3] = c.A;
    }

    internal GLTexture GetTextureFromFillEffect( FillEffectBase pFillEffect )
    {
      // Textures are looked up by fast key first. When the slow-key lookup returns 0, no texture
      // exists for that key yet. The key that is found or created is stored back into the fill
      // effect, so the next call takes the fast path.
      GLTexture pTexture = (GLTexture) m_pTextureCollection.GetObjectFromFastKey( pFillEffect.m_nFastKey );
      if( pTexture == null )
      {
        // The texture was released, recreate it
        string strKey = pFillEffect.GetKey( true );
        long nFastKey = m_pTextureCollection.GetFastKeyFromSlowKey( strKey );
        if ( nFastKey == 0 )
        {

          // No texture exists for this fill effect image => create a new texture
          pTexture = m_pTextureCollection.CreateTexture( pFillEffect );
          pFillEffect.m_nFastKey = m_pTextureCollection.AddObject( strKey, pTexture );
        }
        else
        {
          // The fill effect image hasn't changed => use the old texture
          pFillEffect.m_nFastKey = nFastKey;
          pTexture = (GLTexture)m_pTextureCollection.GetObjectFromFastKey(nFastKey);
        }
      }
      return (pTexture);
    }


    //
    //Internal: This function is called when the OpenGL context is re-created with a new format
    internal void ClearIncompatibleResources()
    {
      m_pFontCollection.ClearIncompatibleResources();
      m_pTextureCollection.ClearIncompatibleResources();
      m_pCachedTextureCollection.ClearIncompatibleResources();
    }


    //
    // Recreate device-specific resources from device-independent objects
    // For example, textures are created from FillEffect objects,
    // glyphs from Font objects, etc.
    internal void CreateDeviceSpecificResources()
    {
      m_pTextureCollection.CreateDeviceSpecificResources();
      m_pCachedTextureCollection.CreateDeviceSpecificResources();
      m_pFontCollection.CreateDeviceSpecificResources();
      GraphicsDeviceGDIToTexture.CreateDeviceSpecificResources();
    }

    internal int GetMaxTextureSize()
    {
      return( m_nMaxTextureSize );
    }

    internal int GetMaxLightsCount()
    {
      return( m_nMaxLightsCount );
    }

    public bool MaxBitmapSizeEqualsScreen
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get 
      {
        return m_bMaxBitmapSizeEqualsScreen;
      }
      [param: MarshalAs(UnmanagedType.U1)]
      set
      {
        m_bMaxBitmapSizeEqualsScreen = value;
      }
    }

    public int MaxBitmapHeight
    {
      get
      {
        return m_nMaxBitmapHeight;
      }
      set
      {
        m_nMaxBitmapHeight = value;
      }
    }

    public int MaxBitmapWidth
    {
      get
      {
        return m_nMaxBitmapWidth;
      }
      set
      {
        m_nMaxBitmapWidth = value;
      }
    }

    public GraphicsDeviceGDI CachedGraphicsDeviceGDI
    {
      get
      {
        return m_pCachedGraphicsDeviceGDI;
      }
    }

    public Brush TextBrush
		{		
			get { return this.m_pTextBrush; }
			set 
      {
        // The device owns the brush. The previous brush is disposed when it is replaced, and the
        // last one is disposed in Dispose.
        if (m_pTextBrush != null)
        {
          m_pTextBrush.Dispose();
          m_pTextBrush = null;
        }
        this.m_pTextBrush = value;
      }
		}


    public bool AlphaPassIsRequested
    {
      [return: MarshalAs(UnmanagedType.U1)]
      get
      {
        return m_bAlphaPassIsRequested;
      }
      [param: MarshalAs(UnmanagedType.U1)]
      set
      {
        m_bAlphaPassIsRequested = value;
      }
    }

    public RenderPass CurrentPass
    {
      get
      {
        return m_nRenderPass;
      }
      set
      {
        m_nRenderPass = value;
      }
    }

    public override void Dispose()
    {
      //
      //Tell the GC to ignore this object
      //
      GC.SuppressFinalize(this);

      //
      //Release all device specific resources
      //
      ClearDeviceSpecificResources();

      //
      // Free cached objects
      GraphicsDeviceGDIToTexture.Dispose();
      m_pTextureCollection.Dispose();
      m_pCachedTextureCollection.Dispose();
      m_pFontCollection.Dispose();

      //
      // Free cached brushes
      if (m_pTextBrush != null)
      {
        m_pTextBrush.Dispose();
        m_pTextBrush = null;
      }

      // Free the render surface

      if (m_RenderSurface != null)
      {
        // The surface is disposed after the resources, because releasing them needs its context.
        m_RenderSurface.Dispose();
        m_RenderSurface = null;
      }

      // Delete the owned primitives
      if (Sphere != null)
      {
        // Of the primitives, only the four spheres, LineArray and LineStrip are disposed here.
        Sphere.Dispose();
        Sphere = null;
        Sphere1.Dispose();
        Sphere2.Dispose();
        Sphere3.Dispose();
      }
      if (LineArray != null)
      {
        LineArray.Dispose();
        LineArray = null;
      }
      if (LineStrip != null)
      {
        LineStrip.Dispose();
        LineStrip = null;
      }

      //
      // Free unmanaged resources
      FreeUnmanagedResources();
    }


    /// <summary>By default, the OpenGL device uses all the pixels of the viewport
    /// to create the projection matrix. If you wish to use a smaller part of the
    /// viewport (for example, because you wish to crop the chart), call
    /// this method to define the viewport margins</summary>
    /// <param name="rcCameraViewportMargin">Percentage of the viewport to ignore. For example, the value
    /// 0.05, 0.05, 0.9, 0.9 will eliminate 5% of the screen.
    /// </param>
    public override void SetCameraViewportMargin(RectangleF rcCameraViewportMargin)
    {
      // The cached GDI device gets the same margins, so 2D content drawn there lines up with the
      // GL view.
      m_CameraViewportMargin = rcCameraViewportMargin;

      if (m_pCachedGraphicsDeviceGDI != null)
      {
        m_pCachedGraphicsDeviceGDI.m_CameraViewportMargin = rcCameraViewportMargin;
      }
    }

    public override RenderDevice GetDeviceType()
    {
      return RenderDevice.GL_DEVICE;
    }

  }
}
