using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
public class GLBar : GLAxisParallelPrimitive
{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		public GLBar()
		{
			// Face normals in the order front, right, back, left, top, bottom.
			m_BarNormalVectors	= new Vector[6];
			m_BarNormalVectors[0].SetXYZ( 0, 0, +1 );
			m_BarNormalVectors[1].SetXYZ( +1, 0, 0 );
			m_BarNormalVectors[2].SetXYZ( 0, 0, -1 );
			m_BarNormalVectors[3].SetXYZ( -1, 0, 0 );
			m_BarNormalVectors[4].SetXYZ( 0, +1, 0 );
			m_BarNormalVectors[5].SetXYZ( 0, -1, 0 );

			byte [] bBytes = new byte[24];
			bBytes.Initialize();
		    m_BarVertexIndices = bBytes;

			// Six quads of four indices each into the eight corners that InitVertices makes; the
			// first four are the side faces, then top and bottom.
			m_BarVertexIndices[0]	= 0;
			m_BarVertexIndices[1]	= 2;
			m_BarVertexIndices[2]	= 3;
			m_BarVertexIndices[3]	= 1;
			m_BarVertexIndices[4]	= 2;
			m_BarVertexIndices[5]	= 4;
			m_BarVertexIndices[6]	= 5;
			m_BarVertexIndices[7]	= 3;
			m_BarVertexIndices[8]	= 4;
			m_BarVertexIndices[9]	= 6;
			m_BarVertexIndices[10]	= 7;
			m_BarVertexIndices[11]	= 5;
			m_BarVertexIndices[12]	= 6;
			m_BarVertexIndices[13]	= 0;
			m_BarVertexIndices[14]	= 1;
			m_BarVertexIndices[15]	= 7;
			m_BarVertexIndices[16]	= 1;
			m_BarVertexIndices[17]	= 3;
			m_BarVertexIndices[18]	= 5;
			m_BarVertexIndices[19]	= 7;
			m_BarVertexIndices[20]	= 2;
			m_BarVertexIndices[21]	= 0;
			m_BarVertexIndices[22]	= 6;
			m_BarVertexIndices[23]	= 4;

			// Both tables are read through pointers, so they stay pinned.
			m_hBarVertexIndices = GCHandle.Alloc(m_BarVertexIndices, GCHandleType.Pinned);
			m_hBarNormalVectors = GCHandle.Alloc(m_BarNormalVectors, GCHandleType.Pinned);
			unsafe
			{
				m_pBarVertexIndices = (byte*)m_hBarVertexIndices.AddrOfPinnedObject();
				m_pBarNormalVectors = (GLInternalVector*)m_hBarNormalVectors.AddrOfPinnedObject();
			}
		}

		~GLBar()
		{
			m_hBarVertexIndices.Free();
			m_hBarNormalVectors.Free();
		}
		// ==========================================================================
		// methods
		// ==========================================================================
		// ==========================================================================
		// etc...
		// ==========================================================================
		// ==========================================================================
		// members
		// ==========================================================================

		internal byte[]	m_BarVertexIndices;
        internal unsafe byte* m_pBarVertexIndices;
		internal Vector[]	m_BarNormalVectors;
		internal unsafe GLInternalVector*	m_pBarNormalVectors;
		internal GCHandle	m_hBarVertexIndices;
		internal GCHandle	m_hBarNormalVectors;

		/// <summary>
		/// Fills eight corners: even indices are at the bottom and odd at the top, and the x sign
		/// alternates in pairs so that walking through them goes round the bar.
		/// </summary>
		protected unsafe void InitVertices(GLInternalVector* v)
		{
			GLInternalVector *p;
			uint c;
			float z;

			p = v;

			p->x = -0.5f;
			p->y = -0.5f;
			p++;
				p->x = -0.5f;
				p->y = +0.5f;
				p++;
			p->x = +0.5f;
			p->y = -0.5f;
			p++;
				p->x = +0.5f;
				p->y = +0.5f;
				p++;
			p->x = +0.5f;
			p->y = -0.5f;
			p++;
				p->x = +0.5f;
				p->y = +0.5f;
				p++;
			p->x = -0.5f;
			p->y = -0.5f;
			p++;
				p->x = -0.5f;
				p->y = +0.5f;
				p++;

			// The first four corners are placed on the +z face and the next four on the -z face;
			// the x/y pattern written above is reused by both.
			p = v;

			z = Dimensions.z * 0.5f + Center.z;

			// The do-while runs exactly four times because the counter is decremented before it is
			// tested.
			c = 4;
			do
			{
				p->x = Dimensions.x * p->x + Center.x;
				p->y = Dimensions.y * p->y + Center.y;
				p->z = z;
				p++;
			} while (--c > 0);

			z = Center.z - Dimensions.z * 0.5f;

			c = 4;
			do
			{
				p->x = Dimensions.x * p->x + Center.x;
				p->y = Dimensions.y * p->y + Center.y;
				p->z = z;
				p++;
			} while (--c > 0);
		}
	}

