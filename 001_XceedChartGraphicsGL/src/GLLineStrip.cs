/*
 * Buffers the vertices of one connected polyline in a pinned array and draws them as a
 * GL_LINE_STRIP. Init must run first to size the buffer and set the write pointer. RenderBorder
 * draws the buffered vertices, twice on two-stage devices, and empties the buffer, while AddPoint
 * flushes a full buffer itself. Dispose or the finalizer releases the pin.
 */
using System;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
  public class GLLineStrip : GLPrimitive, IDisposable
  {
    internal Xceed.Chart.GraphicsCore.Vector[] m_pArrVertexGC;
    internal unsafe GLInternalVector* m_pArrVertex;
    internal GCHandle m_hArrVertexGC;
    internal int m_nVertexCount;
    internal int m_nMaxVertices;

    public unsafe GLLineStrip()
    {
      m_pArrVertex = null;
    }

    ~GLLineStrip()
    {
      FreeUnmanagedResources();
    }

    public virtual void Dispose()
    {
      GC.SuppressFinalize( this );
      FreeUnmanagedResources();
    }

    public override unsafe void RenderBorder()
    {
      if( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        GLPrimitive.EnableLineColorPass();
        C_OpenGl.glVertexPointer( 3, (uint)All.Float, 0, m_pArrVertex );
        C_OpenGl.glDrawArrays( (uint)All.LineStrip, 0, m_nVertexCount );

        GLPrimitive.EnableLineDepthPass();
      }

      C_OpenGl.glVertexPointer( 3, (uint)All.Float, 0, m_pArrVertex );
      C_OpenGl.glDrawArrays( (uint)All.LineStrip, 0, m_nVertexCount );
      // Only the count is reset, so the next AddPoint starts a new strip that is not joined to
      // this one.
      m_nVertexCount = 0;
    }

    public void Init( GLDevice pDevice, int nMaxVertices )
    {
      m_pArray = null;
      m_pDevice = pDevice;
      m_nMaxVertices = nMaxVertices;
      m_nVertexCount = 0;
      m_pArrVertexGC = new Xceed.Chart.GraphicsCore.Vector[nMaxVertices];
      // The vertices are written and drawn through a pointer, so the array stays pinned.
      m_hArrVertexGC = GCHandle.Alloc( m_pArrVertexGC, GCHandleType.Pinned );
      unsafe
      {
        m_pArrVertex = (GLInternalVector*)m_hArrVertexGC.AddrOfPinnedObject();
      }
    }

    /// <summary>
    /// Appends a vertex to the strip. A full strip is drawn first and goes on from its last
    /// vertex, so the line stays joined.
    /// </summary>
    public unsafe void AddPoint( float x, float y, float z )
    {
      if( m_nVertexCount == m_nMaxVertices )
      {
        // This is read before RenderBorder sets the count to 0. For example, with room for 4
        // vertices, the fifth point draws the first four, then lands at index 1 after point 4 at
        // index 0.
        GLInternalVector vLast = m_pArrVertex[m_nVertexCount - 1];
        RenderBorder();
        m_pArrVertex[0] = vLast;
        m_nVertexCount = 1;
      }

      GLInternalVector* v = m_pArrVertex + m_nVertexCount;
      v->x = x;
      v->y = y;
      v->z = z;
      m_nVertexCount++;
    }

    internal unsafe void FreeUnmanagedResources()
    {
      if( m_pArrVertex != null )
      {
        m_hArrVertexGC.Free();
        m_pArrVertex = null;
      }
    }
  }
}
