using System;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// The batch that primitives and fonts share. Callers reserve vertices with AddVertices and
	/// write positions, normals and texture coordinates at the returned index; a flush draws the
	/// whole batch with one glDrawArrays. The normal and texture coordinate arrays are read only
	/// when the device has enabled their client states.
	/// </summary>
	public class GLVertexArray : IDisposable
	{
		internal unsafe GLInternalVector* m_pVertices;
		internal unsafe GLInternalVector* m_pNormals;
		internal unsafe GLInternalVector2D* m_pTextureCoords;
		internal int m_nVertexCount;
		internal int m_nMaxVertices;
		internal uint m_nMode;

		public unsafe GLVertexArray()
		{
			m_pVertices = null;
			m_pNormals = null;
			m_pTextureCoords = null;
		}

		~GLVertexArray()
		{
			FreeUnmanagedResources();
		}

		public void Dispose()
		{
			GC.SuppressFinalize(this);
			FreeUnmanagedResources();
		}

		public unsafe void Init(int nMaxVertices)
		{
			FreeUnmanagedResources();
			m_nMaxVertices = nMaxVertices;
			m_nVertexCount = 0;
			m_nMode = 4/*GL_TRIANGLES*/;
			m_pVertices = (GLInternalVector*)Marshal.AllocHGlobal(nMaxVertices * sizeof(GLInternalVector));
			m_pNormals = (GLInternalVector*)Marshal.AllocHGlobal(nMaxVertices * sizeof(GLInternalVector));
			m_pTextureCoords = (GLInternalVector2D*)Marshal.AllocHGlobal(nMaxVertices * sizeof(GLInternalVector2D));
		}

		/// <summary>
		/// Reserves nVertices vertices of the primitive type nMode (GL_TRIANGLES, GL_QUADS...) and
		/// returns the index of the first. The batch is drawn first when it holds another type or
		/// has no room left; nVertices must not exceed the capacity given to Init.
		/// </summary>
		public int AddVertices(uint nMode, int nVertices)
		{
			if (m_nVertexCount != 0 && (m_nMode != nMode || m_nVertexCount + nVertices > m_nMaxVertices))
				FlushArraysNC();

			m_nMode = nMode;
			int nFirst = m_nVertexCount;
			m_nVertexCount += nVertices;
			return nFirst;
		}

		public void FlushArrays()
		{
			if (m_nVertexCount != 0)
				FlushArraysNC();
		}

		/// <summary>
		/// Draws and empties the batch without checking first whether it holds anything.
		/// </summary>
		public unsafe void FlushArraysNC()
		{
			// The pointers are set on every flush, because line primitives point the vertex array
			// at their own buffers.
			Module1.glVertexPointer(3, 0x1406/*GL_FLOAT*/, 0, m_pVertices);
			Module1.glNormalPointer(0x1406/*GL_FLOAT*/, 0, m_pNormals);
			Module1.glTexCoordPointer(2, 0x1406/*GL_FLOAT*/, 0, m_pTextureCoords);
			Module1.glDrawArrays(m_nMode, 0, m_nVertexCount);
			m_nVertexCount = 0;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool IsEmpty()
		{
			return m_nVertexCount == 0;
		}

		internal unsafe void FreeUnmanagedResources()
		{
			if (m_pVertices != null)
			{
				Marshal.FreeHGlobal((IntPtr)m_pVertices);
				Marshal.FreeHGlobal((IntPtr)m_pNormals);
				Marshal.FreeHGlobal((IntPtr)m_pTextureCoords);
				m_pVertices = null;
				m_pNormals = null;
				m_pTextureCoords = null;
			}
		}
	}
}
