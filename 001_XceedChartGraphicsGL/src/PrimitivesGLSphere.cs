/*
 * Approximates an ellipsoid by subdividing an icosahedron. Static tables hold 12 unit vertices and
 * 20 triangles by index. Init recursively splits each triangle into four, pushing the new
 * midpoints onto the unit sphere. It writes every leaf triangle into a managed array that is then
 * pinned for pointer access. Render scales each unit vertex by half of Dimensions about Center and
 * uses the unit vertex as its normal. RenderBorder draws only the equator. Dispose and the
 * finalizer unpin the array, and Init must run before Render.
 */
using System;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
/// <summary>
/// The three vertex indices of one icosahedron face in c_arrvdata.
/// </summary>
internal struct	GLSphereIndirections
{
	// ==========================================================================
	// constructors and destructors
	// ==========================================================================
	// ==========================================================================
	// methods
	// ==========================================================================
	public void SetABC( int na, int nb, int nc )
	{
		a = na;
		b = nb;
		c = nc;
	}
	// ==========================================================================
	// etc...
	// ==========================================================================
	// ==========================================================================
	// members
	// ==========================================================================
	public int	a, b, c;
}

public class GLSphere : GLAxisParallelPrimitive , IDisposable
{
		/// <summary>
		/// Holds the triangles as consecutive vertex triples, pinned after Init; m_pArrVertex
		/// points into it.
		/// </summary>
		internal	Vector[]	m_pArrVertexGC;
		internal unsafe GLInternalVector* m_pArrVertex;
		internal GCHandle m_hArrVertexGC;

		/// <summary>
		/// Built once in the static constructor and shared by every sphere.
		/// </summary>
		internal static GLSphereIndirections[]	c_arrtindirecs;
		internal static Vector[] c_arrvdata;

		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		// ==========================================================================
		// methods
		// ==========================================================================

		public unsafe GLSphere()
		{
			// With a zero count, Render emits no vertices before Init has run.
			m_nVertexCount = 0;
			m_pArrVertex = null;
		}
		static GLSphere()
		{
			// Each entry is (0, ±0.5257, ±0.8507) in some cyclic order of axes, and each has
			// length 1 since 0.5257² + 0.8507² ≈ 1.
			c_arrvdata = new Vector[12];

			c_arrvdata[0].SetXYZ(-0.5257311f, 0, 0.8506508f);
			c_arrvdata[1].SetXYZ(0.5257311f, 0, 0.8506508f);
			c_arrvdata[2].SetXYZ(-0.5257311f, 0, -0.8506508f);
			c_arrvdata[3].SetXYZ(0.5257311f, 0, -0.8506508f);
			c_arrvdata[4].SetXYZ(0, 0.8506508f, 0.5257311f);
			c_arrvdata[5].SetXYZ(0, 0.8506508f, -0.5257311f);
			c_arrvdata[6].SetXYZ(0, -0.8506508f, 0.5257311f);
			c_arrvdata[7].SetXYZ(0, -0.8506508f, -0.5257311f);
			c_arrvdata[8].SetXYZ(0.8506508f, 0.5257311f, 0);
			c_arrvdata[9].SetXYZ(-0.8506508f, 0.5257311f, 0);
			c_arrvdata[10].SetXYZ(0.8506508f, -0.5257311f, 0);
			c_arrvdata[11].SetXYZ(-0.8506508f, -0.5257311f, 0);

			// Twenty faces, each naming three of the vertices above.
			c_arrtindirecs = new GLSphereIndirections[20];

			c_arrtindirecs[0].SetABC(0, 4, 1);
			c_arrtindirecs[1].SetABC(0, 9, 4);
			c_arrtindirecs[2].SetABC(9, 5, 4);
			c_arrtindirecs[3].SetABC(4, 5, 8);
			c_arrtindirecs[4].SetABC(4, 8, 1);
			c_arrtindirecs[5].SetABC(8, 10, 1);
			c_arrtindirecs[6].SetABC(8, 3, 10);
			c_arrtindirecs[7].SetABC(5, 3, 8);
			c_arrtindirecs[8].SetABC(5, 2, 3);
			c_arrtindirecs[9].SetABC(2, 7, 3);
			c_arrtindirecs[10].SetABC(7, 10, 3);
			c_arrtindirecs[11].SetABC(7, 6, 10);
			c_arrtindirecs[12].SetABC(7, 11, 6);
			c_arrtindirecs[13].SetABC(11, 0, 6);
			c_arrtindirecs[14].SetABC(0, 1, 6);
			c_arrtindirecs[15].SetABC(6, 1, 10);
			c_arrtindirecs[16].SetABC(9, 0, 11);
			c_arrtindirecs[17].SetABC(9, 11, 2);
			c_arrtindirecs[18].SetABC(9, 2, 5);
			c_arrtindirecs[19].SetABC(7, 2, 11);
		}

		~GLSphere()
		{
			FreeUnmanagedResources();
		}