public class GLPyramid : GLAxisParallelPrimitive
{
    // ==========================================================================
    // constructors and destructors
    // ==========================================================================
    // ==========================================================================
    // methods
    // ==========================================================================
    // ==========================================================================
    // etc...
    // ==========================================================================

    protected unsafe void InitVertices(GLInternalVector* v)
    {
        GLInternalVector* p;
        uint c;

        p = v;

        p->x = -0.5f;
        p->y = -0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = -0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = -0.5f;
        p->z = -0.5f;
        p++;

        p->x = -0.5f;
        p->y = -0.5f;
        p->z = -0.5f;
        p++;

        p->x = 0;
        p->y = +0.5f;
        p->z = 0;
        p++;

        p = v;

        // update coordinates...
        c = 5;
        do
        {
            p->x = Dimensions.x * p->x + Center.x;
            p->y = Dimensions.y * p->y + Center.y;
            p->z = Dimensions.z * p->z + Center.z;
            p++;
        } while (--c > 0);
    }
}

public class GLInvertedPyramid : GLAxisParallelPrimitive
{
    // ==========================================================================
    // constructors and destructors
    // ==========================================================================
    // ==========================================================================
    // methods
    // ==========================================================================
    // ==========================================================================
    // etc...
    // ==========================================================================

    protected unsafe void InitVertices(GLInternalVector* v)
    {
        GLInternalVector* p;
        uint c;

        p = v;

        p->x = -0.5f;
        p->y = +0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = +0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = +0.5f;
        p->z = -0.5f;
        p++;
        p->x = -0.5f;
        p->y = +0.5f;
        p->z = -0.5f;
        p++;
        p->x = 0;
        p->y = -0.5f;
        p->z = 0;
        p++;

        p = v;

        // update coordinates...
        c = 5;
        do
        {
            p->x = Dimensions.x * p->x + Center.x;
            p->y = Dimensions.y * p->y + Center.y;
            p->z = Dimensions.z * p->z + Center.z;
            p++;
        } while (--c > 0);
    }
}

public class GLIntersectedPyramid : GLIntersectedPrimitive
{



// Public member functions
// =======================



// Public operators
// ================



// Static functions
// ================



// Protected member functions
// ==========================
protected unsafe void PrepareCoordinates(GLIntersectedPyramidInfo* p)
{
  // Corner set 3 is the lower cut at Intersect1 and set 4 the upper cut at Intersect2; both are
  // centered on Center in x and z.
  p->m_fXMin3 = Center.x - p->m_fIntersectMulX2;
  p->m_fXMax3 = Center.x + p->m_fIntersectMulX2;
  p->m_fZMax3 = Center.z + p->m_fIntersectMulZ2;
  p->m_fZMin3 = Center.z - p->m_fIntersectMulZ2;
  p->m_fXMin4 = Center.x - p->m_fIntersectMulX1;
  p->m_fXMax4 = Center.x + p->m_fIntersectMulX1;
  p->m_fZMax4 = Center.z + p->m_fIntersectMulZ1;
  p->m_fZMin4 = Center.z - p->m_fIntersectMulZ1;
}

/// <summary>
/// Outline of the upper cut face, drawn as a closed loop.
/// </summary>
protected unsafe void WireHiRect(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINE_LOOP);

  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMax4);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMax4);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMin4);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMin4);

  glEnd();
}

protected unsafe void WireLowRect(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINE_LOOP);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMin3);

  glEnd();
}

/// <summary>
/// Four lines joining matching corners of the lower and upper cut faces.
/// </summary>
protected unsafe void WireSideLines(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINES);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMax4);

  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMax4);

  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMin4);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMin4);

  glEnd();
}



// Public member variables
// =======================



// Protected member variables
// ==========================

}
}
