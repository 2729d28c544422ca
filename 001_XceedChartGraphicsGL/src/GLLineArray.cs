/*
 * Buffers line segments, two vertices each, in a pinned array and draws them in batches with
 * glDrawArrays as GL_LINES. Init must run first, because it sizes the buffer for nMaxLines lines
 * and sets the pointer that AddLine writes through. AddLine draws a full buffer before adding to
 * it, and RenderBorder draws whatever is buffered and empties it. Callers therefore set a colour,
 * add lines and call RenderBorder before changing the colour. Dispose or the finalizer releases
 * the pin.
 */
using System;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
  public class GLLineArray : GLPrimitive, IDisposable
  {
    internal Xceed.Chart.GraphicsCore.Vector[] m_pArrVertexGC;
    internal unsafe GLInternalVector* m_pArrVertex;
    internal GCHandle m_hArrVertexGC;
    internal int m_nLinesCount;
    internal int m_nMaxLines;

    public unsafe GLLineArray()
    {
      m_pArrVertex = null;
    }

    ~GLLineArray()
    {
      FreeUnmanagedResources();
    }

    public virtual void Dispose()
    {
      GC.SuppressFinalize( this );
      FreeUnmanagedResources();
    }

    #region EditorBrowsableState.Never Methods

    public override unsafe void RenderBorder()
    {
      // For example, 100 buffered lines are 200 vertices.
      int nVertices = m_nLinesCount * 2;
      // With two-stage lines the batch is drawn twice, first after EnableLineColorPass and then
      // after EnableLineDepthPass.
      if( m_pDevice.m_bRenderLinesOnTwoStages )
      {
        GLPrimitive.EnableLineColorPass();
        C_OpenGl.glVertexPointer( 3, (uint)All.Float, 0, m_pArrVertex );
        C_OpenGl.glDrawArrays( (uint)All.Lines, 0, nVertices );

        GLPrimitive.EnableLineDepthPass();
      }

      C_OpenGl.glVertexPointer( 3, (uint)All.Float, 0, m_pArrVertex );
      C_OpenGl.glDrawArrays( (uint)All.Lines, 0, nVertices );
      // Only the count is reset; the old vertices are overwritten by the next AddLine calls.
      m_nLinesCount = 0;
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public void Init( GLDevice pDevice, int nMaxLines )
    {
      m_pArray = null;
      m_pDevice = pDevice;
      m_nMaxLines = nMaxLines;
      m_nLinesCount = 0;
      m_pArrVertexGC = new Xceed.Chart.GraphicsCore.Vector[nMaxLines * 2];
      // The vertices are written and drawn through a pointer, so the array stays pinned.
      m_hArrVertexGC = GCHandle.Alloc( m_pArrVertexGC, GCHandleType.Pinned );
      unsafe
      {
        m_pArrVertex = (GLInternalVector*)m_hArrVertexGC.AddrOfPinnedObject();
      }
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public unsafe void AddLine( float x1, float y1, float z1, float x2, float y2, float z2 )
    {
      // The check comes before writing, so a full buffer is drawn and its count reset, and the new
      // line goes to slot 0.
      if( m_nLinesCount == m_nMaxLines )
      {
        RenderBorder();
      }
      GLInternalVector* v = m_pArrVertex + ( m_nLinesCount * 2 );

      v->x = x1;
      v->y = y1;
      v->z = z1;
      v++;
      v->x = x2;
      v->y = y2;
      v->z = z2;
      m_nLinesCount++;
    }

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public unsafe void AddLine( ref Xceed.Chart.GraphicsCore.Vector v1, ref Xceed.Chart.GraphicsCore.Vector v2 )
    {
      if( m_nLinesCount == m_nMaxLines )
      {
        RenderBorder();
      }
      GLInternalVector* v = m_pArrVertex + ( m_nLinesCount * 2 );

      v->x = v1.x;
      v->y = v1.y;
      v->z = v1.z;
      v++;
      v->x = v2.x;
      v->y = v2.y;
      v->z = v2.z;
      m_nLinesCount++;
    }


    internal unsafe void FreeUnmanagedResources()
    {
      // The null check makes any second call do nothing, whether it comes from Dispose followed by
      // the finalizer or from Dispose called twice.
      if( m_pArrVertex != null )
      {
        m_hArrVertexGC.Free();
        m_pArrVertex = null;
      }
    }
    #endregion
  }
}