		/// <summary>
		/// Suppresses the finalizer, then unpins. A repeated call does nothing because the pointer
		/// is cleared.
		/// </summary>
		public virtual void Dispose()
		{
			GC.SuppressFinalize(this);
			FreeUnmanagedResources();
		}

		/// <summary>
		/// Builds the unit sphere of the given level (1 is the icosahedron itself) as triangles in
		/// m_pArrVertex: each of the 20 faces is split into 4^(level-1) triangles of 3 vertices.
		/// </summary>
		public unsafe void Init(GLDevice pDevice, int nLevel)
		{
			int nCurrentVertex = 0;

			base.Init(pDevice);
			// A second Init unpins the previous array before replacing it.
			FreeUnmanagedResources();

			// 20 faces × 3 vertices × 4^(level−1). For example, level 1 gives 60, level 2 gives
			// 240 and level 3 gives 960.
			m_pArrVertexGC = new Vector[60 << (2 * (nLevel - 1))];
			for (int i = 0; i < 20; i++)
			{
				Subdivide(ref c_arrvdata[c_arrtindirecs[i].a], ref c_arrvdata[c_arrtindirecs[i].b], ref c_arrvdata[c_arrtindirecs[i].c], nLevel, &nCurrentVertex);
			}
			m_nVertexCount = nCurrentVertex;

			// The vertices are drawn through a pointer, so the array stays pinned.
			m_hArrVertexGC = GCHandle.Alloc(m_pArrVertexGC, GCHandleType.Pinned);
			m_pArrVertex = (GLInternalVector*)m_hArrVertexGC.AddrOfPinnedObject();
		}

		internal unsafe void FreeUnmanagedResources()
		{
			if (m_pArrVertex != null)
			{
				m_hArrVertexGC.Free();
				m_pArrVertex = null;
			}
		}

		private unsafe void Subdivide(ref Vector v1, ref Vector v2, ref Vector v3, int nComplexity, int *nCurrentVertex)
		{
			nComplexity--;
			// Each level of recursion decrements the level, so a face splits into 4^(level−1)
			// leaves.
			if (nComplexity == 0)
			{
				// end of subdivision

				m_pArrVertexGC[(*nCurrentVertex)++] = v1;
				// The table order is reversed on output. For face (0,4,1) the stored v0, v1, v4
				// has a cross product with positive y and z, on the same side as the face's
				// centre, so it winds counterclockwise seen from outside.
				m_pArrVertexGC[(*nCurrentVertex)++] = v3;
				m_pArrVertexGC[(*nCurrentVertex)++] = v2;
			}
			else
			{
				// Each edge midpoint is normalised back onto the unit sphere.
				Vector v12 = default(Vector), v23 = default(Vector), v31 = default(Vector);

				v12.Add(ref v1, ref v2);
				v12.Normalize();

				v23.Add(ref v2, ref v3);
				v23.Normalize();

				v31.Add(ref v3, ref v1);
				v31.Normalize();

				// Three corner triangles and the middle one, filled in that order through the
				// shared index.
				Subdivide(ref v1, ref v12, ref v31, nComplexity, nCurrentVertex);
				Subdivide(ref v12, ref v2, ref v23, nComplexity, nCurrentVertex);
				Subdivide(ref v23, ref v3, ref v31, nComplexity, nCurrentVertex);
				Subdivide(ref v12, ref v23, ref v31, nComplexity, nCurrentVertex);
			}
		}
		/// <summary>
		/// The unit vertices, which are also the normals, scaled by half the dimensions about the
		/// centre.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override unsafe void Render()
		{
			GLInternalVector v;
			GLInternalVector* p = m_pArrVertex;

			// The whole sphere takes the planes of box face 0.
			if (m_pDevice.CurrentTexture != null)
			{
				m_pArray.FlushArrays();
				GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, 0);
			}

			glBegin(4/*GL_TRIANGLES*/);
			for (int i = 0; i < m_nVertexCount; i++, p++)
			{
				// For example, Dimensions (2,4,2) at the origin turn the unit vertex (0, 0.8507,
				// 0.5257) into (0, 1.7013, 0.5257).
				SetVector(&v, Dimensions.x * 0.5f * p->x + Center.x, Dimensions.y * 0.5f * p->y + Center.y, Dimensions.z * 0.5f * p->z + Center.z);
				EmitNormal(p);
				EmitVertex(&v);
			}
			glEnd();
		}

		/// <summary>
		/// The equator.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override void RenderBorder()
		{
			// A fixed step of π/16 for the equator at Center.y, independent of the subdivision
			// level.
			float fIncrementAngle = (float)Math.PI / 16;

			if (m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				GLCylinder.WireEllipse(Center, Dimensions, Center.y, fIncrementAngle);
				EnableLineDepthPass();
			}

			GLCylinder.WireEllipse(Center, Dimensions, Center.y, fIncrementAngle);
		}
		// ==========================================================================
		// etc...
		// ==========================================================================

		// ==========================================================================
		// members
		// ==========================================================================

		private int	m_nVertexCount;
	}
}
